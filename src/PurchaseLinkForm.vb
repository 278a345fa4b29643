''' <summary>
''' Dialog that shows caller-supplied message and link label text, with the application icon set and
''' the form centered on its parent.
''' </summary>
Public Class PurchaseLinkForm

    Public Sub New(ByVal text As String, ByVal linkText As String)
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Icon = My.Resources.Resources.DalmeVex_Standalone
        CenterToParent()
        InformationLabel.Text = text
        FullVersionLinkLabel.Text = linkText
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs)
        DialogResult = DialogResult.OK
    End Sub
End Class
