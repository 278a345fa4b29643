Imports System.Windows.Forms

Public Class TableOfContentsSelectionForm

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Icon = My.Resources.Resources.DalmeVex_Standalone
        CenterToParent()
    End Sub

    Private Sub TableOfContentsSelectionForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only Sheet starts checked on each load; the other items start unchecked.
        SheetCheckBox.Checked = True
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        ' Callers read DialogResult to tell that the user confirmed with OK.
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
