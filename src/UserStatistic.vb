''' <summary>
''' Entity recording one Functionality name and date against a user, with navigation to that User.
''' </summary>
Public Class UserStatistic

    Public Property Id As Integer

    Public Property UserId As Integer

    Public Property Functionality As String

    Public Property [Date] As Date

    Public Overridable Property User As User

End Class
