Imports System.Threading
Imports Microsoft.Office.Tools.Ribbon

''' <summary>
''' Gates ribbon features and runs the sign-up and sign-in dialogs, working entirely through the
''' UserService singleton. HasAccess first requires an activated user and offers the welcome dialog
''' if there is none. Paid users with an active subscription always pass; other users pass only when
''' the feature's free-tier cooldown has run out, and otherwise see a purchase dialog. At startup
''' the user is either prompted to activate or has their cached data refreshed on a background
''' thread.
''' </summary>
Module UserModule

  Public Function HasAccess(ByVal ribbonControl As RibbonControl) As Boolean
    ' OrElse means the welcome dialog appears only when no user is activated, and any result other
    ' than OK denies access.
    If Not (UserService.GetInstance().IsUserActivated() OrElse ShowWelcomeForm()) Then
      Return False
    End If

    Dim userInfo As UserInfo = UserService.GetInstance().UserInfo
    If UserService.GetInstance().IsPaidAndActiveUser()
      Return True
    End If


    If Not UserService.GetInstance().IsFunctionalityAvailable(ribbonControl) Then
      ' The hours shown come from the same configuration value that IsFunctionalityAvailable
      ' compares against.
      Dim purchaseLinkForm As PurchaseLinkForm = New PurchaseLinkForm(
        $"Free version is limited to one use per {GetConfigurationOrDefault(LIGHT_FEATURE_ACCESS_INTERVAL_HOURS_CONFIGURATION, LIGHT_FEATURE_ACCESS_INTERVAL_HOURS_DEFAULT)} hours", "Purchase full version")
      purchaseLinkForm.ShowDialog()
      Return False
    End If

    Return True
  End Function

  Public Sub ShowWelcomeFormIfNotActivated()
    If Not UserService.GetInstance().IsUserActivated() Then
      ShowWelcomeForm()
      Return
    End If

    RefreshUserAsync()
  End Sub

  Public Function ShowWelcomeForm()
    Dim welcomeForm As WelcomeForm = New WelcomeForm()
    Return (welcomeForm.ShowDialog() = System.Windows.Forms.DialogResult.OK)
  End Function

  Public Function ShowUserRegistrationForm() As Boolean
    Dim customerRegistrationForm As UserRegistrationForm = New UserRegistrationForm()

    If (customerRegistrationForm.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then
      Return False
    End If

    ' Users who already have an account go to activation instead of creating a new database
    ' record.
    If (customerRegistrationForm.HasAccount) Then
      Return new UserActivationForm().ShowDialog() = System.Windows.Forms.DialogResult.OK
    End If

    Try
      Dim user As User = UserService.GetInstance().CreateUser(customerRegistrationForm)
      UserService.GetInstance().RegisterUser(user)
      Return True
    Catch exp As Exception
      ' The failure is reported here and the caller gets False instead of an exception.
      MessageBox.Show($"Failed to register user.{vbCrLf}Reason: {exp.Message}",
                      Constants.ERROR_TITLE)
    End Try

    Return False
  End Function

  Private Sub RefreshUserAsync()
    ' Errors are swallowed so a failed refresh cannot crash the thread, and the cached user data
    ' is left as it was.
    Dim threadStart As ThreadStart = Sub()
                                       Try
                                         UserService.GetInstance().RefreshUser()
                                       Catch exp As Exception
                                       End Try
                                     End Sub

    Dim thread As Thread = New Thread(threadStart)
    thread.Start()
  End Sub
End Module
