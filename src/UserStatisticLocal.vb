' Holds one recorded feature use. Every property is required, so JSON that lacks any of them fails
' to deserialize with a JsonException.
Imports Newtonsoft.Json

Public Class UserStatisticLocal
    <JsonProperty(Required:=Required.Always)>
    Public Property UserId As String

    <JsonProperty(Required:=Required.Always)>
    Public Property Functionality As String

    <JsonProperty(Required:=Required.Always)>
    Public Property UsageDate As Date
End Class
