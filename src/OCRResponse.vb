''' <summary>
''' Carries a single string, OutputFileUrl, and has no behavior.
''' </summary>
Public Class OCRResponse
    Public Property OutputFileUrl As String
End Class
