' Request body for the completions endpoint, mapped to snake_case JSON names.
Imports Newtonsoft.Json

Public Class OpenAIRequest
    <JsonProperty("model")>
    Public Property Model As String

    <JsonProperty("prompt")>
    Public Property Prompt As String

    <JsonProperty("max_tokens")>
    Public Property MaxTokens As Integer
End Class
