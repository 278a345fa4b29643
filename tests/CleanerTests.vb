Imports Microsoft.Office.Interop.Excel
Imports DalmeVex.Tests.SampleWorkbooks
Imports RibbonButton = Microsoft.Office.Tools.Ribbon.RibbonButton

<Collection("AddIn")>
Public Class CleanerTests
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    ''' <summary>
    ''' MainSettings is shared by the add-in and every test, so any test that changes a setting puts
    ''' it back in a Finally block.
    ''' </summary>
    Private Shared ReadOnly Property Settings As DalmeVex.CleanerSettings
        Get
            Return DalmeVex.SettingsModule.MainSettings.CleanerSettings
        End Get
    End Property

    ''' <summary>Opens the sample, clicks the cleaner menu's option with the given label past the gate, and returns the messages shown.</summary>
    Private Function Clean(label As String, ByRef sales As Worksheet, ParamArray answers As DialogResult()) As List(Of String)
        ' Each call opens the sample again and hands its Sales sheet back through the ByRef
        ' parameter, so the caller's variable always points at the workbook just cleaned.
        Dim workbook = OpenSample(fixture.Excel)
        sales = workbook.Sheets("Sales")
        ' An external reference is planted in C6 for the link option only, so breaking links has a
        ' formula to turn into a value.
        If label = DalmeVex.CleanOption.BREAK_ALL_EXTERNAL_LINKS.Label Then sales.Range("C6").Formula = "='[Other.xlsx]Prices'!$A$1"
        Using dialogs As New Dialogs
            ' Answers are queued in order and taken by the message boxes in turn; any box beyond
            ' them is answered with OK.
            For Each answer In answers
                dialogs.AnswerMessage(answer)
            Next
            ' The button is found by its label; Single throws if no item or more than one carries
            ' it, so menu labels must stay unique.
            Dim button = DalmeVex.Globals.Ribbons.DalmeVexRibbon.CleanerMenu.Items.OfType(Of RibbonButton)().Single(Function(item) item.Label = label)
            DalmeVex.CleanerModule.PerformSingleCleanOption(button)
            ' Seen is still readable after the Using block, since Dispose only disposes the timer.
            Return dialogs.Seen
        End Using
    End Function

    <Fact>
    Public Sub EachMenuOptionCleansTheActiveSheet()
        Dim sales As Worksheet = Nothing
        Clean(DalmeVex.CleanOption.BREAK_ALL_EXTERNAL_LINKS.Label, sales)
        Assert.False(sales.Range("C6").HasFormula)
        Assert.Null(sales.Parent.LinkSources())
        ' B5's SUM refers only to cells of this workbook, so it keeps its formula while the
        ' external link in C6 is broken.
        Assert.True(sales.Range("B5").HasFormula)

        Clean(DalmeVex.CleanOption.CLEAN_CELLS_OUTSIDE_PRINT_AREA.Label, sales)
        ' A1 and B5 lie inside the print area and keep their content; F1 and A7 lie outside it and
        ' are emptied.
        Assert.Equal({"Item", "6.75", "", ""}, {Shown(sales, "A1"), Shown(sales, "B5"), Shown(sales, "F1"), Shown(sales, "A7")})

        ' Resetting the font to Nothing in Finally keeps later tests, including the no-font case,
        ' from seeing this default font.
        Settings.Font = New Drawing.Font("DejaVu Serif", 14, Drawing.FontStyle.Bold)
        Try
            Clean(DalmeVex.CleanOption.DEFAULT_WORKBOOK_FONT.Label, sales)
        Finally
            Settings.Font = Nothing
        End Try
        Assert.Equal({"DejaVu Serif", "14", "True"}, {CStr(sales.Range("G2").Font.Name), CStr(sales.Range("G2").Font.Size), CStr(sales.Range("G2").Font.Bold)})

        Clean(DalmeVex.CleanOption.FONT_COLOR_BY_CELL_TYPE.Label, sales)
        ' B2 holds a constant, B5 a SUM on the same sheet and C5 a formula reading the Notes
        ' sheet, giving black, blue and green in turn.
        Assert.Equal({ColorTranslator.ToOle(Color.Black), ColorTranslator.ToOle(Color.Blue), ColorTranslator.ToOle(Color.Green)},
                     {CInt(sales.Range("B2").Font.Color), CInt(sales.Range("B5").Font.Color), CInt(sales.Range("C5").Font.Color)})

        Clean(DalmeVex.CleanOption.HARDCODE_WORKBOOK.Label, sales)
        Assert.False(sales.Range("B5").HasFormula)
        ' The SUM in B5 is replaced by its computed value 6.75.
        Assert.Equal(6.75, sales.Range("B5").Value)

        ' Without hardcoding first the user is warned; Yes goes on. B5's SUM loses the Plum row.
        Dim seen = Clean(DalmeVex.CleanOption.DELETE_HIDDEN_ROWS_AND_COLUMNS.Label, sales, DialogResult.Yes)
        Assert.StartsWith("Data may be corrupted", seen(0))
        ' Deleting the hidden Plum row moves Total up to A4 and drops its sum from 6.75 to 3.75.
        ' Deleting the hidden column shifts the "Fruit" header into E1 and leaves D2 empty.
        Assert.Equal({"Total", "3.75", "Fruit", ""}, {Shown(sales, "A4"), Shown(sales, "B4"), Shown(sales, "E1"), Shown(sales, "D2")})

        Clean(DalmeVex.CleanOption.DELETE_ALL_COMMENTS.Label, sales)
        ' Comments is a collection, and Assert.Empty needs it to have no items.
        Assert.Empty(sales.Comments)

        ' Print areas are kept.
        Clean(DalmeVex.CleanOption.DELETE_NAMED_RANGES.Label, sales, DialogResult.Yes)
        ' Only the print area name remains, so every other workbook-level name was deleted after
        ' the Yes answer.
        Assert.Equal({"Sales!Print_Area"}, sales.Parent.Names.Cast(Of Name)().Select(Function(name) name.Name))

        ' The workbooks the Clean calls opened are closed unsaved, and the first open workbook is
        ' left in place.
        For Each workbook In fixture.Excel.Workbooks.Skip(1)
            workbook.Close(False)
        Next
    End Sub

    <Fact>
    Public Sub MultipleOptionsColourFormulasBeforeHardcodingEveryVisibleSheetOfATimestampedCopy()
        Dim original = OpenSample(fixture.Excel)
        Using dialogs As New Dialogs
            dialogs.Answer(Of DalmeVex.CleanerForm)(
                Sub(form)
                    ' Each box's Tag holds the CleanOption it stands for and is compared by
                    ' reference; only the colour and hardcode options are ticked.
                    For Each box In form.Controls.OfType(Of CheckBox)()
                        box.Checked = box.Tag Is DalmeVex.CleanOption.FONT_COLOR_BY_CELL_TYPE OrElse box.Tag Is DalmeVex.CleanOption.HARDCODE_WORKBOOK
                    Next
                    form.AllSheetsRadioButton.Checked = True
                    form.CreateNewWorkbookRadioButton.Checked = True
                    form.RunButton.PerformClick()
                End Sub)
            DalmeVex.CleanerModule.PerformMultipleCleanOptions()
            ' The run shows the form and then a single success message, with no warning in
            ' between.
            Assert.Equal({"CleanerForm", "Operation succeeded!"}, dialogs.Seen)
        End Using
        Dim copy = fixture.Excel.ActiveWorkbook
        ' The copy is named from the sample plus five underscore-separated numbers, the last of
        ' four digits, and is saved in the original's folder.
        Assert.Matches("^Sample \d+_\d+_\d+_\d+_\d{4}\.xlsx$", copy.Name)
        Assert.Equal(original.Path, copy.Path)
        Dim sales As Worksheet = copy.Sheets("Sales")
        Assert.False(sales.Range("B5").HasFormula)
        ' Formulas are gone yet still coloured blue and green, so colouring ran before hardcoding.
        Assert.Equal(ColorTranslator.ToOle(Color.Blue), CInt(sales.Range("B5").Font.Color))
        Assert.Equal(ColorTranslator.ToOle(Color.Green), CInt(sales.Range("C5").Font.Color))
        ' The hidden sheet is never cleaned, and the original keeps its formulas.
        Assert.True(CType(copy.Sheets("Archive"), Worksheet).Range("A1").HasFormula)
        Assert.True(CType(original.Sheets("Sales"), Worksheet).Range("B5").HasFormula)
        copy.Close(False)
        original.Close(False)
    End Sub

    <Fact>
    Public Sub WarningsStopOrSkipWhatCannotBeDoneSafely()
        Dim sales As Worksheet = Nothing
        ' Deleting names without hardcoding, answered No: nothing is done.
        Dim seen = Clean(DalmeVex.CleanOption.DELETE_NAMED_RANGES.Label, sales, DialogResult.No)
        ' Answering No to the single warning stops the option before anything is deleted, so all
        ' three names remain.
        Assert.Single(seen)
        Assert.Equal(3, sales.Parent.Names.Cast(Of Name)().Count())

        ' No font chosen: the font option is skipped.
        seen = Clean(DalmeVex.CleanOption.DEFAULT_WORKBOOK_FONT.Label, sales)
        Assert.Equal({"Default font is not selected", "Operation succeeded!"}, seen)
        ' With no font in the settings the option is skipped after its message, and A1 keeps
        ' Calibri.
        Assert.Equal("Calibri", sales.Range("A1").Font.Name)

        ' On all sheets, a sheet without a print area is skipped after a warning.
        Settings.TargetSheet = DalmeVex.TargetSheet.ALL_SHEETS
        Try
            seen = Clean(DalmeVex.CleanOption.CLEAN_CELLS_OUTSIDE_PRINT_AREA.Label, sales)
        Finally
            Settings.TargetSheet = DalmeVex.TargetSheet.ACTIVE_SHEET
        End Try
        Assert.Equal({"Some options require print area to be defined, they will be skipped", "Operation succeeded!"}, seen)
        Assert.Equal("", Shown(sales, "F1"))
        ' Notes has no print area, so it is skipped after the warning and keeps "Back" in A2,
        ' while Sales is still cleaned.
        Assert.Equal("Back", Shown(sales.Parent.Sheets("Notes"), "A2"))

        For Each workbook In fixture.Excel.Workbooks.Skip(1)
            workbook.Close(False)
        Next
    End Sub
End Class
