' Table header and body styling values, serialized as JSON with null properties left out; both
' fonts default to the same shared 12-point Calibri instance.
Imports System.Drawing
Imports Newtonsoft.Json

<JsonObject(ItemNullValueHandling:=NullValueHandling.Ignore)>
Public Class GeneralSettings
    Private Shared ReadOnly DEFAULT_FONT As Font = New Font(New FontFamily("Calibri"), 12, FontStyle.Regular)

    Public Property TableHeaderInteriorColor As Color = Color.LightSkyBlue
    Public Property TableHeaderFontColor As Color = Color.Black
    Public Property TableHeaderFont As Font = DEFAULT_FONT
    Public Property TableBodyFont As Font = DEFAULT_FONT
End Class
