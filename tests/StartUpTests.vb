Imports Microsoft.Office.Interop.Excel

<Collection("AddIn")>
Public Class StartUpTests
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    <Fact>
    Public Sub StartUpFillsTheCleanerMenuLoadsSettingsRegistersUDFsAndWelcomesANewUser()
        ' No user is signed in when the fixture starts, so the only dialog seen during start-up is
        ' the welcome window.
        Assert.Equal({"WelcomeForm"}, fixture.StartDialogs)
        Dim cleanerLabels = DalmeVex.Globals.Ribbons.DalmeVexRibbon.CleanerMenu.Items.Select(Function(item) item.Label)
        Dim expected = DalmeVex.CleanOption.GetItems().Select(Function(cleanOption) cleanOption.Label).Concat({"Multiple Options", "Cleaner Settings"})
        ' The count of 10 is the clean option labels plus the two fixed entries, so GetItems must
        ' yield eight options.
        Assert.Equal(10, expected.Count())
        Assert.Equal(expected, cleanerLabels)
        Assert.NotNull(DalmeVex.SettingsModule.MainSettings)
        Assert.True(fixture.Excel.Functions.ContainsKey("AI"))
        Assert.True(fixture.Excel.Functions.ContainsKey("EXCH"))

        ' The change tracker is off: a single-cell edit is not logged.
        Dim sheet As Worksheet = fixture.Excel.ActiveSheet
        ' Selecting the single cell before editing matches the kind of edit the tracker logs. The
        ' Change Tracker sheet is absent afterwards, which shows the tracker is off.
        fixture.Excel.SelectRange(sheet.Range("B2"))
        sheet.Range("B2").Value = "edited"
        Assert.False(DalmeVex.Utils.SheetExists("Change Tracker", fixture.Excel.ActiveWorkbook.Sheets))
    End Sub
End Class
