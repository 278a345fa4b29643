Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Vbe.Interop

<Collection("AddIn")>
Public Class MacroBuilderTests
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    <Fact>
    Public Sub TheMacroIsSavedToCodeCompletionsRunByNameAndGivenAButton()
        ' A pro subscription valid for thirty more days gives access to the macro builder.
        Users.SignIn(DalmeVex.SubscriptionId.PRO, Date.Now.AddDays(30))
        Dim workbook = fixture.Excel.Workbooks.Add()
        Dim sheet As Worksheet = workbook.ActiveSheet
        sheet.Range("C3").Select()
        ' paramsOnly starts True, so the final assert fails unless the second form answer runs and
        ' finds both buttons disabled.
        Dim paramsOnly As Boolean = True
        Using dialogs As New Dialogs
            dialogs.Answer(Of DalmeVex.AICompletionForm)(
                Sub(form)
                    form.InputTextBox.Text = "say hello world"
                    form.SubmitButton.PerformClick()
                    ' Test Code runs the generated Sub, which is checked later through the status
                    ' bar text.
                    form.TestCodeButton.PerformClick()
                    ' Closing the name dialog creates no button and keeps the answer open.
                    form.CreateCodeRunButtonButton.PerformClick()
                    form.CreateCodeRunButtonButton.PerformClick()
                End Sub)
            ' Answers of the same form type are used in the order queued: the first InputForm,
            ' closed, belongs to the first button click and the second names the button.
            dialogs.Answer(Of DalmeVex.InputForm)(Sub(form) form.Close())
            dialogs.Answer(Of DalmeVex.InputForm)(
                Sub(form)
                    form.InputTextBox.Text = "Greet"
                    form.OkButton.PerformClick()
                End Sub)
            ' The ribbon's own button is passed in as the control that started the builder.
            DalmeVex.AICompletionModule.ShowAIMacroBuilder(DalmeVex.Globals.Ribbons.DalmeVexRibbon.AIMacroBuilderButton)
        End Using
        ' Single also checks that exactly one CodeCompletions module exists, which the second run
        ' must reuse.
        Dim completions = workbook.VBProject.VBComponents.Cast(Of VBComponent)().Single(Function(component) component.Name = "CodeCompletions")
        Assert.Contains("Sub SayHelloWorld()", completions.CodeModule.Text)
        Assert.Equal("Ran macro SayHelloWorld", fixture.Excel.StatusBar)
        Dim button = sheet.ButtonList.Single()
        ' The new button shows the name typed in, runs the Sub through OnAction and sits on C3,
        ' the cell selected before the builder opened.
        Assert.Equal({"Greet", "SayHelloWorld", "$C$3"}, {button.Text, button.OnAction, button.TopLeftCell.Address})

        ' The same Sub again is numbered; an answer without a parameterless Sub cannot be run.
        Using dialogs As New Dialogs
            dialogs.Answer(Of DalmeVex.AICompletionForm)(
                Sub(form)
                    form.InputTextBox.Text = "say hello world"
                    form.SubmitButton.PerformClick()
                    form.TestCodeButton.PerformClick()
                    ' A response whose only Sub takes a parameter has nothing to run, so both the
                    ' test and the create buttons are expected to turn off.
                    form.ResponseTextBox.Text = "Sub Greet(name As String)" & vbCrLf & "End Sub"
                    paramsOnly = form.TestCodeButton.Enabled OrElse form.CreateCodeRunButtonButton.Enabled
                    form.Close()
                End Sub)
            DalmeVex.AICompletionModule.ShowAIMacroBuilder(DalmeVex.Globals.Ribbons.DalmeVexRibbon.AIMacroBuilderButton)
        End Using
        ' The same prompt gives the same Sub name, so the second copy is saved as SayHelloWorld1
        ' in the same module and run under that name.
        Assert.Contains("Sub SayHelloWorld1()", completions.CodeModule.Text)
        Assert.Equal("Ran macro SayHelloWorld1", fixture.Excel.StatusBar)
        Assert.False(paramsOnly)
        workbook.Close(False)
    End Sub

    <Fact>
    Public Sub CodeAnswersAreToldApartAndPromptsDecoratedByKind()
        ' Private and spaces around the parentheses still count as a parameterless Sub, and its
        ' name is returned.
        Assert.Equal("Report", DalmeVex.AICompletionModule.GetSubNameWithNoParameters("Private Sub Report ( )" & vbCrLf & "End Sub"))
        ' A Function is not a Sub, so no name is found and Nothing is returned.
        Assert.Null(DalmeVex.AICompletionModule.GetSubNameWithNoParameters("Function Total() As Integer"))
        ' A Function still counts as code, even though it cannot be run by name.
        Assert.True(DalmeVex.AICompletionModule.IsCodeResponse("Function Total(a)"))
        Assert.False(DalmeVex.AICompletionModule.IsCodeResponse("Answer: 42"))
        ' MACRO and FORMULA prompts get their own prefixes, while a TEXT prompt is passed on
        ' unchanged.
        Assert.Equal({"create a macro in VBA to sort", "create excel formula to sum A1:A3", "hello"},
                     {DalmeVex.AICompletionModule.DecorateAIPrompt("sort", DalmeVex.AICompletionType.MACRO),
                      DalmeVex.AICompletionModule.DecorateAIPrompt("sum A1:A3", DalmeVex.AICompletionType.FORMULA),
                      DalmeVex.AICompletionModule.DecorateAIPrompt("hello", DalmeVex.AICompletionType.TEXT)})
    End Sub
End Class
