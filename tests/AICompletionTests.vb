Imports Microsoft.Office.Interop.Excel
Imports DalmeVex.Tests.SampleWorkbooks

''' <summary>The AI tools against the completions stand-in of stubs/Services.</summary>
<Collection("AddIn")>
Public Class AICompletionTests
    ''' <summary>
    ''' xUnit gives every class in the "AddIn" collection the same AddInFixture instance, so all
    ''' these tests drive one Excel application and one loaded add-in, and they do not run in
    ''' parallel with each other.
    ''' </summary>
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    ''' <summary>A new workbook's sheet with the given cells filled.</summary>
    Private Function NewSheet(ParamArray cells As String()) As Worksheet
        ' Each call adds a fresh workbook, so a test starts from empty cells; every test ends by
        ' closing its workbook with Close(False), which discards the edits.
        Dim sheet As Worksheet = fixture.Excel.Workbooks.Add().ActiveSheet
        ' The arguments come as address and value pairs, hence Step 2; an odd count makes
        ' cells(index + 1) run past the end of the array.
        For index = 0 To cells.Length - 1 Step 2
            sheet.Range(cells(index)).Value = cells(index + 1)
        Next
        Return sheet
    End Function

    ''' <summary>Runs the job with the dialogs answered; returns what was shown, range selections left out.</summary>
    Private Shared Function Run(job As Action, Optional answer As Action(Of Dialogs) = Nothing) As List(Of String)
        Using dialogs As New Dialogs
            ' The answers are registered before the job runs, so a dialog the job opens finds its
            ' answer waiting instead of blocking the test.
            answer?.Invoke(dialogs)
            job()
            ' Range selection forms are dropped from the result, so tests that confirm ranges
            ' compare only the messages and prompts.
            Return dialogs.Seen.Where(Function(seen) seen <> "RangeSelectionForm").ToList()
        End Using
    End Function

    <Fact>
    Public Sub TranslateReplacesEachFilledCellWithItsTranslationInTheChosenLanguage()
        ' A2 stays empty, so the expected "" for A2 shows that a blank cell inside the selection
        ' is left blank rather than translated.
        Dim sheet = NewSheet("A1", "good morning", "A3", "thank you")
        sheet.Range("A1:A3").Select()
        Run(AddressOf DalmeVex.AICompletionModule.PerformAITranslation,
            Sub(dialogs) dialogs.Answer(Of DalmeVex.LanguageForm)(
                Sub(form)
                    form.LanguageComboBox.SelectedItem = form.LanguageComboBox.Items.Cast(Of Object)().First(Function(item) item.ToString() = "French")
                    form.OkButton.PerformClick()
                End Sub))
        Assert.Equal({"(French) good morning", "", "(French) thank you"}, {Shown(sheet, "A1"), Shown(sheet, "A2"), Shown(sheet, "A3")})

        ' C1:C2 holds nothing, so no language dialog is answered; the run is expected to show only
        ' the "Please select range with data" message.
        sheet.Range("C1:C2").Select()
        Assert.Equal({"Please select range with data"}, Run(AddressOf DalmeVex.AICompletionModule.PerformAITranslation))
        sheet.Parent.Close(False)
    End Sub

    <Fact>
    Public Sub MultiplePromptsAnswerBesideAColumnBelowARowAndInPlaceInABlock()
        ' Three layouts are set up: A1:A2 is one column and is answered beside it in B, A4:B4 is
        ' one row and is answered below it in row 5, and A7:B8 is a block and is answered in
        ' place, with its blanks B7 and A8 staying blank.
        Dim sheet = NewSheet("A1", "first", "A2", "second", "A4", "left", "B4", "right", "A7", "one", "B8", "four")
        sheet.Range("A1:A2").Select()
        Run(AddressOf DalmeVex.AICompletionModule.PerformAICompletionWithMultiplePrompts)
        Assert.Equal({"Answer: first", "Answer: second"}, {Shown(sheet, "B1"), Shown(sheet, "B2")})
        sheet.Range("A4:B4").Select()
        Run(AddressOf DalmeVex.AICompletionModule.PerformAICompletionWithMultiplePrompts)
        Assert.Equal({"Answer: left", "Answer: right"}, {Shown(sheet, "A5"), Shown(sheet, "B5")})
        sheet.Range("A7:B8").Select()
        Run(AddressOf DalmeVex.AICompletionModule.PerformAICompletionWithMultiplePrompts)
        Assert.Equal({"Answer: one", "", "", "Answer: four"}, {Shown(sheet, "A7"), Shown(sheet, "B7"), Shown(sheet, "A8"), Shown(sheet, "B8")})

        ' Output cells that hold data are overwritten only after the user agrees.
        sheet.Range("A1:A2").Select()
        ' B1:B2 still hold the answers from the first run, so the overwrite warning appears;
        ' Cancel answers it, and the warning is the only dialog expected.
        Dim seen = Run(AddressOf DalmeVex.AICompletionModule.PerformAICompletionWithMultiplePrompts, Sub(dialogs) dialogs.AnswerMessage(DialogResult.Cancel))
        Assert.Equal({$"Data in range B1:B2 will be overwritten.{vbCrLf}{vbCrLf}Would you like to continue?"}, seen)
        sheet.Parent.Close(False)
    End Sub

    <Fact>
    Public Sub GrammarCorrectionAndMagicWandRewriteTheCellsInPlace()
        ' The runs of spaces in A1 check the correction: "the  cat   sat" is expected to become
        ' "The cat sat." with single spaces, a capital and a full stop.
        Dim sheet = NewSheet("A1", "the  cat   sat", "B1", "hello", "B2", "world")
        sheet.Range("A1").Select()
        Run(AddressOf DalmeVex.AICompletionModule.PerformAIGrammarCorrection)
        Assert.Equal("The cat sat.", Shown(sheet, "A1"))

        sheet.Range("B1:B2").Select()
        Run(AddressOf DalmeVex.AICompletionModule.PerformAIOperation,
            Sub(dialogs) dialogs.Answer(Of DalmeVex.OperationForm)(
                Sub(form)
                    ' The test expects this operation text to upper-case each selected cell, so
                    ' "hello" becomes "HELLO".
                    form.OperationTextBox.Text = "uppercase []"
                    form.OkButton.PerformClick()
                End Sub))
        Assert.Equal({"HELLO", "WORLD"}, {Shown(sheet, "B1"), Shown(sheet, "B2")})
        sheet.Parent.Close(False)
    End Sub

    ''' <summary>Selects the range while the range selection form is open, and confirms it.</summary>
    Private Shared Sub ConfirmSelection(range As Range)
        Dim selection As DalmeVex.RangeSelectionForm = Nothing
        ' The job shows the form only after this helper has started, so the helper polls the open
        ' forms until one appears; LastOrDefault takes the newest if several are open.
        Dialogs.WaitUntil(Function()
                              selection = System.Windows.Forms.Application.OpenForms.OfType(Of DalmeVex.RangeSelectionForm)().LastOrDefault()
                              Return selection IsNot Nothing
                          End Function)
        ' The range is selected in Excel while the form is still open, which is how the form
        ' learns the user's choice before OK is clicked.
        range.Select()
        selection.OkButton.PerformClick()
    End Sub

    <Fact>
    Public Sub TheDataExtractorFillsEachHeaderWithItsValueForEachDataCell()
        ' A1:A2 are the data cells and C1:D1 the headers; each data cell fills one row below the
        ' headers, so "Ada Lovelace, London" lands in C2:D2.
        Dim sheet = NewSheet("A1", "Ada Lovelace, London", "A2", "Alan Turing, Wilmslow", "C1", "Full Name", "D1", "City")
        Dim seen = Run(Sub()
                           DalmeVex.AICompletionModule.PerformAIEntitiesExtraction()
                           ConfirmSelection(sheet.Range("A1:A2"))
                           ConfirmSelection(sheet.Range("C1:D1"))
                       End Sub)
        ' The run shows only the prompt, because Run drops the two range selection forms.
        Assert.Equal({"Please select entities to extract"}, seen)
        Assert.Equal({"Ada Lovelace", "London", "Alan Turing", "Wilmslow"}, {Shown(sheet, "C2"), Shown(sheet, "D2"), Shown(sheet, "C3"), Shown(sheet, "D3")})

        ' Headers on two rows have no single row to fill.
        seen = Run(Sub()
                       DalmeVex.AICompletionModule.PerformAIEntitiesExtraction()
                       ConfirmSelection(sheet.Range("A1:A2"))
                       ConfirmSelection(sheet.Range("C1:C2"))
                   End Sub)
        Assert.Equal({"Please select entities to extract", "Entities must be located in one row"}, seen)
        sheet.Parent.Close(False)
    End Sub

    <Fact>
    Public Sub TheTableCreatorWritesTheCsvAnswerUnderTheActiveCellWithAFormattedHeader()
        ' The doubled quotes put "pear, ripe" in quotes inside the cell, and the expected table
        ' keeps it as one cell with 8 letters rather than splitting it at the comma.
        Dim sheet = NewSheet("B2", "apple ""pear, ripe"" fig")
        sheet.Range("B2").Select()
        Run(AddressOf DalmeVex.AICompletionModule.PerformAITableCreation)
        Assert.Equal({"Word", "Letters", "apple", "5", "pear, ripe", "8", "fig", "3"}, {Shown(sheet, "B3"), Shown(sheet, "C3"), Shown(sheet, "B4"), Shown(sheet, "C4"), Shown(sheet, "B5"), Shown(sheet, "C5"), Shown(sheet, "B6"), Shown(sheet, "C6")})
        ' A row shorter than the one before keeps the wider one's cells.
        Assert.Equal({"a", "b", "c", Nothing}, DalmeVex.Utils.GetTabularData("a,b" & vbLf & "c").Cast(Of Object)())
        ' ColorTranslator.ToOle gives the integer form Excel stores in Interior.Color, so the
        ' header fill is compared as a number.
        Assert.Equal(ColorTranslator.ToOle(Color.LightSkyBlue), CInt(sheet.Range("C3").Interior.Color))
        sheet.Parent.Close(False)
    End Sub

    <Fact>
    Public Sub TheFormulaBuilderAndCustomInputAddTheAnswerToTheSelection()
        ' The session is signed in on the PRO subscription, valid for 30 days from now, before
        ' either builder is shown.
        Users.SignIn(DalmeVex.SubscriptionId.PRO, Date.Now.AddDays(30))
        Dim sheet = NewSheet("A1", "2", "A2", "3")
        ' The form is driven the way a user would use it: type the input, submit it, add the
        ' response to the sheet, then close the form so the job returns.
        Dim build = Sub(show As Action, input As String)
                        Dim seen = Run(show, Sub(dialogs) dialogs.Answer(Of DalmeVex.AICompletionForm)(
                            Sub(form)
                                form.InputTextBox.Text = input
                                form.SubmitButton.PerformClick()
                                form.AddResponseToSheetButton.PerformClick()
                                form.Close()
                            End Sub))
                        IO.File.AppendAllText("/tmp/seen.txt", String.Join("|", seen) & vbLf)
                    End Sub
        sheet.Range("A3").Select()
        build(Sub() DalmeVex.AICompletionModule.ShowAIFormulaBuilder(DalmeVex.Globals.Ribbons.DalmeVexRibbon.AIFormulaBuilderButton), "sum A1:A2")
        ' A3 sits below the two numbers, so the built formula is =SUM(A1:A2) and shows 5 (2 + 3).
        Assert.Equal("=SUM(A1:A2)", sheet.Range("A3").Formula)
        Assert.Equal("5", Shown(sheet, "A3"))
        sheet.Range("B1").Select()
        build(Sub() DalmeVex.AICompletionModule.ShowAITextBuilder(DalmeVex.Globals.Ribbons.DalmeVexRibbon.AICustomInputButton), "a short greeting")
        Assert.Equal("Answer: a short greeting", Shown(sheet, "B1"))
        sheet.Parent.Close(False)
    End Sub

    <Fact>
    Public Sub ModifyFormulasTakesItsTemplateFromTheAI()
        Dim workbook = OpenSample(fixture.Excel)
        Dim sales As Worksheet = workbook.Sheets("Sales")
        sales.Range("B5").Select()
        Using dialogs As New Dialogs
            dialogs.Answer(Of DalmeVex.FormulaModificationForm)(
                Sub(form)
                    form.AIFormulaCheckBox.Checked = True
                    form.AIFormulaPromptTextBox.Text = "round [],1"
                    form.SubmitButton.PerformClick()
                    form.OkButton.PerformClick()
                End Sub)
            DalmeVex.FormulaModificationModule.ModifyFormulas()
        End Using
        ' The expected formula shows the cell's existing SUM(B2:B4) taking the place of [] in the
        ' prompt "round [],1".
        Assert.Equal("=ROUND(SUM(B2:B4),1)", sales.Range("B5").Formula)
        workbook.Close(False)
    End Sub
End Class
