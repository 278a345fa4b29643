''' <summary>
''' Reply shape keeping only each choice's text; other JSON fields ignored.
''' </summary>
Public Class OpenAIResponse
    Public Property Choices As List(Of Choice)

    Public Class Choice
        Public Property Text As String
    End Class
End Class
