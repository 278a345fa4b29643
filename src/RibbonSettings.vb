' Per-functionality hidden flags, serialized with null entries left out.
Imports Newtonsoft.Json

<JsonObject(ItemNullValueHandling:=NullValueHandling.Ignore)>
Public Class RibbonSettings
    Public Property FunctionalityHidden As New Dictionary(Of String, Boolean)
End Class
