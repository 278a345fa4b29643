''' <summary>
''' Entity holding a version number string, its date and a Url.
''' </summary>
Public Class Version

    Public Property Id As Integer

    Public Property VersionNumber As String

    Public Property [Date] As Date

    Public Property Url As String

End Class
