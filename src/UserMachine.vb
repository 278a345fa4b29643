''' <summary>
''' Entity linking a user id to a machine identifier string, with navigation back to the User.
''' </summary>
Public Class UserMachine

    Public Property UserId As Integer

    Public Property MachineId As String

    Public Overridable Property User As User

End Class
