Imports Microsoft.Office.Interop.Excel
Imports DalmeVex.Tests.SampleWorkbooks

<Collection("AddIn")>
Public Class AutoSaveTests
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    ''' <summary>Auto Save's timer, ticked here as the interval passing would tick it.</summary>
    Private Shared Function SaveTimer() As Timer
        ' The module's non-public shared Timer property is read by name through reflection, so
        ' renaming it breaks this helper.
        Dim autoSaveModule = GetType(DalmeVex.ThisAddIn).Assembly.GetType("DalmeVex.AutoSaveModule")
        Return CType(autoSaveModule.GetProperty("Timer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), Timer)
    End Function

    Private Shared Sub Tick(timer As Timer)
        ' OnTick is protected, so it is invoked through reflection to raise Tick at once instead
        ' of waiting the five-minute interval.
        GetType(Timer).GetMethod("OnTick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(timer, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub WhileOnTheActiveSavedWorkbookIsSavedEachIntervalAndANeverSavedOneIsLeft()
        Dim workbook = OpenSample(fixture.Excel)
        ' A first AutoSave call switches saving on; the second call further down switches it off
        ' again.
        DalmeVex.AutoSaveModule.AutoSave()
        Dim timer = SaveTimer()
        Assert.True(timer.Enabled)
        Assert.Equal(5 * 60 * 1000, timer.Interval)
        CType(workbook.Sheets("Sales"), Worksheet).Range("B2").Value = 42
        Tick(timer)
        ' The file is read back from disk with ClosedXML, which proves the tick saved the value 42
        ' rather than just keeping it in memory.
        Using saved As New ClosedXML.Excel.XLWorkbook(workbook.FullName)
            Assert.Equal(42.0, saved.Worksheet("Sales").Cell("B2").Value.GetNumber())
        End Using

        Dim unsaved = fixture.Excel.Workbooks.Add()
        Tick(timer)
        ' A workbook that has never been saved has an empty Path, and the tick leaves it that way.
        Assert.Equal("", unsaved.Path)

        DalmeVex.AutoSaveModule.AutoSave()
        Assert.False(timer.Enabled)
        unsaved.Close(False)
        workbook.Close(False)
    End Sub
End Class
