Imports System.Drawing
Imports Newtonsoft.Json

''' <summary>
''' Holds the map and distance options used by both commands. The constructor supplies defaults:
''' miles, a 640×500 image, and light-sky-blue and blue marker colors.
''' </summary>
<JsonObject(ItemNullValueHandling:=NullValueHandling.Ignore)>
Public Class MapSettings
    Public Sub New()
        Me.DistanceUnit = DalmeVex.DistanceUnit.MILE

        Me.ImageWidth = 640
        Me.ImageHeight = 500
        Me.SubjectColor = Color.LightSkyBlue
        Me.CompColor = Color.Blue
    End Sub

    Public Property DistanceUnit As DistanceUnit
    Public Property ImageWidth As Integer
    Public Property ImageHeight As Integer

    Public Property SubjectColor As Color
    Public Property CompColor As Color
End Class
