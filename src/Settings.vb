Imports Newtonsoft.Json
''' <summary>
''' Json.NET leaves out properties whose value is null when this object is written.
''' </summary>
<JsonObject(ItemNullValueHandling:=NullValueHandling.Ignore)>
Public Class Settings

    ''' <summary>
    ''' Each section starts as a new instance, so a section missing from the JSON keeps its defaults
    ''' instead of becoming null.
    ''' </summary>
    Public Property MapSettings As MapSettings = New MapSettings
    Public Property AutoSaveSettings As AutoSaveSettings = New AutoSaveSettings
    Public Property CleanerSettings As CleanerSettings = New CleanerSettings
    Public Property RibbonSettings As RibbonSettings = New RibbonSettings
    Public Property GeneralSettings As GeneralSettings = New GeneralSettings


End Class
