Imports System.Data.Entity
Imports System.IO
Imports Newtonsoft.Json
Imports Microsoft.Office.Tools.Ribbon

''' <summary>
''' Holds the current user's licence data and keeps it in sync between a database, accessed through
''' Entity Framework, and an encrypted local JSON file tied to this machine. Registering or
''' activating a user records this machine in the database, up to the user's ActivationCount
''' machines, then caches a UserInfo and writes it to the file. IsUserActivated loads the file
''' lazily, and most of the checks go through it. For users who are not paid and active, a
''' per-feature last-use time drives the free-tier cooldown.
''' </summary>
Public Class UserService
  ''' <summary>
  ''' Created on the first GetInstance call and shared by every caller after that.
  ''' </summary>
  Private Shared instance As UserService


  Private Shared ReadOnly USER_INFO_FILE_PATH As String = $"{APPLICATION_DATA_DIRECTORY}/auth/user"


  ''' <summary>
  ''' Nothing means the user is either not loaded yet or not activated; IsUserActivated fills it
  ''' from the file.
  ''' </summary>
  Private _userInfo As UserInfo

  Public ReadOnly Property UserInfo As UserInfo
    Get
      Return _userInfo
    End Get
  End Property

  Private Sub New()
  End Sub

  Public Shared Function GetInstance() As UserService
    If instance Is Nothing Then
      instance = New UserService()
    End If

    Return instance
  End Function

  ''' <summary>
  ''' A duplicate email throws before anything is saved. New users start on the LIGHT subscription
  ''' and are then activated on this machine, which also writes the local file.
  ''' </summary>
  Public Sub RegisterUser(ByVal user As User)
    Using db As DatabaseEntities = New DatabaseEntities()
      Dim existingUser As User = db.Users.FirstOrDefault(Function (u) u.Email = user.Email)
      If (existingUser IsNot Nothing)
        Throw New Exception($"User with email '{user.Email}' user has already registered")
      End If

      user.SubscriptionId = SubscriptionId.LIGHT
      db.Users.Add(user)
      db.SaveChanges()
      ActivateUser(user)
    End Using
  End Sub

  ''' <summary>
  ''' The entity is built in a context that is disposed on return; RegisterUser adds it through a
  ''' new context. An ActivationCount of 1 allows a single machine.
  ''' </summary>
  Public Function CreateUser(ByVal userRegistrationForm As UserRegistrationForm) As User
    Using db As DatabaseEntities = New DatabaseEntities()
      Dim user As User = db.Users.Create()
      user.FirstName = userRegistrationForm.FirstNameTextBox.Text
      user.LastName = userRegistrationForm.LastNameTextBox.Text
      user.Email = userRegistrationForm.EmailTextBox.Text
      user.Password = Hash(userRegistrationForm.PasswordTextBox.Text)
      user.CreationDate = Date.UtcNow
      user.ActivationCount = 1
      user.Country = userRegistrationForm.Country
      user.MobilePhone = userRegistrationForm.PhoneNumber
      user.Company = userRegistrationForm.CompanyTextBox.Text
      user.Titles = userRegistrationForm.TitlesTextBox.Text
      user.Industry = userRegistrationForm.IndustryTextBox.Text
      Return user
    End Using
  End Function

  Public Sub RefreshUser()
    Using db As DatabaseEntities = New DatabaseEntities()
      ' Assumes UserInfo is already loaded, since it reads UserInfo.UserId.
      Dim user As User = db.Users.FirstOrDefault(Function (u) u.Id = UserInfo.UserId)
      If (user Is Nothing)
        ' A deleted LIGHT or PRO_TRIAL account is signed out: clearing _userInfo makes
        ' SaveUserToFile delete the local file.
        If (Me.UserInfo.Subscription = SubscriptionId.LIGHT OrElse
            Me.UserInfo.Subscription = SubscriptionId.PRO_TRIAL)
          _userInfo = Nothing
          SaveUserToFile()
          Return
        End If
      End If

      _userInfo = CreateUserInfo(user)
      SaveUserToFile()
    End Using
  End Sub

  Public Sub ActivateUser(ByVal email As String, ByVal password As String)
    Dim passwordHash As String = Hash(password)
    Using db As DatabaseEntities = New DatabaseEntities()
      ' The password is hashed the same way as in CreateUser and compared with the stored hash.
      Dim user As User = db.Users.FirstOrDefault(Function (u) u.Email = email AndAlso u.Password = passwordHash)
      If (user Is Nothing)
        Throw New Exception("Email or password is incorrect")
      End If

      ActivateUser(user)
    End Using
  End Sub

  Private Sub ActivateUser(ByVal user As User)
    Dim machineId As String = MachineInformation.MachineId
    Using db As DatabaseEntities = New DatabaseEntities()
      Dim userMachines As List(Of UserMachine) = db.UserMachines.Where(Function (userMachine) userMachine.UserId = user.Id).ToList()
      ' A machine that is already registered adds no row. Example: with ActivationCount 1 and one
      ' other machine on record, 1 <= 1 holds and activation is refused.
      If Not userMachines.Any(Function (userInfo) userInfo.MachineId = machineId)
        If (user.ActivationCount <= userMachines.Count)
          Throw New Exception($"User with email '{user.Email}' has already been activated")
        End If

        db.UserMachines.Add(New UserMachine With {
          .UserId = user.Id,
          .MachineId = machineId
        })

        db.SaveChanges()
      End If

      _userInfo = CreateUserInfo(user)
      SaveUserToFile()
    End Using
  End Sub

  Private Function CreateUserInfo(ByVal user As User) As UserInfo
    Dim userInfo As UserInfo = New UserInfo With {
      .UserId = user.Id,
      .FirstName = user.FirstName,
      .LastName = user.LastName,
      .Email = user.Email,
      .Company = user.Company,
      .Subscription = user.SubscriptionId,
      .CreationDate = user.CreationDate,
      .SubscriptionExpirationDate = user.SubscriptionExpirationDate,
      .MachineId = MachineInformation.MachineId,
      .PowerQuerySize = user.PowerQuerySize
    }
    ' Usage times carry over so that a refresh or re-activation does not reset the free-tier
    ' cooldowns.
    If (_userInfo IsNot Nothing)
      userInfo.FunctionalityUsages = _userInfo.FunctionalityUsages
    End If

    Return userInfo
  End Function

  Public Sub UpdateFunctionalityLastUsageTime(ByVal functionality As RibbonControl)
    ' Paid users with an active subscription are not tracked, so their usage never blocks them.
    If (IsPaidAndActiveUser())
      Return
    End If

    Dim functionalityName As String = GetFunctionalityName(functionality)
    Me.UserInfo.FunctionalityUsages(functionalityName) = DateTime.Now
    SaveUserToFile()
  End Sub

  Public Function IsFunctionalityAvailable(ByVal functionality As RibbonControl) As Boolean
    If Not IsUserActivated()
      Return False
    End If

    Dim functionalityName As String = GetFunctionalityName(functionality)
    Dim lastUsageTime As DateTime
    If Not Me.UserInfo.FunctionalityUsages.TryGetValue(functionalityName, lastUsageTime) Then
      Return True
    End If

    ' Only a difference strictly greater than the configured interval unlocks the feature, so a
    ' difference equal to it still blocks.
    Return(DateDiff(DateInterval.Hour, lastUsageTime, DateTime.Now) >
      GetConfigurationOrDefault(LIGHT_FEATURE_ACCESS_INTERVAL_HOURS_CONFIGURATION, LIGHT_FEATURE_ACCESS_INTERVAL_HOURS_DEFAULT))
  End Function


  Public Function HasAccessToUDF() As Boolean
    Return IsUserActivated() AndAlso IsUserActive()
  End Function

  Public Function IsPaidAndActiveUser() As Boolean
    Return IsPaidSubscriptionActivated() AndAlso IsUserActive()
  End Function

  Private Function IsUserActive() As Boolean
    Return IsUserActivated() AndAlso IsActive(UserInfo)
  End Function

  Public Shared Function IsActive(ByVal userInfo As UserInfo) As Boolean
    ' With no expiration date the default DateTime.MinValue is used, so the user counts as
    ' inactive.
    Return userInfo.SubscriptionExpirationDate.GetValueOrDefault() > Date.Now
  End Function

  Public Function IsPaidSubscriptionActivated() As Boolean
    ' Any subscription other than LIGHT counts as paid, including PRO_TRIAL.
    Return IsUserActivated() AndAlso (Me.UserInfo.Subscription <> SubscriptionId.LIGHT)
  End Function

  Public Function IsUserActivated() As Boolean
    If (UserInfo IsNot Nothing)
      Return True
    End If

    ' A file that fails to load has already been deleted by ReadUserFromFile, so after this
    ' exception the next call returns False.
    Try
      If (File.Exists(USER_INFO_FILE_PATH))
        _userInfo = ReadUserFromFile()
        Return True
      End If
    Catch exp As Exception
      Throw New Exception($"Failed to load user.{vbCrLf}Reason: {exp.Message}")
    End Try

    Return False
  End Function

  ''' <summary>
  ''' With no user cached, the local file is deleted, which signs the user out on the next load.
  ''' </summary>
  Public Sub SaveUserToFile()
    Try
      If (UserInfo IsNot Nothing)
        WriteUserToFile(UserInfo)
      ElseIf (File.Exists(USER_INFO_FILE_PATH))
        File.Delete(USER_INFO_FILE_PATH)
      End If
    Catch exp As Exception
      Throw New Exception($"Failed to save user.{vbCrLf}Reason: {exp.Message}")
    End Try
  End Sub

  Private Sub WriteUserToFile(ByVal userInfo As UserInfo)
    CreateDirectories(USER_INFO_FILE_PATH)
    Dim json As String = JsonConvert.SerializeObject(userInfo)
    File.WriteAllBytes(USER_INFO_FILE_PATH, Encrypt(json))
  End Sub

  Private Function ReadUserFromFile() As UserInfo
    Try
      Dim userInfo As UserInfo = JsonConvert.DeserializeObject(Of UserInfo)(Decrypt(File.ReadAllBytes(USER_INFO_FILE_PATH)))

      ' A file copied from another machine is rejected and then deleted by the Catch below.
      If userInfo.MachineId <> MachineInformation.MachineId
        Throw New Exception($"User is not valid for this machine")
      End If

      Return userInfo
    Catch exp As Exception
      File.Delete(USER_INFO_FILE_PATH)
      Throw exp
    End Try
  End Function
End Class
