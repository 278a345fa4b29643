Imports Microsoft.Office.Interop.Excel
Imports DalmeVex.Tests.SampleWorkbooks

<Collection("AddIn")>
Public Class ChangeTrackerTests
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    <Fact>
    Public Sub WhileOnEachSingleCellEditIsLoggedWithItsOldAndNewValue()
        Dim workbook = OpenSample(fixture.Excel)
        Dim sales As Worksheet = workbook.Sheets("Sales")
        ' ChangeTracker toggles tracking; the call in Finally turns it off again even if an edit
        ' throws, so later edits in this test and in other tests are not logged.
        DalmeVex.ChangeTrackerModule.ChangeTracker()
        Try
            ' Each logged edit follows a fresh single-cell selection; the second write to B2
            ' without reselecting is not logged.
            sales.Range("B2").Select()
            sales.Range("B2").Value = 9
            ' Not logged: a second edit without selecting again, an unchanged value, a multi-cell edit.
            sales.Range("B2").Value = 10
            sales.Range("A2").Select()
            sales.Range("A2").Value = "Apple"
            sales.Range("B2:B3").Select()
            sales.Range("B2:B3").Value = 0
            ' A number replaced by text is logged.
            sales.Range("B3").Select()
            sales.Range("B3").Value = "n/a"
        Finally
            DalmeVex.ChangeTrackerModule.ChangeTracker()
        End Try
        Dim log As Worksheet = workbook.Sheets("Change Tracker")
        ' Logging writes to the Change Tracker sheet but leaves Sales active.
        Assert.Same(sales, fixture.Excel.ActiveSheet)
        ' Row 1 holds the six headers; data rows are compared on their first four columns only,
        ' because the time column changes between runs.
        Assert.Equal({"Sheet Name", "Range", "Old Value", "New Value", "Date", "Time"}, Enumerable.Range(1, 6).Select(Function(column) CStr(CType(log.Cells(1, column), Range).Text)))
        ' 1.5 is B2's value in the sample before the edit to 9; the sheet name is written with a
        ' trailing colon.
        Assert.Equal({"Sales:", "B2", "1.5", "9"}, Enumerable.Range(1, 4).Select(Function(column) CStr(CType(log.Cells(2, column), Range).Text)))
        ' The date column is compared with today's short date, so this check expects the test not
        ' to run across midnight.
        Assert.Equal(Date.Now.ToShortDateString(), Shown(log, "E2"))
        Assert.Equal({"Sales:", "B3", "0", "n/a"}, Enumerable.Range(1, 4).Select(Function(column) CStr(CType(log.Cells(3, column), Range).Text)))
        ' An empty A4 shows that exactly two edits were logged, the B2 change and the B3 change to
        ' text.
        Assert.Equal("", Shown(log, "A4"))

        ' Off again: edits are not logged.
        sales.Range("C2").Select()
        sales.Range("C2").Value = 7
        Assert.Equal("", Shown(log, "A4"))
        workbook.Close(False)
    End Sub
End Class
