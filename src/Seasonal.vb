''' <summary>
''' Seasonal adjustment choices as two fixed instances, each with a one-letter code and a display
''' name. No others can be created, GetData returns both in order, and ToString gives the name for
''' display.
''' </summary>
Public Class Seasonal
    Public Shared ReadOnly SEASONALLY_ADJUSTED As Seasonal = New Seasonal("S", "Seasonally Adjusted")
    Public Shared ReadOnly NOT_SEASONALLY_ADJUSTED As Seasonal = New Seasonal("U", "Not Seasonally Adjusted")

    Public ReadOnly Property Code As String
    Public ReadOnly Property Name As String

    Private Sub New(code As String, name As String)
        Me.Code = code
        Me.Name = name
    End Sub

    Public Shared Function GetData() As Seasonal()
        Return {SEASONALLY_ADJUSTED, NOT_SEASONALLY_ADJUSTED}
    End Function

    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class
