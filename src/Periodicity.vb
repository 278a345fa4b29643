''' <summary>
''' Two fixed periodicities, each with a one-letter code and a display name. The private constructor
''' allows no others, GetData returns them in order, and ToString shows the name.
''' </summary>
Public Class Periodicity
    Public Shared ReadOnly MONTHLY As Periodicity = New Periodicity("R", "Monthly")
    Public Shared ReadOnly SEMI_ANNUAL As Periodicity = New Periodicity("S", "Semi annual")

    Public ReadOnly Property Code As String
    Public ReadOnly Property Name As String

    Private Sub New(code As String, name As String)
        Me.Code = code
        Me.Name = name
    End Sub

    Public Shared Function GetData() As Periodicity()
        Return {MONTHLY, SEMI_ANNUAL}
    End Function

    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class
