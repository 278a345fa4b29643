''' <summary>
''' The database as the tests use it: their own user rows, signed in on this machine through the
''' add-in's own activation, and root statements on the throwaway server that tests/run started.
''' </summary>
Friend Module Users
    Friend Const PASSWORD As String = "Secret-1"

    Friend Function Database() As DalmeVex.DatabaseEntities
        Return New DalmeVex.DatabaseEntities()
    End Function

    ''' <summary>A user row of the test's own, with a fresh email.</summary>
    Friend Function AddUser(subscription As DalmeVex.SubscriptionId, Optional expires As Date? = Nothing) As DalmeVex.User
        Dim user As New DalmeVex.User With {
            .FirstName = "Test", .LastName = "User", .Email = $"{Guid.NewGuid():N}@example.com",
            .Password = DalmeVex.Utils.Hash(PASSWORD), .Company = $"Company {Guid.NewGuid():N}",
            .CreationDate = Date.UtcNow, .SubscriptionId = subscription, .SubscriptionExpirationDate = expires,
            .ActivationCount = 1, .PowerQuerySize = 1}
        Using db = Database()
            db.Users.Add(user)
            db.SaveChanges()
        End Using
        Return user
    End Function

    Friend Function SignIn(subscription As DalmeVex.SubscriptionId, Optional expires As Date? = Nothing) As DalmeVex.User
        Dim user = AddUser(subscription, expires)
        DalmeVex.UserService.GetInstance().ActivateUser(user.Email, PASSWORD)
        Return user
    End Function

    ''' <summary>Forgets the signed-in user as a restart would, the user file kept.</summary>
    Friend Sub ForgetSignedInUser()
        GetType(DalmeVex.UserService).GetField("_userInfo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(DalmeVex.UserService.GetInstance(), Nothing)
    End Sub

    Friend ReadOnly Property UserFile As String = DalmeVex.Utils.APPLICATION_DATA_DIRECTORY & "/auth/user"
    Friend ReadOnly Property StatisticsFile As String = DalmeVex.Utils.APPLICATION_DATA_DIRECTORY & "/auth/statistics"

    ''' <summary>Runs SQL as root on the test server.</summary>
    Friend Sub AsRoot(sql As String)
        Dim folder = Environment.GetEnvironmentVariable("DALMEVEX_DATABASE")
        Using client = Process.Start(New ProcessStartInfo("mariadb", $"--defaults-file={folder}/my.cnf -uroot dalmevex -e ""{sql}""") With {.UseShellExecute = False})
            client.WaitForExit()
        End Using
    End Sub
End Module
