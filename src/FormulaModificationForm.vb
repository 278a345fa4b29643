''' <summary>
''' Dialog that builds the formula template used to rewrite cell formulas. The template is either
''' typed directly or, with the error-handler box checked, built as an IFERROR wrapper around the
''' placeholder with a typed default value. An optional AI panel turns a prompt into formula text in
''' the input box. The caller reads GetFormulaTemplate after ShowDialog returns OK.
''' </summary>
Public Class FormulaModificationForm

    Public Sub New()
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Icon = My.Resources.Resources.DalmeVex_Standalone
        CenterToParent()

        ' The label and template text come from the module's placeholder constant, so changing the
        ' constant updates this text.
        InputLabel.Text = $"Please enter modified formula{vbNewLine}{vbNewLine}(Use {FormulaModificationModule.FORMULA_PLACEHOLDER} placeholder to reference{vbNewLine}existing formula)"
        ' GetFormulaTemplate builds its result from these two label texts, so editing them changes
        ' the produced formula.
        ErrorFormulaHandlerFirstPartLabel.Text = $"=IFERROR({FormulaModificationModule.FORMULA_PLACEHOLDER}, """
        ErrorFormulaHandlerSecondPartLabel.Text = $""")"
        EnableOrDisableInputs()
        ' At construction the AI box is unchecked, so this call hides the panel and shrinks the
        ' form by its height. Each later toggle then adds or removes that height again.
        EnableOrDisableAIFormulaGeneration()
        EnableOrDisableSubmitButton()
    End Sub

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        DialogResult = DialogResult.OK
    End Sub

    Private Sub ApplyErrorHandlerCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles ApplyErrorHandlerCheckBox.CheckedChanged
        EnableOrDisableInputs()
    End Sub

    Private Sub SubmitButton_Click(sender As Object, e As EventArgs) Handles SubmitButton.Click
        ' Disabled while the completion request runs, and re-enabled in Finally whether the
        ' request succeeds or throws.
        SubmitButton.Enabled = False
        Try
            SubmitAIFormulaPrompt()
        Catch ex As Exception
            MessageBox.Show($"Failed to generate formula.{vbNewLine}Reason: {ex.Message}", Constants.ERROR_TITLE)
        Finally
            SubmitButton.Enabled = True
        End Try
    End Sub

    Private Sub AIFormulaCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles AIFormulaCheckBox.CheckedChanged
        EnableOrDisableAIFormulaGeneration()
    End Sub

    Private Sub AIFormulaPromptTextBox_TextChanged(sender As Object, e As EventArgs) Handles AIFormulaPromptTextBox.TextChanged
        EnableOrDisableSubmitButton()
    End Sub

    Private Sub SubmitAIFormulaPrompt()
        ' Confirmation is asked only when the input box already holds text. A blank or whitespace
        ' input is replaced without asking.
        If String.IsNullOrWhiteSpace(InputTextBox.Text) OrElse
       MessageBox.Show($"This will overwrite your current input.{vbNewLine}{vbNewLine}Would you like to continue?",
                       Constants.WARNING_TITLE, MessageBoxButtons.OKCancel) = DialogResult.OK Then
            Dim prompt = AICompletionModule.DecorateAIPrompt(AIFormulaPromptTextBox.Text, AICompletionType.FORMULA)
            Dim response = AICompletionModule.PerformAICompletionRequest(prompt, OpenAIRequestType.TEXT_COMPLETION)
            InputTextBox.Text = response.Trim()
        End If
    End Sub

    Private Sub EnableOrDisableAIFormulaGeneration()
        If AIFormulaCheckBox.Checked Then
            AIFormulaPanel.Visible = True
            Me.Height += AIFormulaPanel.Height
        Else
            AIFormulaPanel.Visible = False
            AIFormulaPromptTextBox.Clear()
            Me.Height -= AIFormulaPanel.Height
        End If
    End Sub

    Private Sub EnableOrDisableSubmitButton()
        SubmitButton.Enabled = Not String.IsNullOrWhiteSpace(AIFormulaPromptTextBox.Text)
    End Sub

    Private Sub EnableOrDisableInputs()
        ' The two modes are exclusive, and the input of the disabled mode is cleared so stale text
        ' cannot carry over.
        InputTextBox.Enabled = Not ApplyErrorHandlerCheckBox.Checked
        ErrorFormulaHandlerDefaultValueTextBox.Enabled = ApplyErrorHandlerCheckBox.Checked

        If InputTextBox.Enabled Then
            ErrorFormulaHandlerDefaultValueTextBox.Clear()
        Else
            InputTextBox.Clear()
        End If
    End Sub

    Public Function GetFormulaTemplate() As String
        If ApplyErrorHandlerCheckBox.Checked Then
            ' With a default of N/A this yields =IFERROR([], "N/A"), and the module later
            ' substitutes each cell's formula for the placeholder.
            Return $"{ErrorFormulaHandlerFirstPartLabel.Text}{ErrorFormulaHandlerDefaultValueTextBox.Text}{ErrorFormulaHandlerSecondPartLabel.Text}"
        End If
        Return InputTextBox.Text
    End Function

End Class
