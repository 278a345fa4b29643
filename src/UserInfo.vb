' JSON model of a user record. With Json.NET, a missing required property makes deserialization
' throw. FunctionalityUsages begins as an empty dictionary, and a null in the JSON leaves that
' empty dictionary in place.
Imports Newtonsoft.Json

Public Class UserInfo

    <JsonProperty(Required:=Required.Always)>
    Public Property UserId As Integer

    <JsonProperty(Required:=Required.Always)>
    Public Property MachineId As String

    <JsonProperty(Required:=Required.Always)>
    Public Property Subscription As SubscriptionId

    <JsonProperty(Required:=Required.Always)>
    Public Property CreationDate As Date

    Public Property SubscriptionExpirationDate As Date?

    Public Property Email As String

    Public Property FirstName As String

    Public Property LastName As String

    Public Property Company As String

    Public Property PowerQuerySize As Integer

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property FunctionalityUsages As New Dictionary(Of String, Date)

End Class
