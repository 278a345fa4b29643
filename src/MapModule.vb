' Builds a Google Static Maps request with one marker for each non-blank location in the selection
' and inserts the returned image below the selection. In a single-column selection the labels come
' from GetNextLabel (S, 1, 2, ...); otherwise they come from column 1. The first marker uses the
' subject color and every later one the comp color. The image goes through a temporary file that
' is deleted after insertion.
Imports System.IO
Imports System.Net
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core

Module MapModule

    ''' <summary>
    ''' When the response carries this header, its text is shown as a warning, but the image is
    ''' still saved and inserted.
    ''' </summary>
    Private Const ERROR_HEADER_NAME As String = "X-Staticmap-API-Warning"

    Private Const SIZE_PLACEHOLDER As String = "<SIZE>"
    Private ReadOnly MARKERS_URL_TEMPLATE As String = $"{My.Settings.GoogleStaticMapUrl}?key={Decrypt(GOOGLE_MAPS_API_KEY)}&size={SIZE_PLACEHOLDER}"
    Private Const START_MARKER_LABEL As String = "S"

    Sub CreateMap()
        Dim settings As MapSettings = MainSettings.MapSettings
        Dim selectedRange As Range = Globals.ThisAddIn.Application.Selection
        Dim horizontal As Boolean = IsHorizontalSelection(selectedRange)
        Dim rows As Integer = GetRowsCount(selectedRange, horizontal)
        Dim columns As Integer = GetColumnsCount(selectedRange, horizontal)
        Dim locationColumn As Integer = GetLocationColumn(columns)
        ' Carried across rows, because GetNextLabel and the color choice both depend on the
        ' previous marker.
        Dim markerLabel As String = Nothing
        Dim markerColor As String = Nothing
        Dim markersUrl As String = String.Empty
        For row As Integer = 1 To rows
            Dim markerLocation As String = GetRange(selectedRange, row, locationColumn, horizontal).Value()
            If Not String.IsNullOrWhiteSpace(markerLocation) Then
                If columns = 1 Then
                    markerLabel = GetNextLabel(markerLabel)
                Else
                    markerLabel = GetRange(selectedRange, row, 1, horizontal).Value()
                End If
                ' The color is still Nothing only for the first non-blank location, so only that
                ' one gets SubjectColor.
                If markerColor Is Nothing Then
                    markerColor = GetHex(settings.SubjectColor)
                Else
                    markerColor = GetHex(settings.CompColor)
                End If
                markersUrl = AddMarker(markersUrl, markerLocation, markerColor, markerLabel)
            End If
        Next

        If String.IsNullOrEmpty(markersUrl) Then
            MessageBox.Show(RANGE_WITH_DATA_MESSAGE, WARNING_TITLE)
            Exit Sub
        End If

        ' Size becomes for example "640x500", followed by every "&markers=" segment from
        ' AddMarker.
        Dim request As HttpWebRequest = WebRequest.Create($"{MARKERS_URL_TEMPLATE.Replace(SIZE_PLACEHOLDER, $"{settings.ImageWidth}x{settings.ImageHeight}")}{markersUrl}")
        request.Method = "GET"

        Dim response As HttpWebResponse = request.GetResponse()
        Dim errorHeader As String = response.Headers(ERROR_HEADER_NAME)
        If errorHeader IsNot Nothing Then
            MessageBox.Show($"There are some invalid marker locations.{vbCrLf}{vbCrLf}{errorHeader}", ERROR_TITLE)
        End If

        Dim imageFileName As String = $"{Path.GetTempPath()}/map.jpg"
        Try
            Using fileStream As FileStream = New FileStream(imageFileName, FileMode.Create)
                response.GetResponseStream().CopyTo(fileStream)
            End Using

            Dim sheet As Worksheet = Globals.ThisAddIn.Application.ActiveSheet
            ' Uses the cell three rows past the selection's last row; for A1:B4 that is B7,
            ' leaving rows 5 and 6 as a gap.
            Dim topLocation As Single = selectedRange.Cells(selectedRange.Rows.Count + 3, selectedRange.Columns.Count).Top
            ' Embedded rather than linked, with -1 keeping the picture's own size, so deleting the
            ' temporary file in Finally does not affect the sheet.
            sheet.Shapes.AddPicture(imageFileName, MsoTriState.msoFalse, MsoTriState.msoTrue, selectedRange.Left, topLocation, -1, -1).Shadow.Type = MsoShadowType.msoShadow21
        Catch ex As WebException
            Throw New Exception($"Failed to retrieve map.{vbCrLf}Reason: {ex.Message}")
        Finally
            response.Close()
            File.Delete(imageFileName)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the sequence "S", "1", "2", ... because Nothing starts at "S", any letter moves to
    ''' "1", and a label whose first character is a digit is parsed and incremented, so "10" becomes
    ''' "11".
    ''' </summary>
    Private Function GetNextLabel(currentLabel As String) As String
        If String.IsNullOrWhiteSpace(currentLabel) Then
            Return START_MARKER_LABEL
        ElseIf Char.IsDigit(currentLabel) Then
            Return CStr(Integer.Parse(currentLabel) + 1)
        Else
            Return "1"
        End If
    End Function

    ''' <summary>
    ''' For example, color "Blue" and label "s" give "&amp;markers=color:blue|label:S|" followed by
    ''' the quoted, encoded location. Each style is separated by a pipe, and one more pipe comes
    ''' before the location whenever any style was added.
    ''' </summary>
    Private Function AddMarker(url As String, markerLocation As String, Optional color As String = Nothing, Optional label As String = Nothing, Optional icon As String = Nothing) As String
        Dim appended As Boolean = False
        url += "&markers="
        ' Comparing a String with Nothing in VB treats an empty string as Nothing too, so empty
        ' values are skipped like missing ones.
        If icon <> Nothing Then
            url += $"icon:{icon}"
            appended = True
        End If
        If color <> Nothing Then
            If appended Then
                url += "|"
            End If
            url += $"color:{LCase(color)}"
            appended = True
        End If
        If label <> Nothing Then
            If appended Then
                url += "|"
            End If
            url += $"label:{label.ToUpper()}"
            appended = True
        End If
        If appended Then
            url += "|"
        End If
        ' The location is quoted so commas and spaces inside an address stay one value, and encoded
        ' so "&", "#" or "+" in it stay part of the address.
        url += Uri.EscapeDataString($"""{markerLocation}""")
        Return url
    End Function

End Module
