''' <summary>
''' Welcome dialog offering sign-up or login; it hides itself while the chosen registration or
''' activation dialog runs, then closes with OK on success or shows itself again otherwise.
''' </summary>
Public Class WelcomeForm

    Private Sub WelcomeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = String.Format("{0} - {1}", Utils.GetApplicationName(), Me.Text)

    End Sub

    Private Sub SignUpButton_Click(sender As Object, e As EventArgs) Handles SignUpButton.Click
        Me.Hide()
        Dim registered = UserModule.ShowUserRegistrationForm()
        If registered Then
            ' Setting DialogResult on a modal form closes it and returns OK to the code that
            ' called ShowDialog.
            Me.DialogResult = DialogResult.OK
        Else
            Me.Show()
        End If
    End Sub

    Private Sub LoginButton_Click(sender As Object, e As EventArgs) Handles LoginButton.Click
        Me.Hide()
        Dim activateForm = New UserActivationForm
        If activateForm.ShowDialog() = DialogResult.OK Then
            Me.DialogResult = DialogResult.OK
        Else
            Me.Show()
        End If
    End Sub
End Class
