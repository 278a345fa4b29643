''' <summary>
''' Signs in an existing user on this machine. The dialog returns OK only once activation
''' succeeds; a failure shows its reason and leaves the form open.
''' </summary>
Public Class UserActivationForm

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.DalmeVex_Standalone
        CenterToParent()
    End Sub

    Private Sub ActivateButton_Click(sender As Object, e As EventArgs) Handles ActivateButton.Click
        Try
            UserService.GetInstance().ActivateUser(EmailTextBox.Text.Trim(), PasswordTextBox.Text)
            Me.DialogResult = DialogResult.OK
        Catch exp As Exception
            MessageBox.Show($"Failed to activate user.{vbCrLf}Reason: {exp.Message}", Constants.ERROR_TITLE)
        End Try
    End Sub

    Private Sub MandatoryTextBox_TextChanged(sender As Object, e As EventArgs) Handles EmailTextBox.TextChanged, PasswordTextBox.TextChanged
        ' Activate stays disabled until both boxes hold more than whitespace.
        ActivateButton.Enabled = Not String.IsNullOrWhiteSpace(EmailTextBox.Text) AndAlso
            Not String.IsNullOrWhiteSpace(PasswordTextBox.Text)
    End Sub

End Class
