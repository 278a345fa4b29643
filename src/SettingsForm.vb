' Loads the map, cleaner, general, ribbon-visibility and account settings into the form's
' controls, and keeps the user's edits in those controls. Colours live in each colour button's
' BackColor, fonts in SelectedFonts and hide flags in FunctionalityHidden, keyed by the ribbon
' control's Tag. The constructor must fill SelectedFonts for every font button before any font
' click runs. OK only sets DialogResult, so nothing here writes back to the Settings object.
Imports Microsoft.Office.Tools.Ribbon

Public Class SettingsForm

    ''' <summary>
    ''' Keyed by font button. The constructor adds all three font buttons, which the font click
    ''' handler relies on. A Nothing value means no font has been chosen.
    ''' </summary>
    Public ReadOnly SelectedFonts As Dictionary(Of Button, Font) = New Dictionary(Of Button, Font)
    ''' <summary>
    ''' Keyed by a ribbon control's Tag string. It is filled from the grid's hidden-column edits,
    ''' not from RibbonSettings directly.
    ''' </summary>
    Public ReadOnly FunctionalityHidden As Dictionary(Of String, Boolean) = New Dictionary(Of String, Boolean)

    ''' <summary>
    ''' Column 0 holds the feature label; this column holds the hidden checkbox value.
    ''' </summary>
    Private Shared ReadOnly FUNCTIONALITY_HIDDEN_COLUMN_INDEX As Integer = 1

    ''' <summary>
    ''' functionality picks the tab to open first. When it is Nothing or unrecognised, the
    ''' designer's default tab stays selected.
    ''' </summary>
    Sub New(settings As Settings, Optional functionality As RibbonControl = Nothing)
        InitializeComponent()
        Me.Icon = My.Resources.DalmeVex_Standalone
        Me.CenterToParent()
        VersionLabel.Text = String.Format("DalmeVex {0} on {1}", VERSION_NUMBER, VERSION_DATE)
        Dim mapSettings As MapSettings = settings.MapSettings
        ' Assigning NumericUpDown.Value outside its Minimum–Maximum range throws, so each stored
        ' size is first passed through Utils.GetValueOrMax along with its control.
        WidthNumericUpDown.Value = Utils.GetValueOrMax(WidthNumericUpDown, mapSettings.ImageWidth)
        HeightNumericUpDown.Value = Utils.GetValueOrMax(HeightNumericUpDown, mapSettings.ImageHeight)
        SubjectColorButton.BackColor = mapSettings.SubjectColor
        CompColorButton.BackColor = mapSettings.CompColor
        ' Any unit other than KILOMETER shows as miles.
        If mapSettings.DistanceUnit = DistanceUnit.KILOMETER Then
            KilometerRadioButton.Checked = True
        Else
            MileRadioButton.Checked = True
        End If
        Dim cleanerSettings As CleanerSettings = settings.CleanerSettings
        ' Any target other than ALL_SHEETS shows as the active sheet.
        If cleanerSettings.TargetSheet = TargetSheet.ALL_SHEETS Then
            AllSheetsRadioButton.Checked = True
        Else
            ActiveSheetRadioButton.Checked = True
        End If
        RegularCellColorButton.BackColor = cleanerSettings.RegularCellColor
        FormulaCellColorButton.BackColor = cleanerSettings.FormulaCellColor
        ExternalFormulaCellColorButton.BackColor = cleanerSettings.ExternalFormulaCellColor
        ' Registers the button in SelectedFonts even when the font is Nothing;
        ' FontBrowseButton_Click reads the key with Item, which throws for a missing key.
        SetSelectedFont(CleanerFontBrowseButton, cleanerSettings.Font)
        Dim generalSettings As GeneralSettings = settings.GeneralSettings
        TableHeaderInteriorColorButton.BackColor = generalSettings.TableHeaderInteriorColor
        TableHeaderFontColorButton.BackColor = generalSettings.TableHeaderFontColor
        SetSelectedFont(TableHeaderFontButton, generalSettings.TableHeaderFont)
        SetSelectedFont(TableBodyFontButton, generalSettings.TableBodyFont)
        EnableOrDisableGeneralSettings()
        ShowOrHideFunctionalities(settings.RibbonSettings)
        UpdateUserInformation(UserService.GetInstance().UserInfo)
        OpenTab(functionality)
    End Sub

    Private Sub SettingsTabControl_Selected(sender As Object, e As TabControlEventArgs) Handles SettingsTabControl.Selected
        ' The account is re-fetched only for an activated user. The general tab re-checks its
        ' enabled state because a refresh may have changed the subscription.
        If e.TabPage Is AboutTabPage AndAlso UserService.GetInstance().IsUserActivated() Then
            RefreshUser()
        ElseIf e.TabPage Is GeneralTabPage Then
            EnableOrDisableGeneralSettings()
        End If
    End Sub

    Private Sub UpdatesButton_Click(sender As Object, e As EventArgs) Handles UpdatesButton.Click
        Try
            CheckAndInstallLatestVersion()
        Catch ex As Exception
            MessageBox.Show(String.Format("Failed while checking new version: '{0}'", ex.Message), Constants.ERROR_TITLE)
        End Try
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Shared by every colour button. The dialog opens on its default colour rather than the
    ''' button's current one, and Cancel leaves BackColor unchanged.
    ''' </summary>
    Private Sub ColorButton_Click(sender As Object, e As EventArgs) Handles SubjectColorButton.Click, CompColorButton.Click, TableHeaderInteriorColorButton.Click, TableHeaderFontColorButton.Click, RegularCellColorButton.Click, FormulaCellColorButton.Click, ExternalFormulaCellColorButton.Click
        Dim colorDialog As ColorDialog = New ColorDialog
        Dim result As DialogResult = colorDialog.ShowDialog()
        If result = Windows.Forms.DialogResult.OK Then
            CType(sender, Button).BackColor = colorDialog.Color
        End If
    End Sub

    Private Sub FontBrowseButton_Click(sender As Object, e As EventArgs) Handles TableHeaderFontButton.Click, TableBodyFontButton.Click, CleanerFontBrowseButton.Click
        Dim fontDialog As FontDialog = New FontDialog
        ' Item throws KeyNotFoundException if the button was never passed to SetSelectedFont; the
        ' constructor registers all three handled buttons.
        Dim alreadySelectedFont As Font = SelectedFonts.Item(CType(sender, Button))
        If alreadySelectedFont IsNot Nothing Then
            fontDialog.Font = alreadySelectedFont
        End If
        Dim result As DialogResult = fontDialog.ShowDialog()
        If result = Windows.Forms.DialogResult.OK Then
            SetSelectedFont(CType(sender, Button), fontDialog.Font)
        End If
    End Sub

    Private Sub FunctionalitiesDataGridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles FunctionalitiesDataGridView.CellValueChanged
        ' RowIndex -1 is the header row. Edits to the label column are ignored.
        If (e.RowIndex >= 0) AndAlso (e.ColumnIndex = FUNCTIONALITY_HIDDEN_COLUMN_INDEX) AndAlso FunctionalitiesDataGridView.Rows.Count > 0 Then
            Dim changedRow As DataGridViewRow = FunctionalitiesDataGridView.Rows(e.RowIndex)
            Dim changedCell As DataGridViewCell = changedRow.Cells(e.ColumnIndex)
            ' row.Tag holds the RibbonControl set in ShowOrHideFunctionalities, and that control's
            ' Tag string is the key. A checked cell stores True (hidden).
            FunctionalityHidden(CType(CType(changedRow.Tag, Microsoft.Office.Tools.Ribbon.RibbonControl).Tag, String)) = CBool(changedCell.Value)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the dictionary and the button's look in step. The button shows the font name in that
    ''' font, or "Not selected" in the default control font.
    ''' </summary>
    Private Sub SetSelectedFont(fontBrowseButton As Button, font As Font)
        SelectedFonts.Item(fontBrowseButton) = font
        If font IsNot Nothing Then
            fontBrowseButton.Text = font.Name
            fontBrowseButton.Font = font
        Else
            fontBrowseButton.Text = "Not selected"
            fontBrowseButton.Font = Control.DefaultFont
        End If
    End Sub

    Private Function GetLabel(control As RibbonControl) As String
        Dim label As String
        If TypeOf control Is RibbonButton Then
            label = CType(control, RibbonButton).Label
        ElseIf TypeOf control Is RibbonMenu Then
            label = CType(control, RibbonMenu).Label
        Else
            ' Controls other than buttons and menus fall back to their Tag string, which
            ' ShowOrHideFunctionalities has already checked is non-empty.
            label = CType(control.Tag, String)
        End If
        Return label
    End Function

    Private Sub RefreshUser()
        Try
            ' If the refreshed user is no longer activated, the message is shown and the
            ' previously displayed details stay as they were.
            UserService.GetInstance.RefreshUser()
            If Not UserService.GetInstance.IsUserActivated() Then
                MessageBox.Show("User could not be found", Constants.ERROR_TITLE)
                Return
            End If
            UpdateUserInformation(UserService.GetInstance().UserInfo)
        Catch ex As Exception
            MessageBox.Show(String.Format("Failed to refresh user.{0}Reason: {1}", vbNewLine, ex.Message))
        End Try
    End Sub

    Private Sub UpdateUserInformation(userInfo As UserInfo)
        ' With no user information the whole group is hidden and nothing else is updated.
        If userInfo Is Nothing Then
            UserInformationGroupBox.Visible = False
            Return
        End If
        UserInformationGroupBox.Visible = True
        NameValueLabel.Text = String.Format("{0} {1}", userInfo.FirstName, userInfo.LastName)
        SubscriptionValueLabel.Text = userInfo.Subscription.ToString
        If UserService.GetInstance().IsPaidSubscriptionActivated() Then
            ' A Nothing expiration date yields Nothing through the null-conditional, which leaves
            ' the label empty.
            ExpirationDateValueLabel.Text = userInfo.SubscriptionExpirationDate?.ToShortDateString
            SubscriptionValidityPictureBox.BackgroundImage = GetUserValidityImage(userInfo)
            SubscriptionValidityPanel.Visible = True
        Else
            SubscriptionValidityPanel.Visible = False
        End If
        ' The upgrade link is shown for every subscription except PRO.
        FullVersionLinkLabel.Visible = userInfo.Subscription <> SubscriptionId.PRO
    End Sub

    Private Function GetUserValidityImage(userInfo As UserInfo) As Image
        If UserService.IsActive(userInfo) Then
            Return My.Resources.Active_User
        Else
            Return My.Resources.Inactive_User
        End If
    End Function

    ''' <summary>
    ''' One row is added per item with a non-empty Tag in every group of the ribbon tab; items
    ''' without a Tag never appear.
    ''' </summary>
    Private Sub ShowOrHideFunctionalities(ribbonSettings As RibbonSettings)
        For Each currentGroup As RibbonGroup In Globals.Ribbons.DalmeVexRibbon.DalmeVexTab.Groups
            For Each ribbonItem As RibbonControl In currentGroup.Items
                If Not String.IsNullOrEmpty(CStr(ribbonItem.Tag)) Then
                    Dim rowIndex As Integer = FunctionalitiesDataGridView.Rows.Add
                    Dim row As DataGridViewRow = FunctionalitiesDataGridView.Rows(rowIndex)
                    ' The Tag is set before the hidden cell's value. If assigning that value
                    ' raises CellValueChanged, the handler needs row.Tag already in place to build
                    ' its key.
                    row.Tag = ribbonItem
                    row.Cells(0).Value = GetLabel(ribbonItem)
                    row.Cells(FUNCTIONALITY_HIDDEN_COLUMN_INDEX).Value = IsFunctionalityHidden(ribbonSettings.FunctionalityHidden, CStr(ribbonItem.Tag))
                End If
            Next
        Next
    End Sub

    Private Sub OpenTab(functionality As RibbonControl)
        Dim settingsTab As TabPage = GetSettingsTab(functionality)
        If settingsTab IsNot Nothing Then
            SettingsTabControl.SelectTab(settingsTab)
        End If
    End Sub

    Private Function GetSettingsTab(functionality As RibbonControl) As TabPage
        Dim dalmeVexRibbon As DalmeVexRibbon = Globals.Ribbons.DalmeVexRibbon
        ' Both map-related buttons open the map tab, and the cleaner menu opens the cleaner tab;
        ' anything else returns Nothing.
        If functionality Is dalmeVexRibbon.CreateMapButton OrElse functionality Is dalmeVexRibbon.MeasureDistanceButton Then
            Return MapTabPage
        ElseIf functionality Is dalmeVexRibbon.CleanerMenu Then
            Return CleanerTabPage
        End If
        Return Nothing
    End Function

    Private Sub EnableOrDisableGeneralSettings()
        ' Runs both at construction and when the general tab is selected, so the four table-style
        ' buttons follow the current subscription. When disabled, the label names the LIGHT
        ' subscription taken from the enum.
        Dim canUpdate As Boolean = CanUpdateGeneralSettings()
        TableHeaderInteriorColorButton.Enabled = canUpdate
        TableHeaderFontColorButton.Enabled = canUpdate
        TableHeaderFontButton.Enabled = canUpdate
        TableBodyFontButton.Enabled = canUpdate
        If canUpdate Then
            NotAvailableSettingsLabel.Visible = False
        Else
            NotAvailableSettingsLabel.Visible = True
            NotAvailableSettingsLabel.Text = String.Format("These settings are not available for '{0}' subscription type", System.Enum.GetName(GetType(SubscriptionId), SubscriptionId.LIGHT))
        End If
    End Sub

End Class
