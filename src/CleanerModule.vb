' Runs workbook clean-up operations from the ribbon, either one option from a menu button or
' several chosen in a dialog. Both entry points build a set of selected options and pass it to the
' workbook-level PerformClean. That method warns about risky or unmet choices, breaks external
' links, applies the sheet-level PerformClean to each matching sheet, and then deletes named
' ranges. Calculation is switched to manual during the run and restored afterwards. The menu
' buttons carry their option in Tag, and the single-option path reads it back from there.
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Office.Interop

Module CleanerModule

    Public Sub PerformSingleCleanOption(cleanerOptionButton As Microsoft.Office.Tools.Ribbon.RibbonButton)
        ' The Tag is set in CreateCleanerOptionButton, so every generated menu button carries its
        ' CleanOption.
        Dim cleanerOption As CleanOption = CType(cleanerOptionButton.Tag, CleanOption)
        Dim selectedOptions As New SelectedCleanOptions From {{cleanerOption, True}}
        PerformClean(Globals.ThisAddIn.Application.ActiveWorkbook, SettingsModule.MainSettings.CleanerSettings.TargetSheet, selectedOptions)
    End Sub

    Public Sub PerformMultipleCleanOptions()
        Using optionsForm As New CleanerForm(SettingsModule.MainSettings.CleanerSettings)
            If (optionsForm.ShowDialog() = DialogResult.OK) Then
                PerformClean(GetWorkingWorkbook(optionsForm), GetTargetSheet(optionsForm), optionsForm.SelectedCleanOptions)
            End If
        End Using
    End Sub

    Private Sub PerformClean(workbook As Excel.Workbook, target As TargetSheet, selectedOptions As SelectedCleanOptions)
        ' The user's calculation mode is saved so the Finally block can put it back.
        Dim calculation As Excel.XlCalculation = Globals.ThisAddIn.Application.Calculation
        Try
            ' The Finally block also runs on the early Return below, so the user's calculation mode
            ' and silent mode are switched back even when the user cancels.
            Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationManual
            Utils.ToggleApplicationSilentMode(True)
            ' Deleting names or hidden rows and columns can break formulas that still refer to
            ' them, so the user is asked to confirm unless formulas are being hardcoded.
            If Not selectedOptions(CleanOption.HARDCODE_WORKBOOK) AndAlso (selectedOptions(CleanOption.DELETE_NAMED_RANGES) OrElse selectedOptions(CleanOption.DELETE_HIDDEN_ROWS_AND_COLUMNS)) Then
                If MessageBox.Show(String.Format("Data may be corrupted if ""{0}"" option isn't selected.{1}{2}Would you like to continue?", CleanOption.HARDCODE_WORKBOOK.Label, vbCrLf, vbCrLf), Constants.WARNING_TITLE, MessageBoxButtons.YesNo) <> DialogResult.Yes Then
                    Return
                End If
            End If
            ' This is only a warning: the run continues, and sheets without a print area are
            ' skipped by the sheet-level check.
            If IsPrintAreaRequired(workbook, target, selectedOptions) Then
                MessageBox.Show("Some options require print area to be defined, they will be skipped", Constants.WARNING_TITLE)
            End If
            ' The run continues without the font, because the sheet-level method also checks for a
            ' null font.
            If selectedOptions(CleanOption.DEFAULT_WORKBOOK_FONT) AndAlso SettingsModule.MainSettings.CleanerSettings.Font Is Nothing Then
                MessageBox.Show("Default font is not selected", Constants.WARNING_TITLE)
            End If
            If selectedOptions(CleanOption.BREAK_ALL_EXTERNAL_LINKS) Then BreakAllExternalLinks(workbook)
            For Each sheet As Excel.Worksheet In workbook.Worksheets
                If IsWorkingSheet(sheet, target) Then PerformClean(sheet, selectedOptions)
            Next
            ' Names are deleted only after every sheet is processed, so formulas are hardcoded
            ' before the names they use disappear.
            If selectedOptions(CleanOption.DELETE_NAMED_RANGES) Then DeleteNamedRanges(workbook)
            MessageBox.Show("Operation succeeded!", Constants.SUCCESS_TITLE)
        Finally
            Globals.ThisAddIn.Application.Calculation = calculation
            Utils.ToggleApplicationSilentMode(False)
        End Try
    End Sub

    ''' <summary>
    ''' Font colours are set by HasFormula before ReplaceFormulasWithValue runs, so former formula
    ''' cells keep their formula colour after hardcoding.
    ''' </summary>
    Private Sub PerformClean(sheet As Excel.Worksheet, selectedOptions As SelectedCleanOptions)
        If selectedOptions(CleanOption.CLEAN_CELLS_OUTSIDE_PRINT_AREA) AndAlso SheetContainsPrintArea(sheet) Then CleanCellsOutsidePrintArea(sheet)
        If selectedOptions(CleanOption.DEFAULT_WORKBOOK_FONT) AndAlso SettingsModule.MainSettings.CleanerSettings.Font IsNot Nothing Then SetDefaultWorkbookFont(sheet)
        If selectedOptions(CleanOption.FONT_COLOR_BY_CELL_TYPE) Then SetFontColorByCellType(sheet)
        If selectedOptions(CleanOption.HARDCODE_WORKBOOK) Then ReplaceFormulasWithValue(sheet)
        If selectedOptions(CleanOption.DELETE_HIDDEN_ROWS_AND_COLUMNS) Then DeleteHiddenRowsAndColumns(sheet)
        If selectedOptions(CleanOption.DELETE_ALL_COMMENTS) Then DeleteAllComments(sheet)
    End Sub

    Private Function GetTargetSheet(optionsForm As CleanerForm) As TargetSheet
        ' IIf returns Object, so the result is cast back to TargetSheet.
        Return CType(IIf(optionsForm.ActiveSheetRadioButton.Checked, TargetSheet.ACTIVE_SHEET, TargetSheet.ALL_SHEETS), TargetSheet)
    End Function

    ''' <summary>
    ''' Returns True when the print-area option is selected and at least one targeted sheet has no
    ''' print area. With ALL_SHEETS this loops over every worksheet in the workbook.
    ''' </summary>
    Private Function IsPrintAreaRequired(workbook As Excel.Workbook, target As TargetSheet, selectedOptions As SelectedCleanOptions) As Boolean
        If Not selectedOptions(CleanOption.CLEAN_CELLS_OUTSIDE_PRINT_AREA) Then
            Return False
        ElseIf target = TargetSheet.ALL_SHEETS Then
            For Each sheet As Excel.Worksheet In workbook.Worksheets
                If Not SheetContainsPrintArea(sheet) Then Return True
            Next
            Return False
        Else
            Return Not SheetContainsPrintArea(Globals.ThisAddIn.Application.ActiveSheet)
        End If
    End Function

    Public Function SheetContainsPrintArea(sheet As Excel.Worksheet) As Boolean
        ' Len treats both an empty string and Nothing as length 0.
        Return Len(sheet.PageSetup.PrintArea) > 0
    End Function

    Private Function IsWorkingSheet(sheet As Excel.Worksheet, target As TargetSheet)
        ' Only sheets that are fully visible qualify. With ACTIVE_SHEET, a sheet is kept only when
        ' it is its own workbook's active sheet.
        Return sheet.Visible = Excel.XlSheetVisibility.xlSheetVisible AndAlso (target = TargetSheet.ALL_SHEETS OrElse sheet Is sheet.Parent.ActiveSheet)
    End Function

    ''' <summary>
    ''' The copy option saves a copy and opens it, so the cleaning changes the copy and leaves the
    ''' original unchanged. If neither radio button is checked, an exception is thrown before any
    ''' cleaning starts.
    ''' </summary>
    Private Function GetWorkingWorkbook(optionsForm As CleanerForm) As Excel.Workbook
        Dim originalWorkbook As Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        If optionsForm.CurrentWorkbookRadioButton.Checked Then Return originalWorkbook
        If optionsForm.CreateNewWorkbookRadioButton.Checked Then
            Dim workbookFilePath As String = GetWorkbookFilePath(originalWorkbook)
            originalWorkbook.SaveCopyAs(workbookFilePath)
            Return Globals.ThisAddIn.Application.Workbooks.Open(workbookFilePath)
        End If
        Throw New Exception("No workbook is selected!")
    End Function

    ''' <summary>
    ''' An unsaved workbook has no folder of its own, so the user chooses one. Cancelling throws,
    ''' and the exception leaves PerformMultipleCleanOptions before PerformClean is called.
    ''' </summary>
    Private Function GetWorkbookFilePath(workbook As Excel.Workbook) As String
        Dim workbookDirectory As String
        If Not Utils.IsWorkbookSaved(workbook) Then
            Dim folderBrowserDialog As New FolderBrowserDialog()
            If folderBrowserDialog.ShowDialog() <> DialogResult.OK Then
                Throw New Exception("No workbook directory is selected!")
            Else
                workbookDirectory = folderBrowserDialog.SelectedPath
            End If
        Else
            workbookDirectory = workbook.Path
        End If
        Return String.Format("{0}/{1}", workbookDirectory, Utils.GetTimestampBasedWorkbookFileName(workbook))
    End Function

    Private Sub SetDefaultWorkbookFont(sheet As Excel.Worksheet)
        Globals.ThisAddIn.Application.StatusBar = String.Format("Setting default workbook font in sheet {0}", sheet.Name)
        ' Enumerating UsedRange yields one single-cell Range per cell.
        For Each range As Excel.Range In sheet.UsedRange
            Utils.SetFont(range, SettingsModule.MainSettings.CleanerSettings.Font, Color.Black)
        Next
        ' Setting StatusBar to False hands the status bar back to Excel.
        Globals.ThisAddIn.Application.StatusBar = False
    End Sub

    Private Sub SetFontColorByCellType(sheet As Excel.Worksheet)
        Globals.ThisAddIn.Application.StatusBar = String.Format("Setting font color by type in sheet {0}", sheet.Name)
        For Each range As Excel.Range In sheet.UsedRange
            If range.HasFormula Then
                ' A "!" is taken to mean a reference to another sheet or workbook. For example,
                ' "=A1+B1" gets FormulaCellColor and "=Sheet2!A1" gets ExternalFormulaCellColor.
                If range.Formula.ToString.IndexOf("!") = -1 Then
                    range.Font.Color = SettingsModule.MainSettings.CleanerSettings.FormulaCellColor
                Else
                    range.Font.Color = SettingsModule.MainSettings.CleanerSettings.ExternalFormulaCellColor
                End If
            Else
                range.Font.Color = SettingsModule.MainSettings.CleanerSettings.RegularCellColor
            End If
        Next
        Globals.ThisAddIn.Application.StatusBar = False
    End Sub

    Private Sub DeleteAllComments(sheet As Excel.Worksheet)
        For Each comment As Excel.Comment In sheet.Comments
            comment.Delete()
        Next
    End Sub

    Private Sub CleanCellsOutsidePrintArea(sheet As Excel.Worksheet)
        Globals.ThisAddIn.Application.StatusBar = String.Format("Deleting non-printed data from sheet {0}", sheet.Name)
        ' The print area is stored as an address string and is turned back into a Range here.
        Dim printArea As Excel.Range = sheet.Range(sheet.PageSetup.PrintArea)
        For Each range As Excel.Range In sheet.UsedRange
            ' Intersect returns Nothing when there is no overlap. Clear removes both contents and
            ' formatting.
            If Globals.ThisAddIn.Application.Intersect(range, printArea) Is Nothing Then range.Clear()
        Next
        Globals.ThisAddIn.Application.StatusBar = False
    End Sub

    Private Sub DeleteHiddenRowsAndColumns(sheet As Excel.Worksheet)
        Globals.ThisAddIn.Application.StatusBar = String.Format("Deleting grouped or hidden rows/columns from sheet {0}", sheet.Name)
        ' Columns are walked from last to first, so a deletion never shifts a column that has not
        ' yet been checked. UsedRange is read again on each pass.
        For columnIndex As Integer = sheet.UsedRange.Columns.Count To 1 Step -1
            Dim column As Excel.Range = sheet.UsedRange.Columns(columnIndex)
            If column.Hidden Then column.EntireColumn.Delete()
        Next
        For rowIndex As Integer = sheet.UsedRange.Rows.Count To 1 Step -1
            Dim row As Excel.Range = sheet.UsedRange.Rows(rowIndex)
            If row.Hidden Then row.EntireRow.Delete()
        Next
        Globals.ThisAddIn.Application.StatusBar = False
    End Sub

    Private Sub DeleteNamedRanges(workbook As Excel.Workbook)
        For Each name As Excel.Name In workbook.Names
            ' Names ending with the print-area identifier are kept, so sheet print areas survive
            ' this step.
            If Not name.Name.EndsWith(Constants.PRINT_AREA_NAMED_RANGE_IDENTIFIER) Then name.Delete()
        Next
    End Sub

    Private Sub ReplaceFormulasWithValue(sheet As Excel.Worksheet)
        Globals.ThisAddIn.Application.StatusBar = String.Format("Replacing formulas with values in sheet {0}", sheet.Name)
        For Each range As Excel.Range In sheet.UsedRange
            If range.HasFormula Then
                ' Writing the value back onto the cell replaces the formula with its current
                ' result.
                range.Value = range.Value
            End If
        Next
        Globals.ThisAddIn.Application.StatusBar = False
    End Sub

    Private Sub BreakAllExternalLinks(workbook As Excel.Workbook)
        ' LinkSources returns nothing when the workbook has no Excel links, which the null check
        ' handles.
        Dim linksArray As Array = CType(workbook.LinkSources(Excel.XlLinkType.xlLinkTypeExcelLinks), Array)
        If linksArray IsNot Nothing Then
            For Each link As String In linksArray
                workbook.BreakLink(link, Excel.XlLinkType.xlLinkTypeExcelLinks)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Buttons are inserted from index 0 in GetItems order, so they appear ahead of any items
    ''' already in the menu.
    ''' </summary>
    Public Sub PopulateCleanerMenuWithOptions()
        Dim menuItems As IList(Of Microsoft.Office.Tools.Ribbon.RibbonControl) = Globals.Ribbons.DalmeVexRibbon.CleanerMenu.Items
        Dim index As Integer = 0
        For Each cleanerOption As CleanOption In CleanOption.GetItems()
            menuItems.Insert(index, CreateCleanerOptionButton(cleanerOption))
            index += 1
        Next
    End Sub

    Private Function CreateCleanerOptionButton(cleanerOption As CleanOption) As Microsoft.Office.Tools.Ribbon.RibbonButton
        ' All option buttons share one click handler and are told apart by their Tag.
        Dim menuButton As Microsoft.Office.Tools.Ribbon.RibbonButton = Utils.CreateMenuButton(cleanerOption.Label, AddressOf Globals.Ribbons.DalmeVexRibbon.CleanerOptionButton_Click)
        menuButton.Image = cleanerOption.Image
        menuButton.Tag = cleanerOption
        Return menuButton
    End Function

End Module
