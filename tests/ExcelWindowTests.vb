Imports Microsoft.Office.Interop.Excel

<Collection("AddIn")>
Public Class ExcelWindowTests
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    <Fact>
    Public Sub TheWindowShowsTheRibbonInStepWithTheAddInAndTheActiveSheetsValues()
        Dim magicWand = DalmeVex.Globals.Ribbons.DalmeVexRibbon.MagicWandButton
        ' The window is disposed at the end of the Using block, so it does not outlive this test.
        Using window As New ExcelWindow(fixture.Excel)
            window.ShowRibbons()
            Dim ribbon = CType(window.Controls("Ribbon"), ToolStrip)
            ' The cleaner menu is shown as a drop-down button whose ten items stand for the menu's
            ' options.
            Assert.Equal(10, CType(ribbon.Items("CleanerMenu"), ToolStripDropDownButton).DropDownItems.Count)

            ' Setting Visible on the ribbon's button shows up at once as the tool strip item's
            ' Available, with no refresh call.
            magicWand.Visible = False
            Assert.False(ribbon.Items("MagicWandButton").Available)
            magicWand.Visible = True
            Assert.True(ribbon.Items("MagicWandButton").Available)

            Dim sheet As Worksheet = fixture.Excel.ActiveSheet
            sheet.Range("C3").Value = "=2*21"
            ' RefreshView(True) reloads the grid from the sheet; rows and cells are zero-based, so
            ' Rows(2).Cells(2) is C3 and shows the computed 42.
            window.RefreshView(True)
            Assert.Equal("42", CType(window.Controls("Grid"), DataGridView).Rows(2).Cells(2).Value)
        End Using
    End Sub
End Class
