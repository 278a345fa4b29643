' Repoints Excel LINK fields in a user-chosen Word document, both in the main text and inside text
' boxes, at the active workbook, then refreshes them and saves on close. It uses the same
' saved-workbook check and file picker as the PowerPoint update, and Word runs in its own instance
' that quits in the Finally block.
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel
Imports Word = Microsoft.Office.Interop.Word
Imports System.Windows.Forms

Module WordUpdateModule
    Public Sub UpdateWordLinks()
        Dim workbook As Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook

        UpdateLinksModule.ValidateIsWorkbookSaved(workbook)

        Dim wordFilePath As String = UpdateLinksModule.GetFilePath(Constants.WORD_FILE_FILTER)
        If String.IsNullOrWhiteSpace(wordFilePath) Then
            MessageBox.Show("Word path is not defined", Constants.ERROR_TITLE)
            Exit Sub
        End If

        Dim wordApplication As New Word.Application
        Try
            Dim wordDocument As Document = wordApplication.Documents.Open(wordFilePath)
            UpdateFieldLinks(wordDocument.Fields, workbook)

            For Each wordShape As Shape In wordDocument.Shapes
                ' Only text boxes are searched, so fields inside other kinds of shape are left
                ' unchanged.
                If wordShape.Type = MsoShapeType.msoTextBox Then
                    UpdateFieldLinks(wordShape.TextFrame.TextRange.Fields, workbook)
                End If
            Next

            ' True saves the changes while closing, so the later Quit(False) discards nothing that
            ' was updated here.
            wordDocument.Close(True)
        Finally
            wordApplication.Quit(False)
        End Try

        MessageBox.Show("Word update finished", Constants.SUCCESS_TITLE)
    End Sub

    Private Sub UpdateFieldLinks(fields As Fields, activeWorkbook As Excel.Workbook)
        ' Word collections are indexed from 1, so the loop runs from 1 through Count.
        For i As Integer = 1 To fields.Count
            Dim wordField As Field = fields(i)
            If wordField.Type = WdFieldType.wdFieldLink AndAlso UpdateLinksModule.IsExcelSource(wordField.LinkFormat.SourceFullName) Then
                ' No sheet or range part is kept: the whole source becomes the workbook's folder
                ' and name joined with "/".
                wordField.LinkFormat.SourceFullName = $"{activeWorkbook.Path}/{activeWorkbook.Name}"
                wordField.Update()
            End If
        Next
    End Sub
End Module
