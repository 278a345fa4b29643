' Shared helpers for the link updaters: a file picker, a saved-workbook check, and detection of
' Excel link sources by extension, including sources where the extension is followed by a
' "!"-separated sheet and range part. GetExcelExtension tries the extensions in a fixed order and
' serves both IsExcelSource and GetRangeInformation, which returns whatever follows the matched
' extension.
Imports System.IO
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Windows.Forms

Module UpdateLinksModule
    ''' <summary>
    ''' The order matters because GetExcelExtension returns the first extension that matches.
    ''' </summary>
    Private ReadOnly EXCEL_EXTENSIONS As String() =
        {
            Constants.XLSX_EXTENSION,
            Constants.XLSM_EXTENSION,
            Constants.XLS_EXTENSION,
            Constants.XLM_EXTENSION
        }

    Public Function GetFilePath(filter As String) As String

        Using openFileDialog As New OpenFileDialog With {.Filter = filter}
            If openFileDialog.ShowDialog = DialogResult.OK Then
                GetFilePath = openFileDialog.FileName
            Else
                ' A cancelled dialog gives Nothing, and both callers stop when they see it.
                GetFilePath = Nothing
            End If
        End Using
    End Function

    Public Sub ValidateIsWorkbookSaved(workbook As Excel.Workbook)
        ' Throwing here stops the caller before any file is picked or opened.
        If Not Utils.IsWorkbookSaved(workbook) Then Throw New Exception("Workbook is not saved")
    End Sub

    Public Function GetRangeInformation(excelFilePath As String) As String
        ' Append sheet information to link (if exists)
        ' E.g. returns '!Sheet1!A1'
        Dim excelExtension As String = GetExcelExtension(excelFilePath)

        ' The last occurrence is used so that a folder name containing the same text cannot cut
        ' the suffix short. For "C:\a\Book.xlsx!Sheet1!A1" the index points at ".xlsx", and the
        ' text after its five characters is "!Sheet1!A1". A plain "C:\a\Book.xlsx" yields an empty
        ' string.
        Dim extensionIndex As Integer = excelFilePath.LastIndexOf(excelExtension)
        If extensionIndex > -1 Then
            Return excelFilePath.Substring(extensionIndex + excelExtension.Length)
        Else
            Return String.Empty
        End If
    End Function

    Public Function IsExcelSource(filePath As String) As Boolean
        ' A path counts as an Excel source if its extension equals one of the four extensions, or
        ' if its name contains one of them followed by "!".
        Return GetExcelExtension(filePath) IsNot Nothing
    End Function

    Public Function GetExcelExtension(filePath As String) As String
        For Each excelExtension As String In EXCEL_EXTENSIONS
            If ContainsExcelExtension(filePath, excelExtension) Then
                Return excelExtension
            End If
        Next

        Return Nothing
    End Function

    Private Function ContainsExcelExtension(filePath As String, excelExtension As String) As Boolean
        ' The comparison is a case-sensitive string equality.
        If Path.GetExtension(filePath) = excelExtension Then Return True

        Dim fileDir As String = Path.GetDirectoryName(filePath)
        ' GetExtension on "Book.xlsx!Sheet1!A1" yields ".xlsx!Sheet1!A1", so the extension is
        ' sought again, followed by "!", in the name without its folder.
        ' A path without a folder has nothing to remove (Replace refuses an empty string).
        Dim fileName As String = If(String.IsNullOrEmpty(fileDir), filePath, filePath.Replace(fileDir, String.Empty))
        Return fileName.Contains($"{excelExtension}!")
    End Function
End Module
