''' <summary>
''' A fixed set of measures, each with a two-digit code and a display name. The private constructor
''' means only these four instances exist. GetData lists them in a fixed order, and ToString returns
''' the name for display.
''' </summary>
Public Class Measure
    Public Shared ReadOnly UNEMPLOYMENT_RATE As Measure = New Measure("03", "Unemployment Rate")
    Public Shared ReadOnly UNEMPLOYMENT As Measure = New Measure("04", "Unemployment")
    Public Shared ReadOnly EMPLOYMENT As Measure = New Measure("05", "Employement")
    Public Shared ReadOnly LABOR_FORCE As Measure = New Measure("06", "Labor force")

    Public ReadOnly Property Code As String
    Public ReadOnly Property Name As String

    Private Sub New(code As String, name As String)
        Me.Code = code
        Me.Name = name
    End Sub

    Public Shared Function GetData() As Measure()
        Return {UNEMPLOYMENT_RATE, UNEMPLOYMENT, EMPLOYMENT, LABOR_FORCE}
    End Function

    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class
