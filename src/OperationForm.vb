''' <summary>
''' Asks for the instruction to run on each selected cell. The caller reads OperationTextBox
''' after the dialog returns OK.
''' </summary>
Public Class OperationForm

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.DalmeVex_Standalone
        CenterToParent()
    End Sub

    Private Sub OperationTextBox_TextChanged(sender As Object, e As EventArgs) Handles OperationTextBox.TextChanged
        ' A whitespace-only instruction keeps OK disabled.
        OkButton.Enabled = Not String.IsNullOrWhiteSpace(OperationTextBox.Text)
    End Sub

End Class
