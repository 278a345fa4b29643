Imports DalmeVex.Tests.Users

<Collection("AddIn")>
Public Class UserTests
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    ''' <summary>
    ''' Every field of the registration window is filled, with the country set to the first entry in
    ''' the list.
    ''' </summary>
    Private Shared Sub Register(form As DalmeVex.UserRegistrationForm, email As String)
        form.FirstNameTextBox.Text = "Ada"
        form.LastNameTextBox.Text = "Lovelace"
        form.EmailTextBox.Text = email
        form.PasswordTextBox.Text = PASSWORD
        form.CompanyTextBox.Text = "Engines"
        form.CountryComboBox.SelectedIndex = 0
        form.PhoneNumberTextBox.Text = "5550100"
        form.RegisterButton.PerformClick()
    End Sub

    <Fact>
    Public Sub SignUpMakesALightUserOnThisMachineAndASecondWithTheSameEmailIsRefused()
        ' A fresh email on each run keeps rows from earlier runs from making the first
        ' registration a duplicate.
        Dim email = $"{Guid.NewGuid():N}@example.com"
        Using dialogs As New Dialogs
            ' Handlers run as each window appears: the welcome window opens registration, and the
            ' registration window submits the form.
            dialogs.Answer(Of DalmeVex.WelcomeForm)(Sub(form) form.SignUpButton.PerformClick())
            dialogs.Answer(Of DalmeVex.UserRegistrationForm)(Sub(form) Register(form, email))
            ' ShowWelcomeForm returns True when the dialogs end with a user signed in.
            Assert.True(DalmeVex.UserModule.ShowWelcomeForm())
        End Using
        Using db = Database()
            Dim user = db.Users.Single(Function(u) u.Email = email)
            ' A new registration is created with the LIGHT subscription.
            Assert.Equal(DalmeVex.SubscriptionId.LIGHT, CType(user.SubscriptionId, DalmeVex.SubscriptionId))
            ' The stored password equals Utils.Hash of the one typed, not the typed text itself.
            Assert.Equal(DalmeVex.Utils.Hash(PASSWORD), user.Password)
            Assert.Equal({"Ada", "Lovelace", "Engines", "1"}, {user.FirstName, user.LastName, user.Company, CStr(user.ActivationCount)})
            ' Country and phone are checked as one string: a country without spaces, a plus sign
            ' with a dial code, then the number entered.
            Assert.Matches("^\S+ \+\d+ 5550100$", user.Country & " " & user.MobilePhone)
            ' Exactly one machine row exists for the new user, and it is this machine.
            Assert.Equal({DalmeVex.MachineInformation.MachineId}, db.UserMachines.Where(Function(m) m.UserId = user.Id).Select(Function(m) m.MachineId).ToArray())
        End Using
        Assert.Equal(email, DalmeVex.UserService.GetInstance().UserInfo.Email)
        Assert.True(IO.File.Exists(UserFile))
        ' The user file exists but does not hold the email in readable form.
        Assert.DoesNotContain(email, IO.File.ReadAllText(UserFile))

        Using dialogs As New Dialogs
            dialogs.Answer(Of DalmeVex.WelcomeForm)(Sub(form) form.SignUpButton.PerformClick())
            dialogs.Answer(Of DalmeVex.UserRegistrationForm)(Sub(form) Register(form, email))
            ' After the duplicate is refused the welcome window comes back, and closing it makes
            ' ShowWelcomeForm return False.
            dialogs.Answer(Of DalmeVex.WelcomeForm)(Sub(form) form.Close())
            Assert.False(DalmeVex.UserModule.ShowWelcomeForm())
            Assert.Contains($"Failed to register user.{vbCrLf}Reason: User with email '{email}' user has already registered", dialogs.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub SignInActivatesThisMachineAfterAWrongPasswordIsRefused()
        ' AddUser only inserts the row, so the activation below is the first one for this machine.
        Dim user = AddUser(DalmeVex.SubscriptionId.LIGHT)
        Using dialogs As New Dialogs
            dialogs.Answer(Of DalmeVex.WelcomeForm)(Sub(form) form.LoginButton.PerformClick())
            dialogs.Answer(Of DalmeVex.UserActivationForm)(
                Sub(form)
                    form.EmailTextBox.Text = user.Email
                    form.PasswordTextBox.Text = "wrong"
                    form.ActivateButton.PerformClick()
                    form.PasswordTextBox.Text = PASSWORD
                    ' The activation window stays open after the refused attempt, so the corrected
                    ' password is submitted from the same window.
                    form.ActivateButton.PerformClick()
                End Sub)
            Assert.True(DalmeVex.UserModule.ShowWelcomeForm())
            ' Seen shows the order in which things appeared: the welcome window, then the
            ' activation window, then the refusal message.
            Assert.Equal({"WelcomeForm", "UserActivationForm", $"Failed to activate user.{vbCrLf}Reason: Email or password is incorrect"}, dialogs.Seen)
        End Using
        Assert.Equal(user.Id, DalmeVex.UserService.GetInstance().UserInfo.UserId)
        Using db = Database()
            Assert.True(db.UserMachines.Any(Function(m) m.UserId = user.Id AndAlso m.MachineId = DalmeVex.MachineInformation.MachineId))
        End Using

        ' The registration form's "already have an account" link leads to the same sign-in.
        Using dialogs As New Dialogs
            dialogs.Answer(Of DalmeVex.UserRegistrationForm)(
                Sub(form)
                    ' LinkLabel's OnLinkClicked is not public, so it is called by reflection with
                    ' the label's first link, raising LinkClicked as a mouse click would.
                    Dim onLinkClicked = GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    onLinkClicked.Invoke(form.HasAccountLinkLabel, {New LinkLabelLinkClickedEventArgs(form.HasAccountLinkLabel.Links(0))})
                End Sub)
            dialogs.Answer(Of DalmeVex.UserActivationForm)(
                Sub(form)
                    form.EmailTextBox.Text = user.Email
                    form.PasswordTextBox.Text = PASSWORD
                    form.ActivateButton.PerformClick()
                End Sub)
            ' ShowUserRegistrationForm returns True here because the sign-in reached through the
            ' link succeeded.
            Assert.True(DalmeVex.UserModule.ShowUserRegistrationForm())
        End Using
    End Sub

    <Fact>
    Public Sub AnAccountUsedOnAsManyMachinesAsItsActivationCountIsRefusedAndTheUserFileBelongsToItsMachine()
        Dim user = AddUser(DalmeVex.SubscriptionId.LIGHT)
        Using db = Database()
            ' With an ActivationCount of 1, this one row for another machine already uses up the
            ' account, so activating here is refused.
            db.UserMachines.Add(New DalmeVex.UserMachine With {.UserId = user.Id, .MachineId = "another machine"})
            db.SaveChanges()
        End Using
        Dim refused = Assert.Throws(Of Exception)(Sub() DalmeVex.UserService.GetInstance().ActivateUser(user.Email, PASSWORD))
        Assert.Equal($"User with email '{user.Email}' has already been activated", refused.Message)

        ' The user file read back on the same machine, and refused (and removed) on another.
        Dim signedIn = SignIn(DalmeVex.SubscriptionId.LIGHT)
        ' Once the in-memory user is cleared, IsUserActivated has to read the user file, which
        ' shows the file restores the same user on the same machine.
        ForgetSignedInUser()
        Assert.True(DalmeVex.UserService.GetInstance().IsUserActivated())
        Assert.Equal(signedIn.Email, DalmeVex.UserService.GetInstance().UserInfo.Email)
        ForgetSignedInUser()
        ' The machine id is changed so the saved file no longer matches. The Finally block sets it
        ' back to Nothing whether or not the call throws.
        DalmeVex.MachineInformation.MachineId = "another machine"
        Try
            refused = Assert.Throws(Of Exception)(Sub() DalmeVex.UserService.GetInstance().IsUserActivated())
        Finally
            DalmeVex.MachineInformation.MachineId = Nothing
        End Try
        Assert.Equal($"Failed to load user.{vbCrLf}Reason: User is not valid for this machine", refused.Message)
        ' After the refusal the file is removed, so a later check finds no signed-in user.
        Assert.False(IO.File.Exists(UserFile))
        Assert.False(DalmeVex.UserService.GetInstance().IsUserActivated())
    End Sub

    <Fact>
    Public Sub TheFreeTierRunsAFeatureOncePerIntervalAndAPaidUserAlways()
        Dim tableOfContents = DalmeVex.Globals.Ribbons.DalmeVexRibbon.TableOfContentsButton
        ' Each possible window is answered by closing it, and Seen tells which path the usage gate
        ' took: the feature's window, the purchase window or the welcome window.
        Dim click = Function() As List(Of String)
                        Using dialogs As New Dialogs
                            dialogs.Answer(Of DalmeVex.TableOfContentsSelectionForm)(Sub(form) form.Close())
                            dialogs.Answer(Of DalmeVex.PurchaseLinkForm)(Sub(form) form.Close())
                            dialogs.Answer(Of DalmeVex.WelcomeForm)(Sub(form) form.Close())
                            tableOfContents.PerformClick()
                            Return dialogs.Seen
                        End Using
                    End Function
        SignIn(DalmeVex.SubscriptionId.LIGHT)
        Assert.Equal({"TableOfContentsSelectionForm"}, click())
        Dim purchase As String = Nothing
        Using dialogs As New Dialogs
            dialogs.Answer(Of DalmeVex.PurchaseLinkForm)(
                Sub(form)
                    purchase = form.InformationLabel.Text
                    form.Close()
                End Sub)
            ' This second use falls within the free interval, so the purchase window appears
            ' instead of the feature.
            tableOfContents.PerformClick()
            Assert.Equal({"PurchaseLinkForm"}, dialogs.Seen)
        End Using
        Assert.Equal("Free version is limited to one use per 12 hours", purchase)

        ' A paid user with a subscription that has not expired is never limited.
        SignIn(DalmeVex.SubscriptionId.PRO, Date.Now.AddDays(30))
        ' Two clicks in a row both reach the feature, showing a PRO subscription that has not
        ' expired is not counted against an interval.
        Assert.Equal({"TableOfContentsSelectionForm"}, click())
        Assert.Equal({"TableOfContentsSelectionForm"}, click())

        ' Nobody signed in: the welcome dialog, and nothing runs.
        ForgetSignedInUser()
        ' The user file is deleted as well, so nothing can restore a user and the gate shows the
        ' welcome window.
        IO.File.Delete(UserFile)
        Assert.Equal({"WelcomeForm"}, click())
    End Sub

    <Fact>
    Public Sub AFreeUsersApiMarketplaceClickPassesTheGateAndIsCountedUnderTheMoreMenu()
        Dim user = SignIn(DalmeVex.SubscriptionId.LIGHT)
        Using dialogs As New Dialogs
            DalmeVex.Globals.Ribbons.DalmeVexRibbon.APIMarketplaceButton.PerformClick()
            ' Past the gate the browser is started, which Mono cannot do here (see the README).
            Assert.Equal({"Cannot find the specified file"}, dialogs.Seen)
        End Using
        ' Statistics are written to the database only when this call is made, so the count is
        ' checked after it.
        DalmeVex.UserStatisticsModule.SaveUserStatisticsToDatabase()
        Using db = Database()
            Assert.Equal(1, db.UserStatistics.Where(Function(s) s.UserId = user.Id AndAlso s.Functionality = "MORE").Count())
        End Using
    End Sub

    <Fact>
    Public Sub UsageStatisticsReachTheDatabaseAndWaitInTheirFileWhileItIsDown()
        Dim user = SignIn(DalmeVex.SubscriptionId.PRO, Date.Now.AddDays(30))
        ' Only this user's TABLE_OF_CONTENTS rows are counted, so rows from other tests do not
        ' affect the numbers.
        Dim count = Function()
                        Using db = Database()
                            Return db.UserStatistics.Where(Function(s) s.UserId = user.Id AndAlso s.Functionality = "TABLE_OF_CONTENTS").Count()
                        End Using
                    End Function
        Dim click = Sub()
                        Using dialogs As New Dialogs
                            dialogs.Answer(Of DalmeVex.TableOfContentsSelectionForm)(Sub(form) form.Close())
                            DalmeVex.Globals.Ribbons.DalmeVexRibbon.TableOfContentsButton.PerformClick()
                        End Using
                    End Sub
        click()
        DalmeVex.UserStatisticsModule.SaveUserStatisticsToDatabase()
        Assert.Equal(1, count())

        ' Revoking INSERT makes the save fail, so the statistic has to stay in the statistics
        ' file.
        AsRoot("REVOKE INSERT ON dalmevex.* FROM 'dalmevex'@'%'")
        Try
            click()
            DalmeVex.UserStatisticsModule.SaveUserStatisticsToDatabase()
            Assert.True(IO.File.Exists(StatisticsFile))
        Finally
            AsRoot("GRANT INSERT ON dalmevex.* TO 'dalmevex'@'%'")
        End Try
        ' While inserts were refused the count stayed at 1. Once access is granted back, the next
        ' save sends the waiting entry, raises the count to 2 and removes the file.
        Assert.Equal(1, count())
        DalmeVex.UserStatisticsModule.SaveUserStatisticsToDatabase()
        Assert.Equal(2, count())
        Assert.False(IO.File.Exists(StatisticsFile))
    End Sub

    <Fact>
    Public Sub RefreshingOnTheAboutTabSignsOutALightUserWhoWasDeleted()
        Dim user = SignIn(DalmeVex.SubscriptionId.LIGHT)
        Using db = Database()
            ' The user's row is removed behind the add-in's back, while the signed-in user stays
            ' in memory and in the user file.
            db.Users.Remove(db.Users.Single(Function(u) u.Id = user.Id))
            db.SaveChanges()
        End Using
        Using dialogs As New Dialogs
            dialogs.Answer(Of DalmeVex.SettingsForm)(
                Sub(form)
                    form.SettingsTabControl.SelectedTab = form.AboutTabPage
                    form.Close()
                End Sub)
            DalmeVex.Globals.Ribbons.DalmeVexRibbon.SettingsButton.PerformClick()
            ' Opening the About tab checks the user against the database. The missing row produces
            ' the message, and the user is signed out with the user file removed.
            Assert.Equal({"SettingsForm", "User could not be found"}, dialogs.Seen)
        End Using
        Assert.Null(DalmeVex.UserService.GetInstance().UserInfo)
        Assert.False(IO.File.Exists(UserFile))
        ' The click's statistic names the deleted user, and the database refuses it: dropped so later saves go through.
        DalmeVex.UserStatisticsModule.SaveUserStatisticsToDatabase()
        ' Once the save is refused, the entry stays in the statistics file, so the file is deleted
        ' here to let later saves succeed.
        IO.File.Delete(StatisticsFile)
    End Sub

    <Fact>
    Public Sub ConfigurationsAreReadFromTheDatabaseAndFallBackToTheDefaultWhenItFails()
        Using db = Database()
            db.Configurations.Add(New DalmeVex.Configuration With {.Name = "TestInterval", .Value = "7"})
            db.SaveChanges()
        End Using
        ' A stored value comes back as the string "7", while a missing name returns the default 3
        ' as given.
        Assert.Equal("7", DalmeVex.Utils.GetConfigurationOrDefault("TestInterval", 3))
        Assert.Equal(3, DalmeVex.Utils.GetConfigurationOrDefault("Missing", 3))
        ' Renaming the table makes the read fail, and the default is returned. The Finally block
        ' renames it back so other tests can read configurations.
        AsRoot("RENAME TABLE Configurations TO Configurations_away")
        Try
            Assert.Equal(3, DalmeVex.Utils.GetConfigurationOrDefault("TestInterval", 3))
        Finally
            AsRoot("RENAME TABLE Configurations_away TO Configurations")
        End Try
    End Sub
End Class
