' Builds a table-of-contents worksheet in the active workbook from the categories ticked in
' TableOfContentsSelectionForm. CreateTableOfContents walks every other worksheet and writes a
' hyperlinked entry per sheet, shape, table, hyperlink or named range, taking its column from
' UpdateAndGetColumn and its row from UpdateAndGetRow. Two dictionaries passed through those
' helpers hold the column of each category header and the last row each category used in the
' current worksheet. Because of this, each worksheet's block starts below the deepest row of the
' one before it. Workbook-scoped names follow in their own column after a gap, and the used
' columns are then auto-fitted.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core

Module TableOfContentsModule

    Private Const TABLE_OF_CONTENTS_SHEET_NAME = "TOC"

    ''' <summary>
    ''' Used both as the row and the column of the title cell, and as the first column for category
    ''' headers.
    ''' </summary>
    Private Const START_COLUMN = 1

    ''' <summary>
    ''' Category headers go in this row, so entries start at row 3.
    ''' </summary>
    Private Const HEADER_ROW = 2

    Sub CreateTableOfContents()
        Dim tableOfContentsSelectionForm = New TableOfContentsSelectionForm
        ' Any result other than OK leaves the workbook untouched.
        If tableOfContentsSelectionForm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return

        ToggleApplicationSilentMode(True)

        ' The Finally block turns silent mode back off even when building the table throws.
        Try
            Dim workbook = Globals.ThisAddIn.Application.ActiveWorkbook
            Dim tableOfContentsSheet = GetOrCreateTableOfContentsSheet(workbook)

            Dim startCell As Range = tableOfContentsSheet.Cells(START_COLUMN, START_COLUMN)
            startCell.Value = "TABLE OF CONTENTS"

            ' Maps each category header text to its column and is kept for the whole run, so a
            ' category keeps one column across all worksheets.
            Dim columnNameColumnNumber As New Dictionary(Of String, Integer)
            ' Maps each category header to the last row it used in the current worksheet, and is
            ' cleared per worksheet.
            Dim columnNameRowNumber As New Dictionary(Of String, Integer)

            Dim lastRow = 3
            Dim sheetNumber = 1

            For Each worksheet As Worksheet In workbook.Worksheets

                ' The table of contents sheet is itself in Worksheets and must not list itself.
                If worksheet Is tableOfContentsSheet Then Continue For

                ' Starts this worksheet's block below the deepest row any category used for the
                ' previous worksheet. Example: the sheet row is 3 (lastRow becomes 4), pictures
                ' use rows 4 and 5, and a table uses row 4; the next sheet then starts at max(4,
                ' 6, 5) = 6.
                For Each row As Integer In columnNameRowNumber.Values
                    lastRow = Math.Max(lastRow, row + 1)
                Next

                columnNameRowNumber.Clear()

                ' The sheet row is not tracked in the row dictionary, so lastRow is advanced
                ' directly and the sheet's other entries start on the row below.
                If tableOfContentsSelectionForm.SheetCheckBox.Checked Then

                    CType(tableOfContentsSheet.Cells(lastRow, UpdateAndGetColumn("Sheet Number", columnNameColumnNumber, tableOfContentsSheet, START_COLUMN)), Range).Value = sheetNumber

                    Dim sheetNameCell As Range = tableOfContentsSheet.Cells(lastRow, UpdateAndGetColumn(tableOfContentsSelectionForm.SheetCheckBox.Text, columnNameColumnNumber, tableOfContentsSheet, START_COLUMN))
                    sheetNameCell.Value = worksheet.Name
                    ' Links to cell A1 of the sheet; the quotes keep names that contain spaces
                    ' valid.
                    tableOfContentsSheet.Hyperlinks.Add(sheetNameCell, "", String.Format("'{0}'!A1", worksheet.Name))

                    CType(tableOfContentsSheet.Cells(lastRow, UpdateAndGetColumn("Sheet Status", columnNameColumnNumber, tableOfContentsSheet, START_COLUMN)), Range).Value = GetSheetStatus(worksheet)

                    lastRow += 1
                    sheetNumber += 1
                End If

                For Each shape As Shape In worksheet.Shapes

                    ' Shape types with no matching checkbox get Nothing, and the null-conditional
                    ' test then treats them as unticked.
                    Dim checkBox As Windows.Forms.CheckBox = GetCheckBox(shape, tableOfContentsSelectionForm)

                    If checkBox?.Checked Then
                        Dim shapeReference As Range = shape.TopLeftCell
                        ' For comment shapes, the link target is moved one row down and one column
                        ' left of the shape's top-left cell.
                        If shape.Type = MsoShapeType.msoComment Then
                            shapeReference = shapeReference.Offset(1, -1)
                        End If

                        Dim column As Integer = UpdateAndGetColumn(checkBox.Text, columnNameColumnNumber, tableOfContentsSheet, START_COLUMN)
                        Dim rowNumber As Integer = UpdateAndGetRow(checkBox.Text, columnNameRowNumber, lastRow)
                        Dim referenceCell As Range = tableOfContentsSheet.Cells(rowNumber, column)
                        referenceCell.Value = GetShapeContent(shape)
                        ' The external-style address includes the sheet name, so the link resolves
                        ' from the table of contents sheet.
                        tableOfContentsSheet.Hyperlinks.Add(referenceCell, "", shapeReference.Address(, , XlReferenceStyle.xlA1, True))
                    End If
                Next

                If tableOfContentsSelectionForm.TableCheckBox.Checked Then
                    For Each listObject As ListObject In worksheet.ListObjects

                        ' Uses the same header text as msoTable shapes, so those shapes and
                        ' ListObjects share one column and one row sequence.
                        Dim column As Integer = UpdateAndGetColumn(tableOfContentsSelectionForm.TableCheckBox.Text, columnNameColumnNumber, tableOfContentsSheet, START_COLUMN)
                        Dim rowNumber As Integer = UpdateAndGetRow(tableOfContentsSelectionForm.TableCheckBox.Text, columnNameRowNumber, lastRow)
                        Dim referenceCell As Range = tableOfContentsSheet.Cells(rowNumber, column)
                        referenceCell.Value = listObject.Name
                        tableOfContentsSheet.Hyperlinks.Add(referenceCell, "", listObject.Range.Address(, , XlReferenceStyle.xlA1, True))

                    Next
                End If

                If tableOfContentsSelectionForm.LinkCheckBox.Checked Then
                    For Each hyperlink As Hyperlink In worksheet.Hyperlinks

                        Dim column As Integer = UpdateAndGetColumn(tableOfContentsSelectionForm.LinkCheckBox.Text, columnNameColumnNumber, tableOfContentsSheet, START_COLUMN)
                        Dim rowNumber As Integer = UpdateAndGetRow(tableOfContentsSelectionForm.LinkCheckBox.Text, columnNameRowNumber, lastRow)
                        Dim referenceCell As Range = tableOfContentsSheet.Cells(rowNumber, column)
                        referenceCell.Value = hyperlink.TextToDisplay
                        tableOfContentsSheet.Hyperlinks.Add(referenceCell, "", hyperlink.Range.Address(, , XlReferenceStyle.xlA1, True))
                    Next
                End If

                If tableOfContentsSelectionForm.NamedRangeCheckBox.Checked Then
                    For Each nameRange As Name In worksheet.Names
                        ' Names ending with the print-area identifier are skipped so print areas
                        ' do not appear as named ranges.
                        If Not nameRange.Name.EndsWith(Constants.PRINT_AREA_NAMED_RANGE_IDENTIFIER) Then

                            Dim column As Integer = UpdateAndGetColumn(tableOfContentsSelectionForm.NamedRangeCheckBox.Text, columnNameColumnNumber, tableOfContentsSheet, START_COLUMN)
                            Dim rowNumber As Integer = UpdateAndGetRow(tableOfContentsSelectionForm.NamedRangeCheckBox.Text, columnNameRowNumber, lastRow)
                            Dim referenceCell As Range = tableOfContentsSheet.Cells(rowNumber, column)
                            referenceCell.Value = nameRange.Name
                            tableOfContentsSheet.Hyperlinks.Add(referenceCell, "", nameRange.RefersTo)
                        End If
                    Next
                End If
            Next

            ' The title is merged across only the per-sheet category columns, because the
            ' workbook-names column is added after this. If nothing was listed, the title is
            ' merged over a single cell.
            Dim tableHeaderMergedRange = tableOfContentsSheet.Range(startCell, tableOfContentsSheet.Cells(START_COLUMN, Math.Max(columnNameColumnNumber.Count, 1)))
            tableHeaderMergedRange.Merge()
            tableHeaderMergedRange.HorizontalAlignment = XlHAlign.xlHAlignCenter

            ' Adding the workbook-level named ranges as a seperate item in the table of contents
            If tableOfContentsSelectionForm.NamedRangeCheckBox.Checked Then
                ' Columns are numbered 1 to Count without gaps, so starting at Count + 3 leaves
                ' two empty columns before this list.
                Dim workbookNamedRangeColumn As Integer = columnNameColumnNumber.Count + 3
                For Each nameRange As Name In Globals.ThisAddIn.Application.Names
                    If Not nameRange.Name.EndsWith(Constants.PRINT_AREA_NAMED_RANGE_IDENTIFIER) Then
                        ' Names whose parent is a worksheet were already listed per sheet, so only
                        ' workbook-scoped names are kept.
                        If Not TypeOf nameRange.Parent Is Worksheet Then
                            ' The key is new in the dictionary, so the list starts at row 3.
                            Dim rowNumber As Integer = UpdateAndGetRow("Workbook named ranges", columnNameRowNumber, 3)
                            Dim column As Integer = UpdateAndGetColumn("Workbook named ranges", columnNameColumnNumber, tableOfContentsSheet, workbookNamedRangeColumn)
                            Dim referenceCell As Range = tableOfContentsSheet.Cells(rowNumber, column)
                            referenceCell.Value = nameRange.Name
                            tableOfContentsSheet.Hyperlinks.Add(referenceCell, "", nameRange.RefersTo)
                        End If
                    End If
                Next
            End If

            ' Only columns that received a header are fitted and left-aligned.
            For Each columnNumber As Integer In columnNameColumnNumber.Values
                Dim column As Range = CType(tableOfContentsSheet.Cells(HEADER_ROW, columnNumber), Range).EntireColumn
                column.AutoFit()
                column.HorizontalAlignment = XlHAlign.xlHAlignLeft
            Next

        Finally
            ToggleApplicationSilentMode(False)
        End Try
    End Sub

    ''' <summary>
    ''' Shapes whose text frame cannot be read, such as pictures, fall back to their shape name.
    ''' </summary>
    Private Function GetShapeContent(shape As Shape) As String
        Try
            Return shape.TextFrame.Characters.Text
        Catch ex As Exception
            Return shape.Name
        End Try
    End Function

    ''' <summary>
    ''' A new header gets the column after the highest one in use, but never less than startColumn.
    ''' Example: with Sheet Number=1, the sheet-name header at 2 and Sheet Status=3, the next new
    ''' header gets 4. The header is written and formatted only on first use.
    ''' </summary>
    Private Function UpdateAndGetColumn(columnName As String, columnNameNumber As Dictionary(Of String, Integer), tableOfContentsSheet As Worksheet, startColumn As Integer) As Integer
        Dim columnNumber As Integer

        If Not columnNameNumber.TryGetValue(columnName, columnNumber) Then
            columnNumber = startColumn

            For Each column As Integer In columnNameNumber.Values
                columnNumber = Math.Max(columnNumber, column + 1)
            Next

            columnNameNumber(columnName) = columnNumber

            Dim summaryColumnHeader As Range = tableOfContentsSheet.Cells(HEADER_ROW, columnNumber)
            summaryColumnHeader.Value = columnName
            FormatTableHeader(summaryColumnHeader)
        End If

        Return columnNumber
    End Function

    ''' <summary>
    ''' The first call per key in a worksheet returns startRow, and later calls return one more than
    ''' the last row. The dictionary is cleared per worksheet, so each category restarts at that
    ''' worksheet's lastRow.
    ''' </summary>
    Private Function UpdateAndGetRow(columnName As String, columnNameRowNumber As Dictionary(Of String, Integer), startRow As Integer) As Integer
        Dim rowNumber As Integer

        If columnNameRowNumber.TryGetValue(columnName, rowNumber) Then
            rowNumber = rowNumber + 1
        Else
            rowNumber = startRow
        End If

        columnNameRowNumber(columnName) = rowNumber

        Return rowNumber
    End Function

    Private Function GetSheetStatus(worksheet As Worksheet) As String
        ' Any state other than fully visible, including very hidden, is reported as Hidden.
        Return IIf(worksheet.Visible = XlSheetVisibility.xlSheetVisible, "Visible", "Hidden")
    End Function

    Private Function GetOrCreateTableOfContentsSheet(workbook As Workbook) As Worksheet
        Dim sheets As Excel.Sheets = workbook.Sheets
        Dim activeSheet = CType(workbook.ActiveSheet, Worksheet)

        ' A new sheet is placed after the active sheet and returned without clearing, since it is
        ' empty.
        If Not SheetExists(TABLE_OF_CONTENTS_SHEET_NAME, sheets) Then
            Dim summarySheet As Worksheet = sheets.Add(After:=activeSheet)
            summarySheet.Name = TABLE_OF_CONTENTS_SHEET_NAME
            Return summarySheet
        End If

        Dim tableOfContentsSheet = CType(sheets.Item(TABLE_OF_CONTENTS_SHEET_NAME), Worksheet)

        ' Delete any existing content within the tableOfContents sheet if it exists
        tableOfContentsSheet.Cells.Clear()
        ' Activating an existing sheet brings it into view, as adding a new sheet does.
        tableOfContentsSheet.Activate()

        Return tableOfContentsSheet
    End Function

    ''' <summary>
    ''' Maps a shape type to the form checkbox that controls whether that shape is listed. The
    ''' checkbox text also serves as the category header.
    ''' </summary>
    Private Function GetCheckBox(shape As Shape, tableOfContentsSelectionForm As TableOfContentsSelectionForm) As Windows.Forms.CheckBox
        Select Case shape.Type
            Case MsoShapeType.msoComment
                Return tableOfContentsSelectionForm.CommentCheckBox
            Case MsoShapeType.msoPicture
                Return tableOfContentsSelectionForm.PictureCheckBox
            Case MsoShapeType.msoTextBox
                Return tableOfContentsSelectionForm.TextBoxCheckBox
            Case MsoShapeType.msoTable
                Return tableOfContentsSelectionForm.TableCheckBox
            Case MsoShapeType.msoInk
                Return tableOfContentsSelectionForm.LinkCheckBox
            Case Else
                Return Nothing
        End Select
    End Function
End Module
