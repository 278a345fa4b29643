Imports System.Text
Imports System.Net
Imports System.IO
Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports Microsoft.Office.Interop.Excel
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Builds a labour or consumer-price table at the active cell from a series chosen in BLSForm and a
''' month range.
''' </summary>
Module BLSModule

    Private ReadOnly BLS_REQUEST_URL As String = My.Settings.BLSTimeSeriesUrl
    Public Const MONTH_YEAR_FORMAT As String = "MM/yyyy"

    Public Sub BLS()

        ' Create and show the BLS data form to retrieve BLS data for the selected data
        Dim blsForm As New BLSForm
        Dim formResult As DialogResult = blsForm.ShowDialog

        If formResult = System.Windows.Forms.DialogResult.OK Then

            ' Generetate the BLS Series for the data selected
            Dim seriesId As String
            Dim header As String
            If blsForm.EmploymentRadioButton.Checked Then
                ' The codes are joined in this order with no separators, so reordering them gives
                ' a different series ID.
                seriesId = "LA" & blsForm.Seasonal.Code & blsForm.EmploymentArea.Code & blsForm.Measure.Code
                header = blsForm.Measure.Name & ": " & blsForm.EmploymentArea.Name & " "
            Else
                seriesId = "CU" & blsForm.Seasonal.Code & blsForm.Periodicity.Code & blsForm.CPIArea.Code & blsForm.Item.Code
                header = blsForm.Periodicity.Name & ": " & blsForm.CPIArea.Name & " " & blsForm.Item.Name & " "
            End If

            ' Send the BLS request and get the filtered results properly
            Dim startDate As Date = blsForm.StartDateTimePicker.Value
            Dim endDate As Date = blsForm.EndDateTimePicker.Value
            ' The request carries only years, so whole years come back and are trimmed to the
            ' chosen months here. For example, 03/2020 to 05/2021 fetches all of 2020 and 2021 and
            ' keeps March 2020 to May 2021.
            Dim blsResults As List(Of BLSResponse.BLSData) = FilterBLSResults(SendBLSRequest(seriesId, startDate, endDate), blsForm.StartDateTimePicker.Value, blsForm.EndDateTimePicker.Value)
            ' Printing runs even with no results, so the header and column titles still appear
            ' before the message.
            PrintBLSResults(header, startDate, endDate, blsResults)

            If blsResults.Count = 0 Then
                MessageBox.Show("No BLS results are found")
            End If
        End If

    End Sub

    ' Returns only BLS results that are within the given start and end date inclusively
    Private Function FilterBLSResults(blsResults As List(Of BLSResponse.BLSData), startDate As Date, endDate As Date) As List(Of BLSResponse.BLSData)
        Return blsResults.FindAll(Function(blsResult) IsBLSResultWithinDates(blsResult, startDate, endDate))
    End Function

    ' Returns true if the BLS result is within the given start and end date, otherwise false
    Private Function IsBLSResultWithinDates(blsResult As BLSResponse.BLSData, startDate As Date, endDate As Date) As Boolean
        Dim month As Integer = GetMonth(blsResult)
        ' Only year and month are compared, so the day picked has no effect. A start of 15/03/2020
        ' still keeps March 2020.
        Dim afterStartDate As Boolean = (startDate.Year < blsResult.Year OrElse (startDate.Year = blsResult.Year AndAlso startDate.Month <= month))
        Dim beforeEndDate As Boolean = (blsResult.Year < endDate.Year OrElse (blsResult.Year = endDate.Year AndAlso month <= endDate.Month))
        Return If(afterStartDate, beforeEndDate, False)
    End Function

    ' Create and send a POST BLS withe given seriesID, start date, and end date
    Public Function SendBLSRequest(seriesID As String, startDate As Date, endDate As Date) As List(Of BLSResponse.BLSData)

        ' Use TLS 1.2 to support updated BLS standards
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

        ' Setup the web request
        Dim request As WebRequest = System.Net.WebRequest.Create(BLS_REQUEST_URL)
        request.Method = "POST"
        request.ContentType = "application/json"

        ' Create the POST request with the correct JSON body
        Dim body As BLSRequest = New BLSRequest()
        body.SeriesId = New String() {seriesID}
        body.StartYear = CStr(startDate.Year)
        body.EndYear = CStr(endDate.Year)
        ' All extras are turned off, so each data item carries only year, period and value.
        body.Catalog = False
        body.Calculations = False
        body.AnnualAverage = False
        body.Aspects = False

        ' Generate the payload and send the request
        Dim payload As Byte() = Encoding.Default.GetBytes(JsonConvert.SerializeObject(body))

        Try
            Using requestStream As Stream = request.GetRequestStream()
                requestStream.Write(payload, 0, payload.Length)
            End Using

            Using webResponse = DirectCast(request.GetResponse(), HttpWebResponse), reader As StreamReader = New StreamReader(webResponse.GetResponseStream())
                Dim response As String = reader.ReadToEnd()

                Return GetBLSResults(response)
            End Using
        Catch webEx As WebException
            ' Only network failures are wrapped here. Status and JSON errors from GetBLSResults
            ' pass through unchanged.
            Throw New Exception(String.Format("Failed to perform BLS request.{0}Reason: {1}", vbCrLf, webEx.Message))
        End Try

    End Function

    ' Parses the given JSON response and returns the proper BLS data array
    Private Function GetBLSResults(jsonResponse As String) As List(Of BLSResponse.BLSData)
        Dim response As BLSResponse = JsonConvert.DeserializeObject(Of BLSResponse)(jsonResponse)

        ' Any status other than success is raised with the service's messages, one per line.
        If response.Status <> BLSResponse.SUCCESS_RESPONSE Then
            Throw New Exception(If(response.Message IsNot Nothing, String.Join(vbCrLf, response.Message), "Error during processing BLS request"))
        End If

        ' Only one series ID is requested, so only the first series is read.
        If response.Results IsNot Nothing AndAlso response.Results.Series IsNot Nothing AndAlso response.Results.Series.Length > 0 Then
            Return response.Results.Series(0).Data
        Else
            ' An empty list rather than Nothing, so callers can use Count and FindAll.
            Return New List(Of BLSResponse.BLSData)
        End If
    End Function

    ' Prints a list of BLS results on the active cell's worksheet
    Public Sub PrintBLSResults(header As String, startDate As Date, endDate As Date, blsResults As List(Of BLSResponse.BLSData))

        ' Prevent printing BLS results if user does not want to overwrite
        Dim selectedCell As Excel.Range = Globals.ThisAddIn.Application.ActiveCell
        Dim activeSheet As Excel.Worksheet = selectedCell.Parent
        Dim currentRow As Integer = 1
        ' Nothing is written if the user declines to overwrite.
        If PromptOutputOverwrite(GetOutputRange(selectedCell, blsResults)) Then

            ' If there were results, set the start and end dates based on available BLS data
            If blsResults.Count > 0 Then
                ' Results are taken as newest first: the last item supplies the start date and the
                ' first item the end date.
                Dim firstBlsData = blsResults(0)
                Dim lastBlsData = blsResults(blsResults.Count - 1)
                startDate = New Date(lastBlsData.Year, GetMonth(lastBlsData), 1)
                endDate = New Date(firstBlsData.Year, GetMonth(firstBlsData), 1)
            End If

            ' Print and format the BLS data header
            Dim headerRange As Excel.Range = activeSheet.Range(selectedCell.Cells(currentRow, 1), selectedCell.Cells(currentRow, 3))
            FormatTableHeader(headerRange)
            With headerRange
                .Cells(1, 1) = $"{header} ({startDate.ToString(MONTH_YEAR_FORMAT)} - {endDate.ToString(MONTH_YEAR_FORMAT)})"
                ' AutoFit runs before Merge because Excel ignores merged cells when fitting. The
                ' fitted width then sets the table width below.
                .EntireColumn.AutoFit()
                .Merge()
                .HorizontalAlignment = XlHAlign.xlHAlignCenter
                .Font.Bold = True
            End With
            currentRow += 1

            ' Format the column widths and headers
            Dim columnWidth As Integer = headerRange.Width / Constants.WIDTH_PIXEL_RATIO / 3
            With CType(selectedCell.Cells(currentRow, 1), Excel.Range)
                .ColumnWidth = columnWidth
                FormatTableHeader(CType(selectedCell.Cells(currentRow, 1), Excel.Range), "Year")
            End With
            With CType(selectedCell.Cells(currentRow, 2), Excel.Range)
                .ColumnWidth = columnWidth
                FormatTableHeader(CType(selectedCell.Cells(currentRow, 2), Excel.Range), "Period")
            End With
            With CType(selectedCell.Cells(currentRow, 3), Excel.Range)
                .ColumnWidth = columnWidth
                FormatTableHeader(CType(selectedCell.Cells(currentRow, 3), Excel.Range), "Value")
            End With

            ' Populate the values of each BLS result date, formatted properly
            currentRow += 1
            For Each blsResult In blsResults
                With CType(selectedCell.Cells(currentRow, 1), Excel.Range)
                    FormatTableBody(CType(selectedCell.Cells(currentRow, 1), Excel.Range), CStr(blsResult.Year))
                    .HorizontalAlignment = XlHAlign.xlHAlignCenter
                End With
                FormatTableBody(CType(selectedCell.Cells(currentRow, 2), Excel.Range), blsResult.PeriodName)
                ' The value is written as the text the service returned.
                FormatTableBody(CType(selectedCell.Cells(currentRow, 3), Excel.Range), blsResult.Value)
                currentRow += 1
            Next

            ' Autofit the output range for the BLS data
            headerRange.EntireRow.AutoFit()
        End If
    End Sub

    ' Retrieve the month value of the given BLS data as an integer
    Private Function GetMonth(blsData As BLSResponse.BLSData) As Integer
        ' Period must be "M" followed by digits; for example, "M07" gives 7. Any other form makes
        ' Parse throw.
        Return Integer.Parse(blsData.Period.Replace("M", ""))
    End Function

    ' Returns a range occupied by the BLS data header and BLS data result
    Private Function GetOutputRange(selectedCell As Excel.Range, blsResults As List(Of BLSResponse.BLSData)) As Excel.Range
        Dim activeSheet As Excel.Worksheet = selectedCell.Parent
        Dim output As Excel.Range = activeSheet.Range(selectedCell.Cells(1, 1), selectedCell.Cells(1, 3))
        Dim result As Excel.Range = selectedCell.Offset(1, 0)
        Union(output, activeSheet.Range(result, result.Offset(blsResults.Count, 2)))
        Return output
    End Function

End Module
