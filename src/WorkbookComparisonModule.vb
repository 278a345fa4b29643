' Compares the cell values of two workbooks and writes every difference to a results sheet in the
' workbook that was active when the command started. CompareWorkbooks shows the comparison form,
' obtains both workbooks through GetWorkbook, and builds one ComparisonResults holding a
' CompareWorksheets result for each sheet pair. In whole-workbook mode, sheets are paired by name.
' Otherwise, the two sheets chosen in the form are paired. PrintComparisonResults then lays the
' results out side by side with a hyperlink for each differing cell. Workbooks opened from file
' are read-only and closed without saving in the Finally block, and the originally active workbook
' is never closed.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports DalmeVex.ComparisonResults

Module WorkbookComparisonModule
    ''' <summary>
    ''' The comparison loop skips this name, so a results sheet left over from an earlier run is not
    ''' compared as data.
    ''' </summary>
    Public Const COMPARISON_DIFFERENCES_SHEET_NAME As String = "COMPARISON_RESULTS"
    Const SHEET_NAME_COLUMN As Integer = 1
    Const CELL_ADDRESS_COLUMN As Integer = 2
    Const CELL_VALUE_COLUMN As Integer = 3
    Const COLUMNS_COUNT As Integer = 3
    ''' <summary>
    ''' The first workbook fills columns 1 to 3, one empty column follows, and the second workbook
    ''' fills columns 5 to 7.
    ''' </summary>
    Const SECOND_WORKBOOK_COLUMN_SHIFT As Integer = 1
    Const MISSING_SHEET_MESSAGE As String = "(SHEET MISSING)"

    Public Sub CompareWorkbooks()

        ' Captured before anything is opened, because Workbooks.Open makes the newly opened file
        ' the active workbook.
        Dim currentWorkbook As Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim workbookComparisonForm = New WorkbookComparisonForm()
        If (workbookComparisonForm.ShowDialog() = DialogResult.OK) Then
            Dim comparisonSheetsNames As New HashSet(Of String)
            Dim firstWorkbook As Workbook = GetFirstWorkbook(workbookComparisonForm)
            Dim secondWorkbook As Workbook = Nothing
            Try
                ' Opened inside the Try, so the first workbook is closed when this fails.
                secondWorkbook = GetSecondWorkbook(workbookComparisonForm)
                Dim comparisonResults As New ComparisonResults() With {.FirstWorkbook = firstWorkbook, .SecondWorkbook = secondWorkbook}
                If (workbookComparisonForm.EntireWorkbookRadioButton.Checked) Then
                    ' Only the first workbook's sheets drive this loop, so a sheet that exists
                    ' only in the second workbook gets no row.
                    For Each worksheet As Worksheet In firstWorkbook.Worksheets
                        If (worksheet.Name <> COMPARISON_DIFFERENCES_SHEET_NAME) Then
                            comparisonResults.WorksheetComparisonResults.Add(
                                CompareWorksheets(firstWorkbook, secondWorkbook, worksheet.Name, worksheet.Name))
                        End If
                    Next
                Else
                    comparisonResults.WorksheetComparisonResults.Add(
                           CompareWorksheets(firstWorkbook, secondWorkbook,
                                             workbookComparisonForm.FirstSheetComboBox.SelectedItem,
                                             workbookComparisonForm.SecondSheetComboBox.SelectedItem))
                End If
                PrintComparisonResults(comparisonResults, currentWorkbook)
            Finally
                ' These are reference comparisons on the COM objects: the active workbook is left
                ' open because it also receives the results.
                If (firstWorkbook IsNot currentWorkbook) Then
                    firstWorkbook.Close(False)
                End If

                ' Nothing when GetSecondWorkbook threw; the last check avoids a second Close when
                ' both references point to one workbook.
                If (secondWorkbook IsNot Nothing AndAlso secondWorkbook IsNot currentWorkbook AndAlso secondWorkbook IsNot firstWorkbook) Then
                    secondWorkbook.Close(False)
                End If
            End Try
        End If
    End Sub

    Private Function GetFirstWorkbook(workbookComparisonForm As WorkbookComparisonForm) As Workbook
        Return GetWorkbook(workbookComparisonForm.ThisWorkbookAsFirstCheckBox.Checked,
                           workbookComparisonForm.FirstWorkbookPathTextBox.Text)
    End Function

    Private Function GetSecondWorkbook(workbookComparisonForm As WorkbookComparisonForm) As Workbook
        Return GetWorkbook(False,
                           workbookComparisonForm.SecondWorkbookPathTextBox.Text)
    End Function

    ''' <summary>
    ''' When thisWorkbook is True the path is ignored and the active workbook is returned unopened;
    ''' otherwise the file is opened read-only with silent mode on, and the Finally restores it even
    ''' if Open throws.
    ''' </summary>
    Function GetWorkbook(thisWorkbook As Boolean, filePath As String) As Workbook
        If (thisWorkbook) Then
            Return Globals.ThisAddIn.Application.ActiveWorkbook
        Else
            Utils.ToggleApplicationSilentMode(True)
            Try
                Return Globals.ThisAddIn.Application.Workbooks.Open(filePath, ReadOnly:=True)
            Finally
                Utils.ToggleApplicationSilentMode(False)

            End Try
        End If
    End Function

    Private Sub PrintComparisonResults(
        comparisonResults As ComparisonResults, comparisonResultsWorkbook As Workbook)
        Dim comparisonDifferencesSheet As Worksheet = GetOrCreateComparisonDifferencesSheet(
            comparisonResultsWorkbook)
        ' ClearContents empties the values of every row while keeping formatting, so each run
        ' overwrites the previous results.
        comparisonDifferencesSheet.Rows.ClearContents()

        comparisonDifferencesSheet.Cells(1, SHEET_NAME_COLUMN) = GetWorkbookName(comparisonResults.FirstWorkbook)
        comparisonDifferencesSheet.Cells(
            1, GetSecondWorkbookColumn(SHEET_NAME_COLUMN)) = GetWorkbookName(comparisonResults.SecondWorkbook)
        ' Each sheet pair starts a row with the two sheet names, and its first difference shares
        ' that row; a pair with two differences uses rows 2 and 3 and the next pair starts at row
        ' 4.
        Dim currentRow = 2
        For Each worksheetComparisonResult As ComparisonResults.WorksheetComparisonResult In comparisonResults.WorksheetComparisonResults
            comparisonDifferencesSheet.Cells(currentRow, SHEET_NAME_COLUMN) = GetWorksheetNameWithMissingText(
                worksheetComparisonResult.FirstWorksheet)
            comparisonDifferencesSheet.Cells(currentRow, GetSecondWorkbookColumn(
                SHEET_NAME_COLUMN)) = GetWorksheetNameWithMissingText(worksheetComparisonResult.SecondWorksheet)
            If (worksheetComparisonResult.CellDifferences IsNot Nothing) Then
                For Each CellDifference As CellDifference In worksheetComparisonResult.CellDifferences
                    ' Both cells share this address, so the relative form taken from the first
                    ' cell, such as "B3", is written on both sides.
                    Dim cellAddress = CellDifference.FirstCell.Address(RowAbsolute:=False,
                                                                   ColumnAbsolute:=False,
                                                                   ReferenceStyle:=XlReferenceStyle.xlA1)
                    Dim firstWorkbookCell As Range = comparisonDifferencesSheet.Cells(currentRow, CELL_ADDRESS_COLUMN)
                    firstWorkbookCell.Value = cellAddress
                    ' The link points to the workbook file, with the external cell reference as
                    ' the sub-address, so clicking it opens that workbook at the cell.
                    comparisonDifferencesSheet.Hyperlinks.Add(firstWorkbookCell, GetWorkbookPathWithName(comparisonResults.FirstWorkbook),
                                                           CellDifference.FirstCell.Address(ReferenceStyle:=XlReferenceStyle.xlA1,
                                                                                            External:=True))

                    comparisonDifferencesSheet.Cells(
                        currentRow, CELL_VALUE_COLUMN) = CellDifference.FirstCell.Value

                    Dim secondWorkbookCell As Range = comparisonDifferencesSheet.Cells(
                        currentRow, GetSecondWorkbookColumn(CELL_ADDRESS_COLUMN))
                    secondWorkbookCell.Value = cellAddress
                    comparisonDifferencesSheet.Hyperlinks.Add(secondWorkbookCell, GetWorkbookPathWithName(comparisonResults.SecondWorkbook),
                                                           CellDifference.SecondCell.Address(ReferenceStyle:=XlReferenceStyle.xlA1,
                                                                                             External:=True))

                    comparisonDifferencesSheet.Cells(
                        currentRow, GetSecondWorkbookColumn(CELL_VALUE_COLUMN)) = CellDifference.SecondCell.Value

                    currentRow += 1
                Next
                ' A pair with no differences still used the row holding its sheet names, so the
                ' row is advanced here.
                If (worksheetComparisonResult.CellDifferences.Count = 0) Then
                    currentRow += 1
                End If
            Else
                ' CellDifferences stays Nothing when either sheet is missing, so only the
                ' sheet-name row is used.
                currentRow += 1
            End If

        Next
        comparisonDifferencesSheet.Activate()
    End Sub

    Private Function CompareWorksheets(
           firstWorkbook As Workbook, secondWorkbook As Workbook,
           firstSheetName As String, secondSheetName As String) As ComparisonResults.WorksheetComparisonResult
        Dim worksheetComparisonResult As New ComparisonResults.WorksheetComparisonResult
        worksheetComparisonResult.FirstWorksheet.WorksheetName = firstSheetName
        worksheetComparisonResult.SecondWorksheet.WorksheetName = secondSheetName
        ' When a sheet is absent, its Worksheet stays Nothing, which leaves CellDifferences
        ' Nothing and makes the name print with the missing-sheet marker.
        If (Utils.SheetExists(firstSheetName, firstWorkbook.Sheets)) Then
            worksheetComparisonResult.FirstWorksheet.Worksheet = firstWorkbook.Sheets(firstSheetName)
        End If
        If (Utils.SheetExists(secondSheetName, secondWorkbook.Sheets)) Then
            worksheetComparisonResult.SecondWorksheet.Worksheet = secondWorkbook.Sheets(secondSheetName)
        End If
        If (worksheetComparisonResult.FirstWorksheet.Worksheet IsNot Nothing AndAlso worksheetComparisonResult.SecondWorksheet.Worksheet IsNot Nothing) Then
            worksheetComparisonResult.CellDifferences =
                CompareWorksheets(worksheetComparisonResult.FirstWorksheet.Worksheet,
                                  worksheetComparisonResult.SecondWorksheet.Worksheet)
        End If
        Return worksheetComparisonResult
    End Function

    Private Function CompareWorksheets(
          firstWorksheet As Worksheet, secondWorksheet As Worksheet) As HashSet(Of CellDifference)
        Dim cellDifferences As New HashSet(Of CellDifference)
        ' The second sheet's used-range address is applied to the first sheet, so the union covers
        ' cells used in either sheet. For example, A1:B2 and A1:D1 also take in C1 and D1 and
        ' compare them against the first sheet's cells at those addresses.
        For Each firstCell As Range In Globals.ThisAddIn.Application.Union(firstWorksheet.UsedRange, firstWorksheet.Range(secondWorksheet.UsedRange.Address))
            Dim secondCell = secondWorksheet.Range(firstCell.Address)
            ' Only cell values are compared. Formulas and formatting that give the same value
            ' count as equal. Compared as text, so a number against a word is a difference rather
            ' than a failed conversion.
            If (CStr(firstCell.Value) <> CStr(secondCell.Value)) Then
                ' Both cells are kept so the printer can read each value and build a hyperlink to
                ' each position.
                cellDifferences.Add(New CellDifference() With
                                    {
                                        .FirstCell = firstCell,
                                        .SecondCell = secondCell
                                    })
            End If
        Next
        Return cellDifferences
    End Function

    Private Function GetWorkbookName(workbook As Workbook) As String
        ' An unsaved workbook has an empty Path, giving just "Book1"; a saved one gives a name
        ' followed by its folder in parentheses.
        Return IIf(String.IsNullOrWhiteSpace(workbook.Path), workbook.Name,
                   String.Format("{0} ({1})", workbook.Name, workbook.Path))
    End Function

    Private Function GetWorkbookPathWithName(workbook As Workbook) As String
        ' Used as the hyperlink address; for an unsaved workbook only the name remains.
        Return IIf(String.IsNullOrWhiteSpace(workbook.Path), workbook.Name,
                   String.Format("{0}\{1}", workbook.Path, workbook.Name))
    End Function

    Private Function GetWorksheetNameWithMissingText(worksheetInfo As ComparisonResults.WorksheetInfo) As String
        ' A missing sheet prints as, for example, "Sheet2 (SHEET MISSING)".
        Return IIf(worksheetInfo.Worksheet Is Nothing,
                   String.Format("{0} {1}", worksheetInfo.WorksheetName, MISSING_SHEET_MESSAGE),
                   worksheetInfo.WorksheetName)
    End Function

    Private Function GetSecondWorkbookColumn(column As Integer) As Integer
        ' Shifts a first-workbook column past the three data columns and one gap: column 1 maps to
        ' 5 and column 3 maps to 7.
        Return column + COLUMNS_COUNT + SECOND_WORKBOOK_COLUMN_SHIFT
    End Function


    Private Function GetOrCreateComparisonDifferencesSheet(
        workbook As Workbook) As Worksheet
        If (Not Utils.SheetExists(COMPARISON_DIFFERENCES_SHEET_NAME, workbook.Sheets)) Then
            ' Worksheets.Add returns the new sheet, which is renamed here; both branches then
            ' fetch the sheet by name.
            CType(workbook.Worksheets.Add(), Worksheet).Name = COMPARISON_DIFFERENCES_SHEET_NAME
        End If
        Return workbook.Worksheets(COMPARISON_DIFFERENCES_SHEET_NAME)
    End Function
End Module
