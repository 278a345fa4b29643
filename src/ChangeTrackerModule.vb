' Logs single-cell edits in the active workbook to a "Change Tracker" sheet, with one row per edit
' holding the sheet, the address, the old and new values, the date and the time. Turning tracking
' on hooks two application events. The selection-change handler captures a cell's value before it
' is edited and arms trackChange. The sheet-change handler compares the new value with the
' captured one and appends a row. Because both handlers share previousValue and trackChange, an
' edit is logged only if a selection recorded the cell first.
Imports Excel = Microsoft.Office.Interop.Excel

Module ChangeTrackerModule
    Private Const SHEET_NAME_COLUMN As Integer = 1
    Private Const RANGE_COLUMN As Integer = 2
    Private Const OLD_VALUE_COLUMN As Integer = 3
    Private Const NEW_VALUE_COLUMN As Integer = 4
    Private Const DATE_COLUMN As Integer = 5
    Private Const TIME_COLUMN As Integer = 6
    Private Const CHANGE_TRACKER_SHEET_NAME As String = "Change Tracker"
    Private previousValue As Object
    ''' <summary>
    ''' Mirrors whether the handlers are hooked, and ChangeTracker flips it on each call.
    ''' </summary>
    Private changeTrackerEnabled As Boolean
    ''' <summary>
    ''' Set by SelectionChange and cleared once a row is logged.
    ''' </summary>
    Private trackChange As Boolean
    Public Sub ChangeTracker()
        EnableOrDisableChangeTracker(Not changeTrackerEnabled)
    End Sub
    Public Sub EnableOrDisableChangeTracker(enable As Boolean)
        Dim application = Globals.ThisAddIn.Application
        ' Unhooking first keeps each handler hooked at most once.
        RemoveHandler application.SheetSelectionChange, AddressOf SelectionChange
        RemoveHandler application.SheetChange, AddressOf SheetChange
        If enable Then
            AddHandler application.SheetSelectionChange, AddressOf SelectionChange
            AddHandler application.SheetChange, AddressOf SheetChange
        End If
        changeTrackerEnabled = enable
        ' The ribbon button image shows the current state.
        Globals.Ribbons.DalmeVexRibbon.ChangeTrackerButton.Image = IIf(enable, My.Resources.Change_Tracker_On, My.Resources.Change_Tracker_Off)
    End Sub
    Private Sub SelectionChange(ByVal sh As Object, ByVal target As Excel.Range)
        ' Selections of more than one cell, and selections on the tracker sheet, disarm logging,
        ' so pasting over a range is not recorded.
        trackChange = Not IsChangeTrackerSheet(target.Worksheet) AndAlso target.Cells.CountLarge = 1
        If trackChange Then
            previousValue = target.Value
        End If
    End Sub
    Private Function IsChangeTrackerSheet(worksheet As Excel.Worksheet) As Boolean
        Dim activeWorkbook = Globals.ThisAddIn.Application.ActiveWorkbook
        If Utils.SheetExists(CHANGE_TRACKER_SHEET_NAME, activeWorkbook.Sheets) Then
            Dim wsChangeTracker = CType(activeWorkbook.Sheets(CHANGE_TRACKER_SHEET_NAME), Excel.Worksheet)
            ' Compared by object reference with the tracker sheet of the active workbook, not by
            ' name.
            Return Object.ReferenceEquals(worksheet, wsChangeTracker)
        End If
        Return False
    End Function
    Private Sub SheetChange(ByVal sh As Object, ByVal target As Excel.Range)
        ' Edits that leave the value unchanged are not logged. Compared as text, so a number
        ' replaced by a word is a change rather than a failed conversion.
        If trackChange AndAlso CStr(target.Value) <> CStr(previousValue) Then
            ' Cleared before writing, so the writes below raise SheetChange without being logged
            ' themselves. A second edit of the same cell is logged only after that cell is
            ' selected again.
            trackChange = False
            EnsureChangeTrackerSheetCreated()
            Dim wsChangeTracker = CType(Globals.ThisAddIn.Application.ActiveWorkbook.Sheets(CHANGE_TRACKER_SHEET_NAME), Excel.Worksheet)
            ' The header row already exists at this point, so new entries land below it.
            Dim row As Integer = Utils.GetLastRow(wsChangeTracker) + 1
            Dim now = DateTime.Now

            ' For example, changing B3 on Sheet1 from 5 to 7 writes "Sheet1:", "B3" (a relative
            ' address with no dollar signs), 5 and 7, then the short date and time.
            Utils.FormatTableBody(wsChangeTracker.Cells(row, SHEET_NAME_COLUMN), $"{target.Worksheet.Name}:")
            Utils.FormatTableBody(wsChangeTracker.Cells(row, RANGE_COLUMN), target.Address(False, False))
            Utils.FormatTableBody(wsChangeTracker.Cells(row, OLD_VALUE_COLUMN), previousValue)
            Utils.FormatTableBody(wsChangeTracker.Cells(row, NEW_VALUE_COLUMN), target.Value)
            Utils.FormatTableBody(wsChangeTracker.Cells(row, DATE_COLUMN), now.ToShortDateString())
            Utils.FormatTableBody(wsChangeTracker.Cells(row, TIME_COLUMN), now.ToShortTimeString())
        End If
    End Sub

    ''' <summary>
    ''' Creates the sheet when it is absent, then rewrites the header row on every call, so each
    ''' logged change reformats row 1.
    ''' </summary>
    Private Sub EnsureChangeTrackerSheetCreated()
        Dim activeWorkbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim wsChangeTracker As Excel.Worksheet
        If Not Utils.SheetExists(CHANGE_TRACKER_SHEET_NAME, activeWorkbook.Sheets) Then

            Dim wsActive = CType(Globals.ThisAddIn.Application.ActiveSheet, Excel.Worksheet)

            ' Adding a sheet makes it the active sheet, so the gridline setting below applies to
            ' the new sheet before the earlier sheet is reactivated.
            wsChangeTracker = CType(activeWorkbook.Sheets.Add(), Excel.Worksheet)
            wsChangeTracker.Name = CHANGE_TRACKER_SHEET_NAME

            ' Disable gridlines
            Globals.ThisAddIn.Application.ActiveWindow.DisplayGridlines = False

            ' Return to the sheet that was activated before creating new one.
            wsActive.Activate()
        Else
            wsChangeTracker = CType(activeWorkbook.Sheets(CHANGE_TRACKER_SHEET_NAME), Excel.Worksheet)
        End If

        ' Create change tracker columns
        Utils.FormatTableHeader(wsChangeTracker.Cells(1, SHEET_NAME_COLUMN), "Sheet Name")
        Utils.FormatTableHeader(wsChangeTracker.Cells(1, RANGE_COLUMN), "Range")
        Utils.FormatTableHeader(wsChangeTracker.Cells(1, OLD_VALUE_COLUMN), "Old Value")
        Utils.FormatTableHeader(wsChangeTracker.Cells(1, NEW_VALUE_COLUMN), "New Value")
        Utils.FormatTableHeader(wsChangeTracker.Cells(1, DATE_COLUMN), "Date")
        Utils.FormatTableHeader(wsChangeTracker.Cells(1, TIME_COLUMN), "Time")
    End Sub
End Module
