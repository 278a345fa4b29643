''' <summary>
''' Small dialog that asks for one line of text. The caller sets the title and prompt and can mask
''' the typed characters with asterisks. OK sets DialogResult, which closes a modal dialog, and the
''' caller then reads Input.
''' </summary>
Public Class InputForm
    Public Sub New(title As String, inputText As String, hideInput As Boolean)
        Me.InitializeComponent()
        Me.Icon = My.Resources.DalmeVex_Standalone
        Me.Text = title
        Me.InputLabel.Text = inputText
        Me.MoveControls(inputText)
        If hideInput Then InputTextBox.PasswordChar = "*"
    End Sub

    Public ReadOnly Property Input As String
        Get
            Return Me.InputTextBox.Text
        End Get
    End Property

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub MoveControls(inputText As String)
        ' Each carriage return in the prompt adds 10 pixels; for example, "Name" & vbCrLf & "Key"
        ' splits into 2 parts, so the text box, button and form move or grow by 10.
        Dim spaceMove As Integer = (inputText.Split(vbCr).Length - 1) * 10
        Me.InputTextBox.Top += spaceMove
        Me.OkButton.Top += spaceMove
        Me.Height += spaceMove
    End Sub
End Class
