' Computes straight-line distances from the first address in the selection to each later address
' and writes them into the cell next to each one. CalculateDistance gets (address, output cell)
' pairs from GetAddressesWithOutputCell and geocodes each address with GetGeoLocation, which calls
' the Google Geocoding service and turns service errors into exceptions. It then passes each pair
' of coordinates to HaversineDistance, using the unit from MainSettings.MapSettings. The first
' address only serves as the origin, so its output cell is left unchanged.
Imports System.IO
Imports System.Net
Imports Microsoft.Office.Interop.Excel
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module DistanceModule
    Private Const ADDRESS_PLACEHOLDER As String = "<ADDRESS>"
    ''' <summary>
    ''' Built once, with the decrypted key already in it; GetGeoLocation fills in the placeholder
    ''' separately for each address.
    ''' </summary>
    Private ReadOnly GEOLOCATION_URL_TEMPLATE As String = $"{My.Settings.GoogleGeocodingUrl}?key={Decrypt(GOOGLE_MAPS_API_KEY)}&address={ADDRESS_PLACEHOLDER}"

    Sub CalculateDistance()
        Dim settings As MapSettings = MainSettings.MapSettings
        Dim addressesWithOutputCell As List(Of Tuple(Of String, Range)) = GetAddressesWithOutputCell(Globals.ThisAddIn.Application.Selection)
        If addressesWithOutputCell.Count = 0 Then
            MessageBox.Show(RANGE_WITH_DATA_MESSAGE, WARNING_TITLE)
            Exit Sub
        End If
        ' Stays Nothing until the first address is geocoded and then never changes, so each later
        ' row is measured from that origin rather than from the row before it.
        Dim geoLocation1 As GeoLocation = Nothing
        For Each addressWithOutputCell As Tuple(Of String, Range) In addressesWithOutputCell
            Dim address As String = addressWithOutputCell.Item1
            Dim targetRange As Range = addressWithOutputCell.Item2
            If geoLocation1 Is Nothing Then
                geoLocation1 = GetGeoLocation(address)
            Else
                Dim geoLocation2 As GeoLocation = GetGeoLocation(address)
                Dim distance As Double = Math.Round(HaversineDistance(geoLocation1, geoLocation2, settings.DistanceUnit), 2)
                ' Written as text such as "111.2 km(s)", so the cell holds a string, not a number.
                targetRange.Value = $"{distance} {GetUnitName(settings.DistanceUnit)}(s)"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads addresses from column 1 of a single-column selection, or from column 2 otherwise, in
    ''' the selection's logical orientation. Each address is paired with the next logical column,
    ''' which is the cell to the right, or the cell below for a horizontal selection.
    ''' </summary>
    Private Function GetAddressesWithOutputCell(selectedRange As Range) As List(Of Tuple(Of String, Range))
        Dim horizontal As Boolean = IsHorizontalSelection(selectedRange)
        Dim rows As Integer = GetRowsCount(selectedRange, horizontal)
        Dim locationColumn As Integer = GetLocationColumn(GetColumnsCount(selectedRange, horizontal))
        Dim outputColumn As Integer = locationColumn + 1
        Dim addressesWithOutputCell As New List(Of Tuple(Of String, Range))
        Dim outputRange As Range = Nothing
        For row As Integer = 1 To rows
            Dim address As String = GetRange(selectedRange, row, locationColumn, horizontal).Value()
            ' Blank rows add no entry, so they are neither geocoded nor written to.
            If Not String.IsNullOrWhiteSpace(address) Then
                Dim outputCell As Range = GetRange(selectedRange, row, outputColumn, horizontal)
                If row > 1 Then
                    Union(outputRange, outputCell)
                End If
                addressesWithOutputCell.Add(New Tuple(Of String, Range)(address, outputCell))
            End If
        Next
        ' If the user declines the overwrite prompt, the list is emptied, so CalculateDistance
        ' shows its warning and stops before any web request is made.
        If Not PromptOutputOverwrite(outputRange) Then
            addressesWithOutputCell.Clear()
        End If
        Return addressesWithOutputCell
    End Function

    ''' <summary>
    ''' Great-circle distance in the unit's radius. Example: two points on the equator one degree of
    ''' longitude apart give a radicand of sin²(0.5°) ≈ 7.615e-5, so 2 × 6371.071 × asin(0.0087265)
    ''' ≈ 111.2 km.
    ''' </summary>
    Private Function HaversineDistance(geoLocation1 As GeoLocation, geoLocation2 As GeoLocation, Optional distanceUnit As DistanceUnit = DistanceUnit.KILOMETER) As Double
        Dim earthRadius As Double = GetEarthRadius(distanceUnit)
        Dim lat1Rad = geoLocation1.Latitude * Math.PI / 180.0
        Dim lat2Rad = geoLocation2.Latitude * Math.PI / 180.0
        Dim deltaLatRad = lat2Rad - lat1Rad
        Dim deltaLonRad As Double = (geoLocation2.Longitude - geoLocation1.Longitude) * Math.PI / 180.0
        Dim radicand = Math.Sin(deltaLatRad / 2.0) * Math.Sin(deltaLatRad / 2.0) + Math.Cos(lat1Rad) * Math.Cos(lat2Rad) * Math.Sin(deltaLonRad / 2.0) * Math.Sin(deltaLonRad / 2.0)
        Return 2.0 * earthRadius * Math.Asin(Math.Sqrt(radicand))
    End Function

    ''' <summary>
    ''' Any other unit gets Nothing, which as a Double is 0, so every distance becomes 0.
    ''' </summary>
    Private Function GetEarthRadius(distanceUnit As DistanceUnit) As Double
        Select Case distanceUnit
            Case DistanceUnit.KILOMETER
                Return 6371.071
            Case DistanceUnit.MILE
                Return 3958.8
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Any other unit gets Nothing, so the written text has no unit name before "(s)".
    ''' </summary>
    Function GetUnitName(distanceUnit As DistanceUnit) As String
        Select Case distanceUnit
            Case DistanceUnit.KILOMETER
                Return "km"
            Case DistanceUnit.MILE
                Return "mile"
            Case Else
                Return Nothing
        End Select
    End Function

    Function GetGeoLocation(address As String) As GeoLocation
        ' The address is encoded, so "&", "#" or "+" in it stay part of the address.
        Dim geoLocationRequest As HttpWebRequest = WebRequest.Create(GEOLOCATION_URL_TEMPLATE.Replace(ADDRESS_PLACEHOLDER, Uri.EscapeDataString(address)))
        geoLocationRequest.Method = "Get"
        Try
            Dim jsonResponse As JArray
            Using response = geoLocationRequest.GetResponse(), reader As New StreamReader(response.GetResponseStream())
                ' Keeps only the "results" array of the service's JSON reply.
                jsonResponse = JsonConvert.DeserializeObject(reader.ReadToEnd())("results")
            End Using
            ' An address the service cannot match returns an empty array; this becomes an
            ' exception naming the address, which ends the whole run.
            If jsonResponse.Count = 0 Then
                Throw New Exception($"No geo location found For address '{address}'")
            Else
                ' Only the first, best-ranked match is used, read from
                ' results[0].geometry.location in degrees.
                Dim locationJson As JObject = jsonResponse(0)("geometry")("location")
                Return New GeoLocation() With {
                    .Latitude = locationJson("lat"),
                    .Longitude = locationJson("lng")}
            End If
        Catch ex As WebException
            ' Only web failures are rewrapped with the service's own explanation; JSON or other
            ' errors pass up unchanged.
            Throw New Exception($"Failed to retrieve geo location for address '{address}'.{vbCrLf}Reason: {GetErrorMessage(ex)}")
        End Try
    End Function

    Private Function GetErrorMessage(ex As WebException) As String
        If ex.Response Is Nothing Then
            Return ex.Message
        Else
            Dim responseJson As JObject
            ' Using disposes the error response after its body is read.
            Using response = ex.Response, reader As New StreamReader(response.GetResponseStream())
                responseJson = JsonConvert.DeserializeObject(reader.ReadToEnd())
            End Using
            ' Prefers the service's "error_message" field, and falls back to the transport message
            ' when the body does not have one.
            Return If(responseJson.ContainsKey("error_message"), CType(responseJson.GetValue("error_message"), String), ex.Message)
        End If
    End Function
End Module

''' <summary>
''' Plain latitude/longitude pair in degrees, filled from the geocoding reply.
''' </summary>
Public Class GeoLocation
    Public Property Latitude As Double
    Public Property Longitude As Double
End Class
