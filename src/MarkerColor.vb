''' <summary>
''' Closed set of named colors; the private constructor allows only shared instances.
''' </summary>
Public Class MarkerColor
    Public Shared ReadOnly RED As New MarkerColor("red")

    Private ReadOnly Property ColorName As String
    Private Sub New(colorName As String)
        Me.ColorName = colorName
    End Sub
End Class
