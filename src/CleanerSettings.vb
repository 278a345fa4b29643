' Holds the cleaner's preferences with their defaults. When serialised with Json.NET, null
' properties such as an unset Font are left out.
Imports System.Drawing
Imports Newtonsoft.Json

<JsonObject(ItemNullValueHandling:=NullValueHandling.Ignore)>
Public Class CleanerSettings
    Public Property TargetSheet As TargetSheet = TargetSheet.ACTIVE_SHEET
    Public Property Font As Font
    Public Property RegularCellColor As Color = Color.Black
    Public Property FormulaCellColor As Color = Color.Blue
    Public Property ExternalFormulaCellColor As Color = Color.Green
End Class
