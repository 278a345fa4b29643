Imports System.Windows.Forms

''' <summary>
''' Form that sends a prompt for an AI completion, shows the answer, and lets the user either write
''' it into the selected cells or, for macros, save it as code to run now or attach to a sheet
''' button. The completion type fixed at construction decides the title and which buttons are
''' visible.
''' </summary>
Public Class AICompletionForm
    Private ReadOnly AICompletionType As AICompletionType
    Private ReadOnly Property OpenAIRequestType As OpenAIRequestType

    Private ReadOnly functionality As Microsoft.Office.Tools.Ribbon.RibbonControl
    ''' <summary>
    ''' Name of the sub saved from the current response. Nothing means the response has not been
    ''' saved yet. It is cleared whenever a new response arrives, so later test or button clicks
    ''' reuse one saved copy.
    ''' </summary>
    Private generatedSubName As String

    Public Sub New(AIcompletionType As AICompletionType, openAIRequestType As OpenAIRequestType, functionality As Microsoft.Office.Tools.Ribbon.RibbonControl)

        ' This call is required by the designer.
        InitializeComponent()

        Me.Icon = My.Resources.DalmeVex_Standalone
        ' The title is taken from the argument because the field is set only a few steps later.
        Text = GetFormName(AIcompletionType)
        CenterToParent()
        Me.AICompletionType = AIcompletionType
        Me.OpenAIRequestType = openAIRequestType
        Me.functionality = functionality

        ' Visibility depends only on the type fixed here; the enabled state is set later, in Load
        ' and on text changes.
        SetUpButtonsBasedOnType()
    End Sub

    Private Sub CompletionForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        InputTextBox.Focus()
        ' These run once at load so the buttons start out matching the current box contents,
        ' before any TextChanged has fired.
        EnableOrDisableSubmitButton()
        EnableOrDisableAddResponseToSheetButton()
        EnableOrDisableCodeButtons()
    End Sub

    Private Sub SubmitButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmitButton.Click
        ' Input and submit are locked during the request so a second submit cannot start. Finally
        ' unlocks them again after access refusal, error or success.
        InputTextBox.Enabled = False
        SubmitButton.Enabled = False
        Try
            ' When access is refused, no usage is recorded and no request is sent.
            If Not UserModule.HasAccess(functionality) Then
                Return
            End If
            ' Usage time is recorded before the request, so a failing request still counts as a
            ' use.
            UserService.GetInstance().UpdateFunctionalityLastUsageTime(functionality)
            SubmitInput()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Constants.ERROR_TITLE)
        Finally
            InputTextBox.Enabled = True
            SubmitButton.Enabled = True
        End Try
    End Sub

    Private Sub InputTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles InputTextBox.TextChanged
        EnableOrDisableSubmitButton()
    End Sub

    Private Sub ResponseTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ResponseTextBox.TextChanged
        ' The sheet button needs any non-blank text, while the code buttons need a sub the helper
        ' recognises.
        EnableOrDisableAddResponseToSheetButton()
        EnableOrDisableCodeButtons()
    End Sub

    Private Sub AddResponseToSheetButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddResponseToSheetButton.Click
        AddResponseToSheetButton.Enabled = False
        Try
            AddResponseToSheet()
        Catch ex As Exception
            MessageBox.Show($"Failed to add to sheet.{vbCrLf}Reason: {ex.Message}", Constants.ERROR_TITLE)
        Finally
            AddResponseToSheetButton.Enabled = True
        End Try
    End Sub

    Private Sub CreateCodeRunButtonButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CreateCodeRunButtonButton.Click
        CreateCodeRunButtonButton.Enabled = False
        Try
            ' A closed name dialog keeps the form and its answer open.
            If CreateCodeRunButton() Then Me.Close()
        Catch ex As Exception
            MessageBox.Show($"Failed to create code run button.{vbCrLf}Reason: {ex.Message}", Constants.ERROR_TITLE)
        Finally
            CreateCodeRunButtonButton.Enabled = True
        End Try
    End Sub

    Private Sub TestCodeButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TestCodeButton.Click
        TestCodeButton.Enabled = False
        Try
            TestCode()
        Catch ex As Exception
            MessageBox.Show($"Failed to run code.{vbCrLf}Reason: {ex.Message}", Constants.ERROR_TITLE)
        Finally
            TestCodeButton.Enabled = True
        End Try
    End Sub

    Private Sub TestCode()
        ' Saves the code, or reuses the copy already saved, then asks Excel to run the sub by
        ' name.
        Dim subName As String = SaveSubAndGetName(ResponseTextBox.Text)
        Globals.ThisAddIn.Application.Run(subName)
    End Sub

    Public Function SaveSubAndGetName(response As String) As String
        ' Reuse means testing and then creating a button both point at the same saved sub instead
        ' of adding duplicates.
        If generatedSubName Is Nothing Then
            generatedSubName = AICompletionModule.SaveCodeToCompletionsModule(response)
        End If
        Return generatedSubName
    End Function

    Private Sub SubmitInput()
        ' The prompt wording depends on the completion type, while the model and token limit come
        ' from the request type.
        Dim prompt = AICompletionModule.DecorateAIPrompt(InputTextBox.Text, AICompletionType)
        Dim response = AICompletionModule.PerformAICompletionRequest(
            New OpenAIRequest With {.Prompt = prompt, .Model = OpenAIRequestType.Model, .MaxTokens = OpenAIRequestType.MaxTokens})
        ' Only the first choice is used. An empty choice list leaves the old response and its
        ' cached sub name untouched.
        If response.Choices.Count > 0 Then
            ' Setting the text raises TextChanged, which re-evaluates the sheet and code buttons.
            ResponseTextBox.Text = response.Choices(0).Text
            ' Clearing the cached name forces the new code to be saved on the next test or button
            ' creation.
            generatedSubName = Nothing
        Else
            MessageBox.Show(AICompletionModule.NO_RESULTS_MESSAGE, Constants.WARNING_TITLE)
        End If
    End Sub

    Private Sub SetUpButtonsBasedOnType()
        Dim isMacro As Boolean = AICompletionType = AICompletionType.MACRO
        AddResponseToSheetButton.Visible = Not isMacro
        TestCodeButton.Visible = isMacro
        CreateCodeRunButtonButton.Visible = isMacro
    End Sub

    Private Sub EnableOrDisableSubmitButton()
        SubmitButton.Enabled = Not String.IsNullOrWhiteSpace(InputTextBox.Text)
    End Sub

    Private Sub EnableOrDisableAddResponseToSheetButton()
        AddResponseToSheetButton.Enabled = Not String.IsNullOrWhiteSpace(ResponseTextBox.Text)
    End Sub

    Private Sub EnableOrDisableCodeButtons()
        ' Both buttons call the sub without arguments, so they are enabled only when the helper
        ' finds a parameterless sub.
        Dim subNameWithNoParameters = AICompletionModule.GetSubNameWithNoParameters(ResponseTextBox.Text)
        Dim enable As Boolean = subNameWithNoParameters IsNot Nothing
        TestCodeButton.Enabled = enable
        CreateCodeRunButtonButton.Enabled = enable
    End Sub

    Private Sub AddResponseToSheet()
        ' The write targets the whole current selection, and only goes ahead once the overwrite
        ' prompt agrees.
        Dim activeRange As Microsoft.Office.Interop.Excel.Range = Globals.ThisAddIn.Application.Selection
        If Not Utils.PromptOutputOverwrite(activeRange) Then
            Return
        End If

        If AICompletionType = AICompletionType.FORMULA Then
            ' The formula is trimmed so it starts at its first real character, such as the leading
            ' equals sign. Other text goes in untrimmed as a plain value.
            activeRange.Formula = ResponseTextBox.Text.Trim()
        Else
            activeRange.Value = ResponseTextBox.Text
        End If
    End Sub

    Private Function CreateCodeRunButton() As Boolean
        ' The name dialog is disposed by Using whether or not it was confirmed; any result other
        ' than OK returns False.
        Using nameForm As New InputForm("Please enter button name", "Button Name", False)
            If nameForm.ShowDialog = DialogResult.OK Then
                Dim buttonName = nameForm.Input
                Dim subName = SaveSubAndGetName(ResponseTextBox.Text)
                ' The button is placed on the worksheet that owns the active cell, at that cell's
                ' top-left corner.
                CreateButton(buttonName, subName, Globals.ThisAddIn.Application.ActiveCell)
                Return True
            End If
        End Using
        Return False
    End Function

    Private Sub CreateButton(ByVal buttonName As String, ByVal subName As String, ByVal cell As Microsoft.Office.Interop.Excel.Range)
        ' Width is 7 points per character of the name and height is a fixed 30. For example, a
        ' 10-character name gives a 70 by 30 button.
        Dim newButton As Microsoft.Office.Interop.Excel.Button = cell.Parent.Buttons.Add(cell.Left, cell.Top, buttonName.Length * 7, 30)
        newButton.OnAction = subName
        newButton.Text = buttonName
    End Sub

    Private Function GetFormName(AICompletionType As AICompletionType) As String
        If AICompletionType = AICompletionType.MACRO Then
            Return "AI Macro Builder"
        ElseIf AICompletionType = AICompletionType.FORMULA Then
            Return "AI Formula Builder"
        End If
        ' Any type other than MACRO or FORMULA falls back to the text builder title.
        Return "AI Text Builder"
    End Function
End Class
