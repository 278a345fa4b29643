Imports Microsoft.Office.Interop.Excel
Imports DalmeVex.Tests.SampleWorkbooks

<Collection("AddIn")>
Public Class CellLockingTests
    ''' <summary>
    ''' Name of the very hidden sheet that LockCells keeps its list of locked sheets in; the test
    ''' finds that sheet by this name after each lock.
    ''' </summary>
    Private Const MEMORY_SHEET_NAME = "cf7ad9adc8054166a332862256aac94"
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    ''' <summary>
    ''' Writes to the cell and treats InvalidOperationException as the sign of a locked cell on a
    ''' protected sheet; any other exception propagates and fails the test. The write leaves "edit"
    ''' in the cell, so only cells whose later content doesn't matter are probed.
    ''' </summary>
    Private Shared Function Editable(sheet As Worksheet, address As String) As Boolean
        Try
            sheet.Range(address).Value = "edit"
            Return True
        Catch ex As InvalidOperationException
            Return False
        End Try
    End Function

    <Fact>
    Public Sub LockingLocksTheSelectionOnlyAndProtectsTheSheetRememberingItInAVeryHiddenSheet()
        Dim workbook = OpenSample(fixture.Excel)
        Dim sales As Worksheet = workbook.Sheets("Sales")
        ' LockCells acts on the selection, so B2:B3 becomes locked while every other cell, such as
        ' A1, stays editable on the protected sheet.
        sales.Range("B2:B3").Select()
        DalmeVex.CellLockingModule.LockCells()
        Assert.True(sales.ProtectContents)
        ' Locking must not leave the memory sheet active, even though it is created in the same
        ' call.
        Assert.Same(sales, fixture.Excel.ActiveSheet)
        Assert.False(Editable(sales, "B2"))
        Assert.True(Editable(sales, "A1"))
        ' A very hidden sheet cannot be unhidden from Excel's own interface, only from code, so
        ' the user does not see the list.
        Dim memory As Worksheet = workbook.Sheets(MEMORY_SHEET_NAME)
        Assert.Equal(XlSheetVisibility.xlSheetVeryHidden, memory.Visible)
        Assert.Equal("Sales", Shown(memory, "A1"))

        ' Reopened, the workbook remembers that Sales has had its cells unlocked once, so locking
        ' C2 keeps B2 locked.
        Dim path = workbook.FullName
        ' Saving and reopening shows that the list lives in the workbook file and not in add-in
        ' state held across calls.
        workbook.Save()
        workbook.Close(False)
        workbook = fixture.Excel.Workbooks.Open(path)
        sales = workbook.Sheets("Sales")
        sales.Range("C2").Select()
        DalmeVex.CellLockingModule.LockCells()
        Assert.False(Editable(sales, "B2"))
        Assert.False(Editable(sales, "C2"))
        ' A2 was never selected for locking, so it stays editable after the second lock; only C2
        ' and the earlier B2 are locked.
        Assert.True(Editable(sales, "A2"))

        ' A sheet renamed since is left out of the list, and locking goes on.
        sales.Name = "Sales 2024"
        workbook.Save()
        workbook.Close(False)
        workbook = fixture.Excel.Workbooks.Open(path)
        sales = workbook.Sheets("Sales 2024")
        ' Range.Select works only on the active sheet, and the renamed sheet is activated before
        ' its cell is selected.
        sales.Activate()
        sales.Range("A2").Select()
        DalmeVex.CellLockingModule.LockCells()
        ' A1 now holds the new name, so the stale "Sales" entry is gone from the list and the
        ' renamed sheet was recorded afresh.
        Assert.Equal("Sales 2024", Shown(workbook.Sheets(MEMORY_SHEET_NAME), "A1"))
        workbook.Close(False)
    End Sub

    <Fact>
    Public Sub UnlockingASheetProtectedWithAPasswordAsksForItAndProtectsTheSheetAgain()
        Dim workbook = OpenSample(fixture.Excel)
        Dim sales As Worksheet = workbook.Sheets("Sales")
        ' With a password set, UnlockCells has to ask for it, so an InputForm answer is queued
        ' that types it and clicks OK.
        sales.Protect("secret")
        sales.Range("B2").Select()
        Using dialogs As New Dialogs
            dialogs.Answer(Of DalmeVex.InputForm)(
                Sub(form)
                    form.InputTextBox.Text = "secret"
                    form.OkButton.PerformClick()
                End Sub)
            DalmeVex.CellLockingModule.UnlockCells()
            ' The password form is the only dialog shown; no message box appears when the password
            ' is right.
            Assert.Equal({"InputForm"}, dialogs.Seen)
        End Using
        ' After unlocking, the sheet is protected again, with only the selected B2 left unlocked.
        Assert.True(sales.ProtectContents)
        Assert.True(Editable(sales, "B2"))
        Assert.False(Editable(sales, "B3"))
        ' The wrong password failing while "secret" works shows that protection was put back with
        ' the user's own password.
        Assert.Throws(Of ArgumentException)(Sub() sales.Unprotect("wrong"))
        sales.Unprotect("secret")
        Assert.False(sales.ProtectContents)
        workbook.Close(False)
    End Sub
End Class
