' Lets the user save the cell values of a picked worksheet range as a named record for their
' company, replace a saved record's data, delete it, or write it back starting at the active cell.
' A single database context lives as long as the form, serves every lookup and save, and is
' disposed on closing. Each button handler disables its button, checks access and logs usage
' (delete skips both), runs the operation, shows any exception in a message box and resets button
' states in Finally. Create and update do their saving inside the callback passed to the range
' prompt.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class PowerQueryForm

    ''' <summary>
    ''' The list box wrappers hold entities tracked by this context, so update and delete change
    ''' those same instances before SaveChanges.
    ''' </summary>
    Private ReadOnly databaseEntities As New DatabaseEntities
    ''' <summary>
    ''' Ribbon control passed to the access check and the usage-time update.
    ''' </summary>
    Private ReadOnly functionality As Microsoft.Office.Tools.Ribbon.RibbonControl

    Public Sub New(ByVal functionality As Microsoft.Office.Tools.Ribbon.RibbonControl)
        InitializeComponent()
        Me.Icon = My.Resources.DalmeVex_Standalone
        CenterToParent()
        Me.functionality = functionality
    End Sub

    Private Sub PowerQueryForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' States are set before the list loads, so the selection-bound buttons start disabled.
        EnableOrDisableSavedPowerQueriesRelatedButtons()
        EnableOrDisableCreatePowerQueryButton()
        LoadSavedPowerQueries()
    End Sub

    Private Sub PowerQueryForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        databaseEntities.Dispose()
    End Sub

    Private Sub LoadPowerQueryButton_Click(sender As Object, e As EventArgs) Handles LoadPowerQueryButton.Click
        ' Finally re-enables this button outright, even after Exit Sub, rather than recomputing it
        ' from the selection.
        LoadPowerQueryButton.Enabled = False
        Try
            If Not UserModule.HasAccess(functionality) Then Exit Sub
            UserService.GetInstance.UpdateFunctionalityLastUsageTime(functionality)
            LoadPowerQuery()
        Catch ex As Exception
            MessageBox.Show($"Failed to load power query.{vbNewLine}Reason: {ex.Message}")
        Finally
            LoadPowerQueryButton.Enabled = True
        End Try
    End Sub

    Private Sub CreatePowerQueryButton_Click(sender As Object, e As EventArgs) Handles CreatePowerQueryButton.Click
        CreatePowerQueryButton.Enabled = False
        Try
            If Not UserModule.HasAccess(functionality) Then Exit Sub
            UserService.GetInstance.UpdateFunctionalityLastUsageTime(functionality)
            CreatePowerQuery()
        Catch ex As Exception
            MessageBox.Show($"Failed to create power query.{vbNewLine}Reason: {ex.Message}", Constants.ERROR_TITLE)
        Finally
            ' Recomputed from the name text, so a blank name leaves the button disabled.
            EnableOrDisableCreatePowerQueryButton()
        End Try
    End Sub

    Private Sub UpdatePowerQueryButton_Click(sender As Object, e As EventArgs) Handles UpdatePowerQueryButton.Click
        UpdatePowerQueryButton.Enabled = False
        Try
            If Not UserModule.HasAccess(functionality) Then Exit Sub
            UserService.GetInstance.UpdateFunctionalityLastUsageTime(functionality)
            UpdatePowerQuery()
        Catch ex As Exception
            MessageBox.Show($"Failed to update power query.{vbNewLine}Reason: {ex.Message}", Constants.ERROR_TITLE)
        Finally
            EnableOrDisableSavedPowerQueriesRelatedButtons()
        End Try
    End Sub

    Private Sub DeletePowerQueryButton_Click(sender As Object, e As EventArgs) Handles DeletePowerQueryButton.Click
        DeletePowerQueryButton.Enabled = False
        Try
            ' No access check or usage update here, unlike the other actions.
            DeletePowerQuery()
        Catch ex As Exception
            MessageBox.Show($"Failed to delete power query.{vbNewLine}Reason: {ex.Message}", Constants.ERROR_TITLE)
        Finally
            EnableOrDisableSavedPowerQueriesRelatedButtons()
        End Try
    End Sub

    Private Sub PowerQueryNameTextBox_TextChanged(sender As Object, e As EventArgs) Handles PowerQueryNameTextBox.TextChanged
        EnableOrDisableCreatePowerQueryButton()
    End Sub

    Private Sub SavedPowerQueriesListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SavedPowerQueriesListBox.SelectedIndexChanged
        EnableOrDisableSavedPowerQueriesRelatedButtons()
    End Sub

    Private Sub LoadSavedPowerQueries()
        ' Clearing drops any selection, so the next call disables load, update and delete until a
        ' new pick.
        SavedPowerQueriesListBox.Items.Clear()

        ' Set control states
        EnableOrDisableSavedPowerQueriesRelatedButtons()

        Try
            Dim company As String = UserService.GetInstance.UserInfo.Company

            ' Only records whose company matches the current user's are listed.
            Dim powerQueries As List(Of PowerQuery) = databaseEntities.PowerQueries.Where(Function(pq) pq.Company = company).ToList()
            For Each powerQuery In powerQueries
                SavedPowerQueriesListBox.Items.Add(New PowerQueryWrapper With {.PowerQuery = powerQuery})
            Next
        Catch ex As Exception
            MessageBox.Show($"Failed to load power queries.{vbNewLine}Reason: {ex.Message}", Constants.ERROR_TITLE)
        End Try
    End Sub

    Private Sub CreatePowerQuery()
        Dim powerQueryName As String = PowerQueryNameTextBox.Text
        Dim company As String = UserService.GetInstance.UserInfo.Company
        ' Name plus company is the lookup key, so a match is overwritten rather than duplicated.
        Dim powerQuery As PowerQuery = databaseEntities.PowerQueries.FirstOrDefault(Function(pq) pq.Name = powerQueryName AndAlso pq.Company = company)

        ' OrElse skips the prompt when no match exists; answering No ends without asking for a
        ' range.
        If powerQuery Is Nothing OrElse MessageBox.Show($"Power query with the name '{powerQueryName}' already exists and will be overwritten{vbNewLine}{vbNewLine}Continue?", Constants.WARNING_TITLE, MessageBoxButtons.YesNo) = DialogResult.Yes Then
            RangeSelectionModule.PromptForRangeSelection(
                Sub(selectedRange)
                    Dim tabularData As String = Utils.GetTabularStringData(selectedRange)
                    ' Throws before any new entity is added, so an oversized selection adds
                    ' nothing to the context.
                    CheckAllowedSize(tabularData)
                    ' A new entity is created only once the size check has passed.
                    If powerQuery Is Nothing Then
                        powerQuery = New PowerQuery()
                        databaseEntities.PowerQueries.Add(powerQuery)
                    End If
                    With powerQuery
                        .Name = powerQueryName
                        .Company = company
                        .Data = tabularData
                    End With
                    databaseEntities.SaveChanges()

                    MessageBox.Show($"Power query '{powerQueryName}' created", Constants.INFO_TITLE)
                    PowerQueryNameTextBox.Clear()
                    ' Reloads so the list shows the new or overwritten entry.
                    LoadSavedPowerQueries()
                End Sub,
                Nothing,
                Me
            )
        End If
    End Sub

    Private Sub UpdatePowerQuery()
        Dim powerQuery As PowerQuery = GetSelectedPowerQuery()
        RangeSelectionModule.PromptForRangeSelection(
            Sub(selectedRange)
                Dim tabularData As String = Utils.GetTabularStringData(selectedRange)
                CheckAllowedSize(tabularData)
                ' The selected entity is tracked by the shared context, so this assignment is what
                ' SaveChanges writes.
                powerQuery.Data = tabularData
                databaseEntities.SaveChanges()
                MessageBox.Show($"Power query '{powerQuery.Name}' updated", Constants.INFO_TITLE)
            End Sub,
            Nothing,
            Me
        )
    End Sub

    Private Sub LoadPowerQuery()
        ' Checked before ActiveCell is read.
        Utils.ValidateIsWorkbookOpened()

        Dim powerQuery As PowerQuery = GetSelectedPowerQuery()
        Dim cell As Excel.Range = Globals.ThisAddIn.Application.ActiveCell
        Dim data As String(,) = Utils.GetTabularData(powerQuery.Data)
        ' The output block is sized from the parsed array, so a 3-row by 4-column result starting
        ' at B2 fills B2:E4.
        Dim outputRange As Excel.Range = cell.Resize(data.GetLength(0), data.GetLength(1))
        ' Values are written and the form closes only when the overwrite prompt agrees.
        If Utils.PromptOutputOverwrite(outputRange) Then
            outputRange.Value = data
            Close()
        End If
    End Sub

    Private Sub DeletePowerQuery()
        Dim powerQuery As PowerQuery = GetSelectedPowerQuery()
        databaseEntities.PowerQueries.Remove(powerQuery)
        ' The entity comes from the list, so removing it from the same context and saving deletes
        ' that record.
        databaseEntities.SaveChanges()
        LoadSavedPowerQueries()
    End Sub

    Private Function GetSelectedPowerQuery() As PowerQuery
        Dim powerQuery As PowerQuery = Nothing
        ' Returns Nothing when no item is selected.
        If Utils.IsSelected(SavedPowerQueriesListBox) Then
            powerQuery = DirectCast(SavedPowerQueriesListBox.SelectedItem, PowerQueryWrapper).PowerQuery
        End If
        Return powerQuery
    End Function

    Private Sub CheckAllowedSize(data As String)
        ' VB's "/" is floating division, so 1,500 bytes gives about 1.46, which exceeds a limit of
        ' 1 and throws.
        If (System.Text.Encoding.Default.GetBytes(data).Length / 1024) > UserService.GetInstance.UserInfo.PowerQuerySize Then
            Throw New Exception($"Selected data is more than {UserService.GetInstance.UserInfo.PowerQuerySize}Kb")
        End If
    End Sub

    Private Sub EnableOrDisableCreatePowerQueryButton()
        ' Whitespace-only names keep create disabled.
        CreatePowerQueryButton.Enabled = Not String.IsNullOrWhiteSpace(PowerQueryNameTextBox.Text)
    End Sub

    Private Sub EnableOrDisableSavedPowerQueriesRelatedButtons()
        ' Load, update and delete all need a selected record, so they share one state.
        Dim enabled As Boolean = Utils.IsSelected(SavedPowerQueriesListBox)
        LoadPowerQueryButton.Enabled = enabled
        UpdatePowerQueryButton.Enabled = enabled
        DeletePowerQueryButton.Enabled = enabled
    End Sub

End Class
