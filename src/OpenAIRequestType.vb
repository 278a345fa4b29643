''' <summary>
''' Preset pairs of model and token limit. The private constructors allow only the shared instances,
''' and TEXT_COMPLETION uses the 1000-token default.
''' </summary>
Public Class OpenAIRequestType
    Public Shared ReadOnly TEXT_COMPLETION As OpenAIRequestType = New OpenAIRequestType("text-davinci-003")

    Public ReadOnly Property Model As String
    Public ReadOnly Property MaxTokens As Integer

    Private Sub New(model As String)
        Me.New(model, 1000)
    End Sub

    Private Sub New(model As String, maxTokens As Integer)
        Me._Model = model
        Me._MaxTokens = maxTokens
    End Sub
End Class
