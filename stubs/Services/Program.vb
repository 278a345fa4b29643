' Stand-in for the web APIs DalmeVex calls (OpenAI completions, Google geocoding and static maps,
' BLS v2 time series, the floatrates daily USD feed, the OCR web service, installer downloads).
' It answers on http://127.0.0.1:8750/ from each request and the small tables in data/.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Xml.Linq
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module Program
    Const BASE_URL As String = "http://127.0.0.1:8750/"
    ReadOnly DataDir As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "data"))
    ReadOnly OcrDir As String = Path.Combine(Path.GetTempPath(), "dalmevex-services-ocr")
    ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Const RX As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline

    Function Main() As Integer
        Directory.CreateDirectory(OcrDir)
        Dim listener As New HttpListener()
        listener.Prefixes.Add(BASE_URL)
        Try
            listener.Start()
        Catch ex As Exception
            Console.Error.WriteLine($"Cannot listen on {BASE_URL}: {ex.Message}")
            Return 1
        End Try
        Log($"Listening on {BASE_URL}, data in {DataDir}")
        Do
            Threading.ThreadPool.QueueUserWorkItem(AddressOf Handle, listener.GetContext())
        Loop
    End Function

    Sub Handle(state As Object)
        Dim context As HttpListenerContext = state
        Dim req = context.Request, res = context.Response
        Try
            Dim q = req.RawUrl.IndexOf("?"c)
            Dim urlPath = Uri.UnescapeDataString(If(q >= 0, req.RawUrl.Substring(0, q), req.RawUrl))
            Dim query = HttpUtility.ParseQueryString(If(q >= 0, req.RawUrl.Substring(q + 1), ""))
            Log($"{req.HttpMethod} {req.RawUrl}")
            Select Case req.HttpMethod.ToUpperInvariant() & " " & urlPath
                Case "POST /v1/completions" : Completions(req, res)
                Case "GET /maps/api/geocode/json" : Geocode(query, res)
                Case "GET /maps/api/staticmap" : StaticMap(query, res)
                Case "POST /publicAPI/v2/timeseries/data/", "POST /publicAPI/v2/timeseries/data" : Bls(req, res)
                Case "GET /daily/usd.xml" : Rates(res)
                Case "POST /restservices/processDocument" : Ocr(req, query, res)
                Case Else
                    If req.HttpMethod = "GET" AndAlso urlPath.StartsWith("/files/") Then
                        ServeFile(urlPath.Substring("/files/".Length), res)
                    Else
                        SendText(res, 404, "text/plain", "Not found")
                    End If
            End Select
        Catch ex As Exception
            Log(ex.ToString())
            Try
                SendText(res, 500, "text/plain", ex.Message)
            Catch
            End Try
        End Try
    End Sub

    ' ---- helpers ----

    ''' <summary>Logging never fails a request, even when standard output is gone.</summary>
    Sub Log(line As String)
        Try
            Console.WriteLine(line)
        Catch
        End Try
    End Sub

    Sub Send(res As HttpListenerResponse, status As Integer, contentType As String, body As Byte())
        res.StatusCode = status
        res.ContentType = contentType
        res.ContentLength64 = body.Length
        res.OutputStream.Write(body, 0, body.Length)
        res.Close()
    End Sub

    Sub SendText(res As HttpListenerResponse, status As Integer, contentType As String, text As String)
        Send(res, status, contentType & "; charset=utf-8", New UTF8Encoding(False).GetBytes(text))
    End Sub

    Sub SendJson(res As HttpListenerResponse, status As Integer, json As JToken)
        SendText(res, status, "application/json", json.ToString(Formatting.None))
    End Sub

    Function ReadBytes(req As HttpListenerRequest) As Byte()
        Using buffer As New MemoryStream()
            req.InputStream.CopyTo(buffer)
            Return buffer.ToArray()
        End Using
    End Function

    Function ParseJson(req As HttpListenerRequest) As JObject
        Try
            Return JObject.Parse(Encoding.UTF8.GetString(ReadBytes(req)))
        Catch ex As JsonException
            Return Nothing
        End Try
    End Function

    ''' <summary>Rows of a data/*.csv table: lines starting with # and the header line are skipped.</summary>
    Function ReadTable(name As String) As List(Of String())
        Return File.ReadAllLines(Path.Combine(DataDir, name)).
            Where(Function(line) line.Trim() <> "" AndAlso Not line.StartsWith("#")).Skip(1).
            Select(Function(line) line.Split(","c).Select(Function(field) field.Trim()).ToArray()).ToList()
    End Function

    ''' <summary>The places.csv row (name, latitude, longitude) of a place name, or Nothing.</summary>
    Function FindPlace(name As String) As String()
        Dim key = name.Trim().Trim(""""c).Trim()
        Return ReadTable("places.csv").FirstOrDefault(Function(row) String.Equals(row(0), key, StringComparison.OrdinalIgnoreCase))
    End Function

    ' ---- OpenAI completions ----

    Sub Completions(req As HttpListenerRequest, res As HttpListenerResponse)
        ' This stub checks no API key, while the OpenAI endpoint rejects a request that lacks one
        ' with status 401.
        Dim body = ParseJson(req)
        Dim prompt = body?("prompt")
        If prompt Is Nothing OrElse prompt.Type <> JTokenType.String Then
            SendJson(res, 400, New JObject From {{"error", New JObject From {
                {"message", If(body Is Nothing, "We could not parse the JSON body of your request.", "You must provide a prompt string.")},
                {"type", "invalid_request_error"}}}})
            Return
        End If
        ' Only object, model and choices are returned here; the real response also carries id,
        ' created and usage.
        SendJson(res, 200, New JObject From {{"object", "text_completion"}, {"model", If(CStr(body("model")), "")},
            {"choices", New JArray(New JObject From {{"text", Complete(CStr(prompt))}, {"index", 0}, {"finish_reason", "stop"}})}})
    End Sub

    ''' <summary>Answers a prompt by the plain rules matching the prompts the add-in builds.</summary>
    Function Complete(prompt As String) As String
        ' Prompts are answered by fixed text patterns rather than a language model. Any prompt
        ' that none of them matches comes back whole, with "Answer: " in front.
        Dim p = prompt.Trim()
        Dim m = Regex.Match(p, "^(\S+)(?:\s+(.*?))?\s+and just return the value$", RX)
        If m.Success Then
            Dim t = m.Groups(2).Value
            Select Case m.Groups(1).Value.ToLowerInvariant()
                Case "uppercase" : Return t.ToUpperInvariant()
                Case "lowercase" : Return t.ToLowerInvariant()
                Case "reverse" : Return StrReverse(t)
                Case Else : Return t
            End Select
        End If

        m = Regex.Match(p, "^translate '(.*)' to (.+?) language$", RX)
        If m.Success Then Return $"({m.Groups(2).Value.Trim()}) {m.Groups(1).Value}"

        m = Regex.Match(p, "^correct grammar for '(.*)'$", RX)
        If m.Success Then
            Dim t = Regex.Replace(m.Groups(1).Value, " {2,}", " ").Trim()
            If t = "" Then Return t
            t = Char.ToUpper(t(0)) & t.Substring(1)
            Return If(t.EndsWith("."), t, t & ".")
        End If

        m = Regex.Match(p, "^extract (.+?) from '(.*)' in json format$", RX)
        If m.Success Then
            Dim entities = m.Groups(1).Value.Split(","c).Select(Function(e) e.Trim()).Where(Function(e) e <> "").ToList()
            Dim parts = m.Groups(2).Value.Split(","c).Select(Function(v) v.Trim()).ToList()
            Dim result As New JObject()
            For i = 0 To entities.Count - 1
                result(entities(i)) = If(i < parts.Count, parts(i), "")
            Next
            Return result.ToString(Formatting.None)
        End If

        m = Regex.Match(p, "^generate (.+) in csv format with headers$", RX)
        If m.Success Then
            Dim csv As New StringBuilder("Word,Letters")
            ' A quoted phrase is one word, and a word holding a comma is quoted as CSV does.
            For Each word In Regex.Matches(m.Groups(1).Value, """[^""]*""|[^\s,""]+").Cast(Of Match)().Select(Function(w) w.Value.Trim(""""c)).Where(Function(w) w <> "")
                csv.Append(vbLf & If(word.Contains(","), $"""{word}""", word) & "," & word.Count(AddressOf Char.IsLetter))
            Next
            Return csv.ToString()
        End If

        m = Regex.Match(p, "^create excel formula to\s+(\S+)\s*(.*)$", RX)
        If m.Success Then Return $"={m.Groups(1).Value.ToUpperInvariant()}({m.Groups(2).Value.Trim()})"

        m = Regex.Match(p, "^create a macro in VBA to\s+(.+)$", RX)
        If m.Success Then
            Dim t = Regex.Replace(m.Groups(1).Value, "\s+", " ").Trim()
            Dim name = String.Concat(t.Split(" "c).Select(Function(w) Regex.Replace(w, "[^A-Za-z]", "")).Where(Function(w) w <> "").
                                     Select(Function(w) Char.ToUpperInvariant(w(0)) & w.Substring(1).ToLowerInvariant()))
            If name = "" Then name = "Macro"
            Return $"Sub {Left(name, 255)}(){vbCrLf}    MsgBox ""{t.Replace("""", """""")}""{vbCrLf}End Sub"
        End If

        Return "Answer: " & prompt
    End Function

    ' ---- Google geocoding and static maps ----

    Sub Geocode(query As Specialized.NameValueCollection, res As HttpListenerResponse)
        ' The key parameter is never read here, whereas the Google geocoder answers REQUEST_DENIED
        ' when it is missing.
        Dim address = query("address")
        If String.IsNullOrWhiteSpace(address) Then
            SendJson(res, 400, New JObject From {
                {"error_message", "Invalid request. Missing the 'address', 'components', 'latlng' or 'place_id' parameter."},
                {"results", New JArray()}, {"status", "INVALID_REQUEST"}})
            Return
        End If
        ' Only a places.csv name equal to the address is found, ignoring case and outer quotes,
        ' while the Google geocoder also resolves partial or differently written addresses.
        Dim place = FindPlace(address)
        Dim results As New JArray()
        If place IsNot Nothing Then
            results.Add(New JObject From {
                {"formatted_address", place(0)},
                {"geometry", New JObject From {
                    {"location", New JObject From {{"lat", Double.Parse(place(1), Inv)}, {"lng", Double.Parse(place(2), Inv)}}},
                    {"location_type", "APPROXIMATE"}}},
                {"types", New JArray("locality", "political")}})
        End If
        SendJson(res, 200, New JObject From {{"results", results}, {"status", If(place Is Nothing, "ZERO_RESULTS", "OK")}})
    End Sub

    Sub StaticMap(query As Specialized.NameValueCollection, res As HttpListenerResponse)
        Dim size = Regex.Match(If(query("size"), ""), "^(\d{1,5})x(\d{1,5})$")
        Dim width = If(size.Success, Math.Min(640, CInt(size.Groups(1).Value)), 0)
        Dim height = If(size.Success, Math.Min(640, CInt(size.Groups(2).Value)), 0)
        If width < 1 OrElse height < 1 Then
            SendText(res, 400, "text/plain", "The size parameter must be WIDTHxHEIGHT in pixels, for example 640x500.")
            Return
        End If

        ' Each marker: colour, label, latitude, longitude.
        Dim markers As New List(Of Tuple(Of Color, String, Double, Double))
        Dim unknown As New List(Of String)
        For Each spec In If(query.GetValues("markers"), New String() {})
            Dim markerColor = Color.Red, label = ""
            For Each part In spec.Split("|"c).Select(Function(s) s.Trim()).Where(Function(s) s <> "")
                Dim style = Regex.Match(part, "^(color|label|size|icon|anchor|scale):(.*)$", RX)
                If style.Success Then
                    If style.Groups(1).Value.ToLower() = "color" Then markerColor = ParseColor(style.Groups(2).Value)
                    If style.Groups(1).Value.ToLower() = "label" Then label = style.Groups(2).Value.Trim().ToUpperInvariant()
                Else
                    ' A location is found only as a places.csv name. A latitude,longitude pair is
                    ' therefore reported as not geocoded here, though Google Static Maps places it
                    ' directly.
                    Dim place = FindPlace(part)
                    If place Is Nothing Then
                        unknown.Add(part.Trim(""""c))
                    Else
                        markers.Add(Tuple.Create(markerColor, label, Double.Parse(place(1), Inv), Double.Parse(place(2), Inv)))
                    End If
                End If
            Next
        Next

        ' The picture is a flat background with the pins spread to fit the frame. No map tiles are
        ' drawn, and center, zoom and maptype are not read, unlike Google Static Maps, which
        ' renders the map around them.
        Dim png As Byte()
        Using picture As New Bitmap(width, height), g = Graphics.FromImage(picture), buffer As New MemoryStream()
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.Clear(Color.FromArgb(229, 227, 223))
            If markers.Count > 0 Then
                Dim r = CSng(Math.Max(4, Math.Min(11, Math.Min(width, height) / 30)))
                Dim margin = 3 * r + 2
                Dim minLat = markers.Min(Function(k) k.Item3), maxLat = markers.Max(Function(k) k.Item3)
                Dim minLng = markers.Min(Function(k) k.Item4), maxLng = markers.Max(Function(k) k.Item4)
                Dim scaleX = If(maxLng > minLng, Math.Max(1, width - 2 * margin) / (maxLng - minLng), Double.MaxValue)
                Dim scaleY = If(maxLat > minLat, Math.Max(1, height - 2 * margin) / (maxLat - minLat), Double.MaxValue)
                Dim scale = Math.Min(scaleX, scaleY)
                If scale = Double.MaxValue Then scale = 0
                Using font As New Font(FontFamily.GenericSansSerif, r * 1.1F, FontStyle.Bold, GraphicsUnit.Pixel),
                      centred As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                    For Each marker In markers
                        ' The pin's point is on the location, its head above it.
                        Dim x = CSng(width / 2 + (marker.Item4 - (minLng + maxLng) / 2) * scale)
                        Dim y = CSng(height / 2 - (marker.Item3 - (minLat + maxLat) / 2) * scale + r)
                        Dim pin = {New PointF(x - r * 0.8F, y - 1.8F * r), New PointF(x + r * 0.8F, y - 1.8F * r), New PointF(x, y)}
                        Using fill As New SolidBrush(marker.Item1)
                            g.FillPolygon(fill, pin)
                            g.FillEllipse(fill, x - r, y - 3 * r, 2 * r, 2 * r)
                        End Using
                        g.DrawEllipse(Pens.Black, x - r, y - 3 * r, 2 * r, 2 * r)
                        If marker.Item2 <> "" Then
                            Dim c = marker.Item1
                            Dim ink = If(c.R * 0.299 + c.G * 0.587 + c.B * 0.114 > 150, Brushes.Black, Brushes.White)
                            g.DrawString(marker.Item2.Substring(0, 1), font, ink, New RectangleF(x - r, y - 3 * r, 2 * r, 2 * r), centred)
                        End If
                    Next
                End Using
            End If
            picture.Save(buffer, ImageFormat.Png)
            png = buffer.ToArray()
        End Using
        If unknown.Count > 0 Then
            Dim warning = String.Join(", ", unknown.Select(Function(u) "Marker could not be geocoded: " & u))
            res.AddHeader("X-Staticmap-API-Warning", Regex.Replace(warning, "[^\x20-\x7E]", "?"))
        End If
        Send(res, 200, "image/png", png)
    End Sub

    ''' <summary>Google's marker colours: 0xRRGGBB, 0xRRGGBBAA or a colour name; red otherwise.</summary>
    Function ParseColor(text As String) As Color
        Dim hex = Regex.Match(text.Trim(), "^0x([0-9a-f]{6})([0-9a-f]{2})?$", RX)
        If hex.Success Then
            Dim alpha = If(hex.Groups(2).Success, Convert.ToInt32(hex.Groups(2).Value, 16), 255)
            Return Color.FromArgb(alpha, Color.FromArgb(Convert.ToInt32(hex.Groups(1).Value, 16)))
        End If
        Dim named = Color.FromName(text.Trim())
        Return If(named.IsKnownColor, named, Color.Red)
    End Function

    ' ---- BLS v2 time series ----

    Sub Bls(req As HttpListenerRequest, res As HttpListenerResponse)
        Dim clock = Diagnostics.Stopwatch.StartNew()
        Dim body = ParseJson(req)
        Dim ids = TryCast(body?("seriesid"), JArray)
        If ids Is Nothing OrElse ids.Count = 0 Then
            SendJson(res, 200, New JObject From {{"status", "REQUEST_NOT_PROCESSED"}, {"responseTime", 0},
                {"message", New JArray(If(body Is Nothing, "Unable to parse the request body as JSON", "No Series specified"))}, {"Results", New JObject()}})
            Return
        End If

        Dim rows = ReadTable("bls.csv")
        Dim messages As New JArray()
        Dim startYear, endYear As Integer
        Dim hasStart = Integer.TryParse(CStr(body("startyear")), startYear)
        Dim hasEnd = Integer.TryParse(CStr(body("endyear")), endYear)
        ' Without years, the latest three years of the table are served.
        If Not hasEnd Then endYear = Math.Max(If(hasStart, startYear, 0), rows.Max(Function(row) CInt(row(1))))
        If Not hasStart Then startYear = endYear - 2
        If startYear > endYear Then
            Dim swap = startYear : startYear = endYear : endYear = swap
        End If
        If endYear - startYear >= 20 Then
            startYear = endYear - 19
            messages.Add("Year range has been reduced to the system-allowed limit of 20 years.")
        End If

        ' The catalog, calculations and annualaverage options are not read, so each series carries
        ' only its table rows, while BLS v2 adds those sections for a registered key.
        Dim series As New JArray()
        For Each id In ids.Select(Function(token) CStr(token).Trim().ToUpperInvariant())
            Dim known = rows.Where(Function(row) String.Equals(row(0), id, StringComparison.OrdinalIgnoreCase)).ToList()
            Dim data As New JArray()
            If known.Count = 0 Then
                messages.Add($"Series does not exist for Series {id}")
            Else
                For Each row In known.Where(Function(k) CInt(k(1)) >= startYear AndAlso CInt(k(1)) <= endYear).
                                      OrderByDescending(Function(k) CInt(k(1))).ThenByDescending(Function(k) k(2), StringComparer.Ordinal)
                    data.Add(New JObject From {{"year", row(1)}, {"period", row(2)}, {"periodName", row(3)}, {"value", row(4)},
                                               {"footnotes", New JArray(New JObject())}})
                Next
                Dim years = known.Select(Function(k) CInt(k(1))).ToList()
                For y = startYear To endYear
                    If Not years.Contains(y) Then messages.Add($"No Data Available for Series {id} Year: {y}")
                Next
            End If
            series.Add(New JObject From {{"seriesID", id}, {"data", data}})
        Next
        SendJson(res, 200, New JObject From {{"status", "REQUEST_SUCCEEDED"}, {"responseTime", clock.ElapsedMilliseconds},
                                            {"message", messages}, {"Results", New JObject From {{"series", series}}}})
    End Sub

    ' ---- floatrates daily USD feed ----

    Sub Rates(res As HttpListenerResponse)
        Dim published = DateTime.UtcNow.ToString("R", Inv)
        Dim channel =
<channel>
    <title>XML Daily Foreign Exchange Rates for U.S. Dollar (USD)</title>
    <link><%= BASE_URL %>daily/usd.xml</link>
    <baseCurrency>USD</baseCurrency>
    <pubDate><%= published %></pubDate>
    <%= From row In ReadTable("rates.csv") Where row(0).ToUpperInvariant() <> "USD"
        Let rate = Decimal.Parse(row(2), Inv)
        Select
        <item>
            <title>1 USD = <%= rate.ToString(Inv) & " " & row(0).ToUpperInvariant() %></title>
            <pubDate><%= published %></pubDate>
            <baseCurrency>USD</baseCurrency>
            <baseName>U.S. Dollar</baseName>
            <targetCurrency><%= row(0).ToUpperInvariant() %></targetCurrency>
            <targetName><%= row(1) %></targetName>
            <exchangeRate><%= rate.ToString(Inv) %></exchangeRate>
            <inverseRate><%= Math.Round(1D / rate, 10).ToString(Inv) %></inverseRate>
        </item> %>
</channel>
        SendText(res, 200, "text/xml", "<?xml version=""1.0"" encoding=""utf-8""?>" & vbLf & channel.ToString())
    End Sub

    ' ---- OCR web service ----

    Sub Ocr(req As HttpListenerRequest, query As Specialized.NameValueCollection, res As HttpListenerResponse)
        ' Only the presence of a Basic header is checked here; the user name and license code
        ' inside it are never verified, unlike the real OCR service.
        If Not If(req.Headers("Authorization"), "").StartsWith("Basic ", StringComparison.OrdinalIgnoreCase) Then
            res.AddHeader("WWW-Authenticate", "Basic realm=""OCR""")
            SendJson(res, 401, New JObject From {{"ErrorMessage", "Send your user name and license code with basic authentication."}})
            Return
        End If
        ' Only xlsx output is made here, while the real service also offers formats such as doc,
        ' docx, pdf and txt.
        Dim format = If(query("outputformat"), "xlsx")
        If Not format.Equals("xlsx", StringComparison.OrdinalIgnoreCase) Then
            SendJson(res, 400, New JObject From {{"ErrorMessage", $"Output format '{format}' is not supported here; use xlsx."}})
            Return
        End If
        Dim document = ReadBytes(req)
        ' Only image files go to tesseract (a text file would be read as a list of image paths).
        Dim head = Encoding.GetEncoding(28591).GetString(document, 0, Math.Min(4, document.Length))
        ' PDF and other documents are refused here, though the real OCR service reads PDF files.
        If Not Regex.IsMatch(head, "^(\x89PNG|\xFF\xD8|GIF8|II\*\x00|MM\x00\*|BM|P[1-6]|RIFF)") Then
            SendJson(res, 400, New JObject From {{"ErrorMessage", If(document.Length = 0, "No document was posted.",
                "Only images (PNG, JPEG, GIF, TIFF, BMP, PNM, WebP) can be read here, not PDF or other documents.")}})
            Return
        End If

        Dim input = Path.GetTempFileName()
        Dim text As String
        Try
            File.WriteAllBytes(input, document)
            Dim start As New Diagnostics.ProcessStartInfo("tesseract", $"""{input}"" stdout") With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True,
                .StandardOutputEncoding = Encoding.UTF8}
            Using tesseract = Diagnostics.Process.Start(start)
                Dim errors = tesseract.StandardError.ReadToEndAsync()
                text = tesseract.StandardOutput.ReadToEnd()
                tesseract.WaitForExit()
                If tesseract.ExitCode <> 0 Then
                    SendJson(res, 400, New JObject From {{"ErrorMessage", "The document could not be read: " & errors.Result.Trim()}})
                    Return
                End If
            End Using
        Catch ex As ComponentModel.Win32Exception
            SendJson(res, 500, New JObject From {{"ErrorMessage", "OCR is unavailable: tesseract (Debian package tesseract-ocr) is not installed."}})
            Return
        Finally
            File.Delete(input)
        End Try

        ' Each trimmed, non-blank line of recognised text becomes one row in column A of a single
        ' sheet, so the page's columns and spacing are dropped.
        Dim lines = text.Split({vbCr, vbLf}, StringSplitOptions.None).Select(Function(line) line.Trim()).Where(Function(line) line <> "").ToList()
        Dim fileName = Guid.NewGuid().ToString() & ".xlsx"
        Using workbook As New ClosedXML.Excel.XLWorkbook()
            Dim sheet = workbook.Worksheets.Add("Page 1")
            For i = 0 To lines.Count - 1
                sheet.Cell(i + 1, 1).Value = lines(i)
            Next
            workbook.SaveAs(Path.Combine(OcrDir, fileName))
        End Using
        ' ProcessedPages is always 1 here, even when tesseract has read several pages of a
        ' multi-page TIFF.
        Dim answer As New JObject From {{"ErrorMessage", ""}, {"ProcessedPages", 1}, {"OutputFileUrl", $"{BASE_URL}files/ocr/{fileName}"}}
        If String.Equals(query("gettext"), "true", StringComparison.OrdinalIgnoreCase) Then
            answer("OCRText") = New JArray(New Object() {New JArray(String.Join(vbCrLf, lines))})
        End If
        SendJson(res, 200, answer)
    End Sub

    ' ---- downloads ----

    Sub ServeFile(relativePath As String, res As HttpListenerResponse)
        Dim root = Path.Combine(DataDir, "files")
        If relativePath.StartsWith("ocr/") Then
            root = OcrDir
            relativePath = relativePath.Substring(4)
        End If
        Dim full = Path.GetFullPath(Path.Combine(root, relativePath))
        If Not full.StartsWith(root & Path.DirectorySeparatorChar) OrElse Not File.Exists(full) Then
            SendText(res, 404, "text/plain", "Not found")
            Return
        End If
        Dim type = If(full.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase),
                      "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet", "application/octet-stream")
        Send(res, 200, type, File.ReadAllBytes(full))
    End Sub
End Module
