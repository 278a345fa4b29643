' Builds a dialog for choosing two workbooks to compare, and optionally one sheet from each. The
' first workbook can be the current workbook, chosen with a check box, instead of a file path.
' Every input event runs the same helpers, which recompute whether OK is enabled, whether the
' sheet inputs are shown, and what each sheet list holds. A sheet list is filled by opening the
' chosen workbook and reading its worksheet names.
Imports Microsoft.Office.Interop

Public Class WorkbookComparisonForm

    Public Sub New()
        InitializeComponent()
        Icon = My.Resources.DalmeVex_Standalone
        CenterToParent()
    End Sub

    ''' <summary>
    ''' On load the sender is the form itself, so EnableOrDisableSheetNameInputs only sets the
    ''' Enabled states and fills neither sheet list.
    ''' </summary>
    Private Sub ComparisonForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        EnableOrDisableOkButton()
        ShowOrHideSheetNameInputs()
        EnableOrDisableSheetNameInputs(sender)
    End Sub

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        ' Setting DialogResult closes the dialog when it is shown modally and returns OK to the
        ' caller.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub BrowseFirstFileButton_Click(sender As Object, e As EventArgs) Handles BrowseFirstWorkbookButton.Click
        BrowseFilePath(FirstWorkbookPathTextBox)
    End Sub

    Private Sub BrowseSecondFileButton_Click(sender As Object, e As EventArgs) Handles BrowseSecondWorkbookButton.Click
        BrowseFilePath(SecondWorkbookPathTextBox)
    End Sub

    Private Sub FilePathTextBox_TextChanged(sender As Object, e As EventArgs) Handles FirstWorkbookPathTextBox.TextChanged, SecondWorkbookPathTextBox.TextChanged
        EnableOrDisableOkButton()
        EnableOrDisableSheetNameInputs(sender)
    End Sub

    Private Sub ThisWorkbookAsFirstCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles ThisWorkbookAsFirstCheckBox.CheckedChanged
        ' While the current workbook is used as the first workbook, the path is not needed, so
        ' browsing for it is disabled.
        BrowseFirstWorkbookButton.Enabled = Not ThisWorkbookAsFirstCheckBox.Checked
        EnableOrDisableOkButton()
        EnableOrDisableSheetNameInputs(sender)
    End Sub

    Private Sub SheetRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles SheetRadioButton.CheckedChanged
        ShowOrHideSheetNameInputs()
        EnableOrDisableOkButton()
    End Sub

    Private Sub SheetComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FirstSheetComboBox.SelectedIndexChanged, SecondSheetComboBox.SelectedIndexChanged
        EnableOrDisableOkButton()
    End Sub

    Private Sub BrowseFilePath(filePathTextBox As TextBox)
        Dim browseExcelFileDialog As New OpenFileDialog With {
            .Filter = Constants.EXCEL_FILE_FILTER
        }

        If browseExcelFileDialog.ShowDialog = DialogResult.OK Then
            filePathTextBox.Text = browseExcelFileDialog.FileName
        End If
    End Sub

    Private Sub EnableOrDisableOkButton()
        ' The sheet condition passes when sheet mode is off, or when both sheet combos have a
        ' selection. For example, with sheet mode on, a first sheet picked and no second sheet, it
        ' is False.
        Dim enabled As Boolean = Not SheetRadioButton.Checked OrElse (Utils.IsSelected(FirstSheetComboBox) AndAlso Utils.IsSelected(SecondSheetComboBox))
        ' The double negation means both workbooks must be selected and the sheet condition must
        ' hold.
        OkButton.Enabled = Not (Not IsFirstWorkbookSelected() OrElse Not IsSecondWorkbookSelected()) AndAlso enabled
    End Sub

    Private Sub ShowOrHideSheetNameInputs()
        FirstSheetComboBox.Visible = SheetRadioButton.Checked
        FirstSheetNameLabel.Visible = SheetRadioButton.Checked
        SecondSheetComboBox.Visible = SheetRadioButton.Checked
        SecondSheetNameLabel.Visible = SheetRadioButton.Checked

        ' When the sheet inputs are hidden, their displayed text is cleared so that old sheet
        ' choices do not remain.
        If Not SheetRadioButton.Checked Then
            FirstSheetComboBox.ResetText()
            SecondSheetComboBox.ResetText()
        End If
    End Sub

    Private Sub EnableOrDisableSheetNameInputs(sender As Object)
        FirstSheetComboBox.Enabled = IsFirstWorkbookSelected()
        SecondSheetComboBox.Enabled = IsSecondWorkbookSelected()

        ' Only the list whose source changed is rebuilt. Both the check box and the first path
        ' feed the first list. Clearing first keeps names from building up across rebuilds.
        If sender Is ThisWorkbookAsFirstCheckBox OrElse sender Is FirstWorkbookPathTextBox Then
            FirstSheetComboBox.Items.Clear()
            FirstSheetComboBox.ResetText()
            ' The list is filled only when a workbook is selected, so nothing is opened for an
            ' empty path.
            If FirstSheetComboBox.Enabled Then PopulateSheetNames(FirstSheetComboBox, ThisWorkbookAsFirstCheckBox.Checked)
        End If

        If sender Is SecondWorkbookPathTextBox Then
            SecondSheetComboBox.Items.Clear()
            SecondSheetComboBox.ResetText()
            If SecondSheetComboBox.Enabled Then PopulateSheetNames(SecondSheetComboBox, False)
        End If
    End Sub

    Private Function IsFirstWorkbookSelected() As Boolean
        Return ThisWorkbookAsFirstCheckBox.Checked OrElse IsWorkbookPathSelected(FirstWorkbookPathTextBox)
    End Function

    Private Function IsSecondWorkbookSelected() As Boolean
        Return IsWorkbookPathSelected(SecondWorkbookPathTextBox)
    End Function

    Private Function IsWorkbookPathSelected(workbookPathTextBox As TextBox) As Boolean
        ' A whitespace-only path counts as not selected. The file's existence is not checked here.
        Return Not String.IsNullOrWhiteSpace(workbookPathTextBox.Text)
    End Function

    Private Sub PopulateSheetNames(comboBox As ComboBox, thisWorkbook As Boolean)
        Dim workbook As Excel.Workbook
        Dim sheetName As String

        If comboBox Is FirstSheetComboBox Then
            workbook = WorkbookComparisonModule.GetWorkbook(thisWorkbook, FirstWorkbookPathTextBox.Text)
        Else
            ' The second workbook is always opened from its path, whatever the flag says.
            workbook = WorkbookComparisonModule.GetWorkbook(False, SecondWorkbookPathTextBox.Text)
        End If

        Try
            For Each worksheet As Excel.Worksheet In workbook.Worksheets
                sheetName = worksheet.Name

                'Cannot compare the COMPARISON_RESULTS
                If sheetName <> WorkbookComparisonModule.COMPARISON_DIFFERENCES_SHEET_NAME Then
                    comboBox.Items.Add(sheetName)
                End If
            Next
        Finally
            ' Workbooks opened from a path are closed without saving, even if reading the sheet
            ' names throws. The current workbook stays open.
            If Not thisWorkbook Then
                workbook.Close(False)
            End If
        End Try
    End Sub

End Class
