Imports Newtonsoft.Json

<JsonObject(ItemNullValueHandling:=NullValueHandling.Ignore)>
Public Class AutoSaveSettings
    ''' <summary>
    ''' How often Auto Save saves the active workbook while it is on.
    ''' </summary>
    Public Property IntervalMinutes As Integer = 5
End Class
