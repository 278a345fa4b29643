Imports Microsoft.Office.Interop.Excel
Imports DalmeVex.Tests.SampleWorkbooks

<Collection("AddIn")>
Public Class WorkbookComparisonTests
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    ''' <summary>A copy of the sample with Sales!B3 a word instead of a number, a row more on Sales and Notes renamed Memo, saved and closed.</summary>
    Private Function SaveSecondWorkbook() As String
        ' The second workbook is built from the same sample and saved before the first is opened,
        ' so the comparison reads it from disk.
        Dim second = OpenSample(fixture.Excel, "Second.xlsx")
        CType(second.Sheets("Sales"), Worksheet).Range("B3").Value = "n/a"
        CType(second.Sheets("Sales"), Worksheet).Range("A12").Value = "Extra"
        CType(second.Sheets("Notes"), Worksheet).Name = "Memo"
        second.Save()
        second.Close(False)
        Return second.FullName
    End Function

    ''' <summary>
    ''' Returns the displayed text of columns A to G. The first workbook's side uses A to C, column
    ''' D is left blank, and the second workbook's side uses E to G.
    ''' </summary>
    Private Shared Function Row(results As Worksheet, number As Integer) As String()
        Return Enumerable.Range(1, 7).Select(Function(column) CStr(CType(results.Cells(number, column), Range).Text)).ToArray()
    End Function

    <Fact>
    Public Sub WholeWorkbooksListEachDifferingCellAndEachSheetMissingFromTheSecond()
        Dim secondPath = SaveSecondWorkbook()
        Dim first = OpenSample(fixture.Excel, "First.xlsx")
        Using dialogs As New Dialogs
            dialogs.Answer(Of DalmeVex.WorkbookComparisonForm)(
                Sub(form)
                    ' The active workbook is taken as the first one, and the second is opened from
                    ' the given path.
                    form.ThisWorkbookAsFirstCheckBox.Checked = True
                    form.SecondWorkbookPathTextBox.Text = secondPath
                    form.OkButton.PerformClick()
                End Sub)
            DalmeVex.WorkbookComparisonModule.CompareWorkbooks()
        End Using
        Dim results As Worksheet = first.Sheets(DalmeVex.WorkbookComparisonModule.COMPARISON_DIFFERENCES_SHEET_NAME)
        Assert.Same(results, fixture.Excel.ActiveSheet)
        ' Each header gives the file name followed by its folder in parentheses.
        Assert.Equal($"First.xlsx ({first.Path})", Shown(results, "A1"))
        Assert.Equal($"Second.xlsx ({IO.Path.GetDirectoryName(secondPath)})", Shown(results, "E1"))
        Assert.Equal({"Sales", "B3", "2.25", "", "Sales", "B3", "n/a"}, Row(results, 2))
        ' The sheet name appears only on the first row of each sheet's block, so later rows for
        ' Sales leave it blank.
        Assert.Equal({"", "B5", "6.75", "", "", "B5", "4.5"}, Row(results, 3))
        ' Each cell once, though one sheet's used range holds the other's.
        Assert.Equal({"", "A12", "", "", "", "A12", "Extra"}, Row(results, 4))
        ' Notes was renamed Memo in the second workbook, so it is reported as missing there.
        Assert.Equal({"Notes", "", "", "", "Notes (SHEET MISSING)", "", ""}, Row(results, 5))
        ' The test expects Archive to get a row naming it even though no cells are listed for it.
        Assert.Equal({"Archive", "", "", "", "Archive", "", ""}, Row(results, 6))
        Dim link = results.Hyperlinks.Cast(Of Hyperlink)().First()
        ' Each first-side cell links back to its source cell in the first workbook.
        Assert.Equal({first.FullName, "[First.xlsx]Sales!$B$3"}, {link.Address, link.SubAddress})
        ' Only the opened second workbook is closed again.
        Assert.Equal({first}, fixture.Excel.Workbooks.Skip(1))
        first.Close(False)
    End Sub

    <Fact>
    Public Sub TwoChosenSheetsAreComparedCellByCellWhateverTheirNames()
        Dim secondPath = SaveSecondWorkbook()
        Dim first = OpenSample(fixture.Excel, "First.xlsx")
        Using dialogs As New Dialogs
            dialogs.Answer(Of DalmeVex.WorkbookComparisonForm)(
                Sub(form)
                    form.SheetRadioButton.Checked = True
                    form.ThisWorkbookAsFirstCheckBox.Checked = True
                    form.SecondWorkbookPathTextBox.Text = secondPath
                    ' OK stays disabled until both sheets have been chosen.
                    Assert.False(form.OkButton.Enabled)
                    ' The second combo lists the second workbook's sheets in their order.
                    Assert.Equal({"Sales", "Memo", "Archive"}, form.SecondSheetComboBox.Items.Cast(Of String)())
                    form.FirstSheetComboBox.SelectedItem = "Notes"
                    form.SecondSheetComboBox.SelectedItem = "Memo"
                    form.OkButton.PerformClick()
                End Sub)
            DalmeVex.WorkbookComparisonModule.CompareWorkbooks()
        End Using
        Dim results As Worksheet = first.Sheets(DalmeVex.WorkbookComparisonModule.COMPARISON_DIFFERENCES_SHEET_NAME)
        ' Notes and Memo hold the same cells, so only the header row naming the two sheets is
        ' written, and the next row stays empty.
        Assert.Equal({"Notes", "", "", "", "Memo", "", ""}, Row(results, 2))
        Assert.Equal("", Shown(results, "A3"))
        first.Close(False)
    End Sub
End Class
