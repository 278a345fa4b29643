Imports DalmeVex.Tests.SampleWorkbooks

<Collection("AddIn")>
Public Class SettingsTests
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    <Fact>
    Public Sub SettingsAreSavedAndAppliedAndHidingARibbonItemHidesIt()
        Dim ribbon = DalmeVex.Globals.Ribbons.DalmeVexRibbon
        Dim generalEnabled As Boolean = True
        Users.SignIn(DalmeVex.SubscriptionId.LIGHT)
        Using dialogs As New Dialogs
            ' Answer registers a handler that runs when the settings window appears. It must be
            ' registered before the click below shows that window.
            dialogs.Answer(Of DalmeVex.SettingsForm)(
                Sub(form)
                    form.WidthNumericUpDown.Value = 320
                    form.MileRadioButton.Checked = True
                    form.AllSheetsRadioButton.Checked = True
                    ' The row is found by its Tag being the button object itself, not by its
                    ' position. Cell 1 of that row is the hide flag set next.
                    Dim magicWandRow = form.FunctionalitiesDataGridView.Rows.Cast(Of DataGridViewRow)().Single(Function(row) row.Tag Is ribbon.MagicWandButton)
                    magicWandRow.Cells(1).Value = True
                    ' The button state is read inside the handler because the window is gone once
                    ' OK has been clicked.
                    generalEnabled = form.TableHeaderFontButton.Enabled
                    form.OKButton.PerformClick()
                End Sub)
            ribbon.SettingsButton.PerformClick()
        End Using
        Try
            Dim settings = DalmeVex.SettingsModule.MainSettings
            Assert.Equal(320, settings.MapSettings.ImageWidth)
            Assert.Equal(DalmeVex.DistanceUnit.MILE, settings.MapSettings.DistanceUnit)
            Assert.Equal(DalmeVex.TargetSheet.ALL_SHEETS, settings.CleanerSettings.TargetSheet)
            Assert.False(ribbon.MagicWandButton.Visible)
            ' General settings are for paid users only; this one is on LIGHT.
            Assert.False(generalEnabled)

            ' Saved to settings.json and read back at the next start.
            DalmeVex.SettingsModule.LoadSettings()
            ' LoadSettings reads the saved file back, so a matching width shows the value was
            ' persisted and not only held in memory.
            Assert.Equal(320, DalmeVex.SettingsModule.MainSettings.MapSettings.ImageWidth)
            ' Hidden functionalities are looked up by the button's Tag as a string.
            Assert.True(DalmeVex.SettingsModule.MainSettings.RibbonSettings.FunctionalityHidden(CStr(ribbon.MagicWandButton.Tag)))
        Finally
            ' The Finally block restores defaults, saves them and reapplies ribbon visibility even
            ' when an assertion fails. This keeps the hidden button from leaking into other tests,
            ' as the visibility check after it confirms.
            DalmeVex.SettingsModule.MainSettings = New DalmeVex.Settings()
            DalmeVex.SettingsModule.SaveSettings()
            DalmeVex.SettingsModule.ShowOrHideFunctionalities(DalmeVex.SettingsModule.MainSettings.RibbonSettings)
        End Try
        Assert.True(ribbon.MagicWandButton.Visible)
    End Sub

    <Fact>
    Public Sub CleanerSettingsOpensTheSettingsOnTheCleanerTab()
        Dim tab As String = Nothing
        Using dialogs As New Dialogs
            dialogs.Answer(Of DalmeVex.SettingsForm)(
                Sub(form)
                    ' The tab name is copied out before the window is closed, since the handler
                    ' has no other way to return a value.
                    tab = form.SettingsTabControl.SelectedTab.Name
                    form.Close()
                End Sub)
            DalmeVex.Globals.Ribbons.DalmeVexRibbon.CleanerSettingsButton.PerformClick()
        End Using
        Assert.Equal("CleanerTabPage", tab)
    End Sub
End Class
