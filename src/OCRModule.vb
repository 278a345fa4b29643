Imports System.IO
Imports System.Net
Imports System.Text

Imports Microsoft.Office.Interop.Excel
Imports Newtonsoft.Json

''' <summary>
''' Lets the user pick a local file, uploads its raw bytes to the OCR service, and places the
''' returned result in the active workbook as a sheet named OCR. PerformOCR shows the file dialog,
''' PerformOCRRequest posts the file and reads the JSON reply, and CopyOCRFromExcelFile downloads
''' the workbook at the reply's output URL into the temp folder. That workbook's first sheet is then
''' copied next to the active sheet, replacing any earlier OCR sheet. The temporary download is
''' deleted whether or not the copy succeeds.
''' </summary>
Module OCRModule
    Private Const OCR_SHEET_NAME As String = "OCR"

    Public Sub PerformOCR()
        Dim localSourceFileDialog = New OpenFileDialog()
        ' Cancelling the dialog does nothing, so no request is sent.
        If localSourceFileDialog.ShowDialog() = DialogResult.OK Then
            PerformOCRRequest(localSourceFileDialog.FileName)

        End If
    End Sub

    Private Sub PerformOCRRequest(filePath As String)
        Dim username As String = Decrypt(OCR_USERNAME_KEY)
        Dim licenseCode As String = Decrypt(OCR_LICENSE_CODE)

        Dim request As HttpWebRequest = CType(WebRequest.Create(My.Settings.OCRServiceUrl), HttpWebRequest)
        request.Method = "POST"
        ' HTTP Basic authentication is used: the text username:licenseCode is turned into bytes
        ' and then Base64-encoded into the header.
        request.Headers.Add(HttpRequestHeader.Authorization, $"Basic {Convert.ToBase64String(Encoding.Default.GetBytes($"{username}:{licenseCode}"))}")
        Try
            Dim fileBytes As Byte() = File.ReadAllBytes(filePath)
            Using requestStream As Stream = request.GetRequestStream()
                requestStream.Write(fileBytes, 0, fileBytes.Length)
            End Using

            Dim responseJson As String
            Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse), streamReader As New StreamReader(response.GetResponseStream())
                responseJson = streamReader.ReadToEnd()
            End Using
            Dim ocrResponse As OCRResponse = JsonConvert.DeserializeObject(Of OCRResponse)(responseJson)
            CopyOCRFromExcelFile(ocrResponse)
        Catch webEx As WebException
            ' Only web failures are wrapped with a readable reason; file-read and JSON errors
            ' propagate unchanged.
            Throw New Exception($"Failed to perform OCR.{vbCrLf}Reason: {webEx.Message}")

        End Try
    End Sub

    Private Sub CopyOCRFromExcelFile(ocrResponse As OCRResponse)
        Dim request As HttpWebRequest = CType(WebRequest.Create(ocrResponse.OutputFileUrl), HttpWebRequest)
        request.Method = "GET"

        Dim url = New Uri(ocrResponse.OutputFileUrl)
        ' The temp file takes the last segment of the URL path, so an output URL ending in
        ' /jobs/result.xlsx is saved as result.xlsx in the temp folder.
        Dim downloadPath As String = $"{Path.GetTempPath()}/{Path.GetFileName(url.LocalPath)}"
        Try
            ' Saved inside the Try, so a download that fails partway is deleted too.
            Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                SaveToFile(downloadPath, response.GetResponseStream())
            End Using
            ' Silent mode is switched on before any workbook is opened and is switched back off in
            ' the outer Finally, even when opening or copying fails.
            ToggleApplicationSilentMode(True)
            Dim activeSheets As Sheets = Globals.ThisAddIn.Application.ActiveWorkbook.Sheets
            Dim activeSheet As Worksheet = Globals.ThisAddIn.Application.ActiveWorkbook.ActiveSheet
            Dim excelWorkbook As Workbook = Globals.ThisAddIn.Application.Workbooks.Open(downloadPath, [ReadOnly]:=True)
            Try
                Dim excelWorksheet = CType(excelWorkbook.Sheets.Item(1), Worksheet)
                ' A tick-count name is unique enough that the copy cannot clash with an existing
                ' OCR sheet, and it lets the copy be found again afterwards, because
                ' Worksheet.Copy returns nothing.
                excelWorksheet.Name = DateTime.Now.Ticks
                excelWorksheet.Copy(After:=activeSheet)
                ' The old OCR sheet is removed before the rename, since Excel rejects two sheets
                ' with the same name in one workbook.
                If SheetExists(OCR_SHEET_NAME, activeSheets) Then
                    CType(activeSheets.Item(OCR_SHEET_NAME), Worksheet).Delete()
                End If

                CType(activeSheets.Item(excelWorksheet.Name), Worksheet).Name = OCR_SHEET_NAME
            Finally
                ' The downloaded workbook is opened read-only, and closing it without saving
                ' discards the temporary rename.
                excelWorkbook.Close(SaveChanges:=False)

            End Try
        Finally
            ToggleApplicationSilentMode(False)
            File.Delete(downloadPath)

        End Try
    End Sub

End Module
