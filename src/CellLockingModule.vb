Imports Microsoft.Office.Interop
''' <summary>
''' Locks or unlocks the current selection on the active sheet, lifting sheet protection for the
''' change and then reapplying it with the same Allow* options. The first time a sheet is locked,
''' every cell on it is unlocked, so that after protection only the ranges the user locked stay
''' locked. The sheets already reset this way are cached per workbook and stored as names in one
''' column of a very hidden sheet inside that workbook, so the reset is not repeated after the
''' workbook is reopened. Passwords typed while unprotecting are cached per worksheet in memory and
''' reused when protecting again.
''' </summary>
Module CellLockingModule

  ''' <summary>
  ''' Name of the very hidden bookkeeping sheet, which holds one sheet name per row in column
  ''' SHEET_NAME_COLUMN.
  ''' </summary>
  Private Const SHEETS_WITHOUT_DEFAULT_CELL_LOCK_SHEET_NAME _
    As String = "cf7ad9adc8054166a332862256aac94"

  Private Const SHEET_NAME_COLUMN As Integer = 1

  ''' <summary>
  ''' Lives only in memory and is keyed by worksheet object; a sheet gets an entry only after a
  ''' typed password unprotects it, and other sheets are protected and unprotected with Nothing as
  ''' the password.
  ''' </summary>
  Private Property SheetPassword As Dictionary(Of Excel.Worksheet, String) _
    = New Dictionary(Of Excel.Worksheet, String)

  ''' <summary>
  ''' Per-workbook cache of sheets whose cells were already reset, filled lazily from the hidden
  ''' sheet by LoadSheetsWithoutDefaultCellLock.
  ''' </summary>
  Private Property SheetsWithoutDefaultCellLock As _
    Dictionary(Of Excel.Workbook, HashSet(Of Excel.Worksheet)) _
    = New Dictionary(Of Excel.Workbook, HashSet(Of Excel.Worksheet))

  Public Sub LockCells()
    LockUnlockCells(True)
  End Sub

  Public Sub UnlockCells()
    LockUnlockCells(False)
  End Sub

  Private Sub LockUnlockCells(ByVal [lock] As Boolean)
    Dim sheet As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
    Dim workbook As Excel.Workbook = sheet.Parent
    Dim range As Excel.Range = Globals.ThisAddIn.Application.Selection
    Dim isSheetProtected As Boolean = sheet.ProtectContents
    ' Read before unprotecting so its Allow* flags can be passed back to Protect in the Finally
    ' block.
    Dim protection As Excel.Protection = sheet.Protection
    If (isSheetProtected)
      ' Called outside the Try, so if the user cancels the password prompt the exception leaves
      ' before anything changes and the Finally block does not run.
      UnprotectSheet(sheet)
    End If

    Try
      LoadSheetsWithoutDefaultCellLock(workbook)
      ' Excel cells start out locked, so the first lock clears Locked on the whole sheet. Example:
      ' on a fresh sheet, locking A1:B2 unlocks every cell, locks A1:B2 and protects the sheet; a
      ' later lock of C3 skips the reset, so A1:B2 stays locked.
      If ([lock] AndAlso Not SheetsWithoutDefaultCellLock(workbook).Contains(sheet))
        sheet.Cells.Locked = False
        SaveSheetWithoutDefaultCellLock(workbook, sheet)
      End If

      range.Locked = [lock]
    Finally
      ' Protection is put back if it was on, and is turned on by any lock; unlocking an
      ' unprotected sheet leaves it unprotected. This also runs when the Try block throws.
      If isSheetProtected Or [lock]
        sheet.Protect(GetSheetPassword(sheet), True, True, True, Reflection.Missing.Value, protection.AllowFormattingCells,
                  protection.AllowFormattingColumns, protection.AllowFormattingRows, protection.AllowInsertingColumns,
                  protection.AllowInsertingRows, protection.AllowInsertingHyperlinks, protection.AllowDeletingColumns,
                  protection.AllowDeletingRows, protection.AllowSorting, protection.AllowFiltering, protection.AllowUsingPivotTables)
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Tries the cached password first and prompts on failure; if the typed password is also wrong,
  ''' Unprotect throws from the Catch and nothing is cached.
  ''' </summary>
  Private Sub UnprotectSheet(ByVal sheet As Excel.Worksheet)
    Try
      sheet.Unprotect(GetSheetPassword(sheet))
    Catch err As Exception
      Dim inputForm As InputForm = New InputForm("Password", "Password", True)
      If inputForm.ShowDialog() = DialogResult.OK
        sheet.Unprotect(inputForm.Input)
        SheetPassword(sheet) = inputForm.InputTextBox.Text
      Else
        Throw err
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Returns Nothing when no password has been cached for the sheet.
  ''' </summary>
  Private Function GetSheetPassword(ByVal sheet As Excel.Worksheet) As String
    Dim password As String = Nothing
    SheetPassword.TryGetValue(sheet, password)
    Return password
  End Function

  ''' <summary>
  ''' Adds the sheet to the cached set and then rewrites the whole list to the hidden sheet.
  ''' </summary>
  Private Sub SaveSheetWithoutDefaultCellLock(ByVal workbook As Excel.Workbook, ByVal sheet As Excel.Worksheet)
    LoadSheetsWithoutDefaultCellLock(workbook)
    SheetsWithoutDefaultCellLock(workbook).Add(sheet)
    PersistSheetsWithoutDefaultCellLock(workbook, SheetsWithoutDefaultCellLock(workbook))
  End Sub

  ''' <summary>
  ''' Reads the hidden sheet only when the workbook has no cache entry yet, so later calls reuse the
  ''' cached set.
  ''' </summary>
  Private Sub LoadSheetsWithoutDefaultCellLock(ByVal workbook As Excel.Workbook, Optional ByVal force As Boolean = False)
    If force OrElse SheetsWithoutDefaultCellLock Is Nothing OrElse
      Not SheetsWithoutDefaultCellLock.ContainsKey(workbook)
      SheetsWithoutDefaultCellLock(workbook) = GetSheetsWithoutDefaultCellLock(workbook)
    End If
  End Sub

  ''' <summary>
  ''' Scans rows 1 through GetLastRow of the name column. Empty cells are skipped, and if the hidden
  ''' sheet is absent the result is an empty set.
  ''' </summary>
  Private Function GetSheetsWithoutDefaultCellLock(ByVal workbook As Excel.Workbook) As HashSet(Of Excel.Worksheet)
    Dim sheetsWithoutDefaultCellLock As HashSet(Of Excel.Worksheet) = New HashSet(Of Excel.Worksheet)
    If (SheetExists(SHEETS_WITHOUT_DEFAULT_CELL_LOCK_SHEET_NAME, workbook.Sheets))
      Dim sheet As Excel.Worksheet = workbook.Sheets(SHEETS_WITHOUT_DEFAULT_CELL_LOCK_SHEET_NAME)
      Dim lastRow As Integer = GetLastRow(sheet)
      Dim range As Excel.Range = sheet.Range(sheet.Cells(1, SHEET_NAME_COLUMN), sheet.Cells(lastRow, SHEET_NAME_COLUMN))
      For Each sheetNameCell As Excel.Range In range
        ' A name whose sheet was renamed or deleted since is left out.
        If sheetNameCell.Value IsNot Nothing AndAlso SheetExists(sheetNameCell.Value, workbook.Sheets)
          sheetsWithoutDefaultCellLock.Add(workbook.Sheets(sheetNameCell.Value))
        End If
      Next
    End If

    Return sheetsWithoutDefaultCellLock
  End Function

  Private Sub PersistSheetsWithoutDefaultCellLock(ByVal workbook As Excel.Workbook, ByVal sheetsWithoutDefaultCellLock As HashSet(Of Excel.Worksheet))
    ' An empty set is stored by deleting the hidden sheet instead of keeping an empty list; silent
    ' mode is switched back off even if Delete throws.
    If (sheetsWithoutDefaultCellLock.Count = 0)
      If (SheetExists(SHEETS_WITHOUT_DEFAULT_CELL_LOCK_SHEET_NAME, workbook.Sheets))
        Dim sheet As Excel.Worksheet = workbook.Sheets(SHEETS_WITHOUT_DEFAULT_CELL_LOCK_SHEET_NAME)
        ToggleApplicationSilentMode(True)
        Try
          sheet.Delete()
        Finally
          ToggleApplicationSilentMode(False)
        End Try
      End If
    Else
      Dim sheet As Excel.Worksheet = GetOrCreateSheetsWithoutDefaultCellLockSheet(workbook)
      ' Clears the old list first, so names removed from the set do not stay below the rewritten
      ' rows.
      sheet.Cells.ClearContents()
      Dim row As Integer = 1
      For Each sheetWithoutDefaultCellLock As Excel.Worksheet In sheetsWithoutDefaultCellLock
        sheet.Cells(row, SHEET_NAME_COLUMN) = sheetWithoutDefaultCellLock.Name
        row += 1
      Next
    End If
  End Sub

  Private Function GetOrCreateSheetsWithoutDefaultCellLockSheet(ByVal workbook As Excel.Workbook) As Excel.Worksheet
    If Not SheetExists(SHEETS_WITHOUT_DEFAULT_CELL_LOCK_SHEET_NAME, workbook.Sheets)
      Return CreateSheetsWithoutDefaultCellLockSheet(workbook)
    End If

    Return workbook.Sheets(SHEETS_WITHOUT_DEFAULT_CELL_LOCK_SHEET_NAME)
  End Function

  Private Function CreateSheetsWithoutDefaultCellLockSheet(ByVal workbook As Excel.Workbook) As Excel.Worksheet
    Dim sheet As Excel.Worksheet = workbook.Sheets.Add()
    sheet.Name = SHEETS_WITHOUT_DEFAULT_CELL_LOCK_SHEET_NAME
    ' A very hidden sheet cannot be unhidden from Excel's interface, only from code.
    sheet.Visible = Excel.XlSheetVisibility.xlSheetVeryHidden
    Return sheet
  End Function

End Module
