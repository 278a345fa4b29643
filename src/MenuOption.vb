' Base for menu entries holding a read-only label and image, with ToString returning the label for
' display.
Imports System.Drawing

Public Class MenuOption

    Public ReadOnly Property Label As String
    Public ReadOnly Property Image As Bitmap

    Protected Sub New(label As String, image As Bitmap)
        _Label = label
        _Image = image
    End Sub

    Overrides Function ToString() As String
        Return Me.Label
    End Function

End Class
