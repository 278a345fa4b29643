' Converts amounts between currencies using rates downloaded as XML from a configured URL and
' cached in a file in the application data directory. The ribbon macro ConvertCurrency shows a
' dialog and multiplies the selected numeric cells by the chosen rate, while the Excel function
' EXCH converts a single value. Both share the module's exchangeRates field, but only EXCH fills
' currencyCodes, so the first EXCH call reloads the rates even after the macro has loaded them.
' Every load passes through GetExchangeRates(stream), which appends a USD entry with InverseRate
' 1.
Imports System.Net
Imports System.IO
Imports System.Xml.Serialization
Imports ExcelDna.Integration
Imports Microsoft.Office.Interop

Public Module CurrencyConverterModule

    Private Const USD_CURRENCY As String = "USD"
    Private Const USD_CURRENCY_NAME As String = "U.S. Dollar"

    ''' <summary>
    ''' Filled on first use by either entry point, and kept for the rest of the session.
    ''' </summary>
    Private exchangeRates As ExchangeRates = Nothing
    Private currencyCodes As Dictionary(Of String, Currency)
    Private ReadOnly EXCHANGE_RATES_FILE_PATH = $"{APPLICATION_DATA_DIRECTORY}/exchange-rates.xml"

    Public Sub ConvertCurrency()

        ' The rates are loaded only once per session, so a dialog opened later reuses the first
        ' rates even if they have gone stale.
        If exchangeRates Is Nothing Then
            exchangeRates = GetExchangeRates()
        End If

        Dim converterForm As New CurrencyConverterForm(exchangeRates)
        If converterForm.ShowDialog = DialogResult.OK Then
            ' The form stores the rate in the label as text, so it is parsed back here. A label
            ' that was never set would make this parse throw.
            Dim rate As Decimal = Decimal.Parse(converterForm.RateValueLabel.Text)
            For Each selectedCell As Excel.Range In Globals.ThisAddIn.Application.Selection
                ' Cells that are empty or hold text are left unchanged.
                If (IsNumeric(selectedCell.Value())) Then
                    selectedCell.Value() = selectedCell.Value() * rate
                End If
            Next

        End If

    End Sub

    Private Function GetExchangeRates() As ExchangeRates

        If File.Exists(EXCHANGE_RATES_FILE_PATH) Then
            Try
                Dim exchangeRates As ExchangeRates = ReadExchangeRatesFromFile()
                Dim lastPublishDate As Date = Date.Parse(exchangeRates.PublishDate)
                Dim elapsedDays As Double = Date.Now.Subtract(lastPublishDate).TotalDays
                ' Floor means a new download happens only once at least one full day has passed
                ' since the published date. For example, 0.9 days floors to 0 and keeps the file.
                If Math.Floor(elapsedDays) > 0 Then
                    Try
                        exchangeRates = DownloadExchangeRates()
                    Catch ex As Exception
                        ' A failed refresh is only reported, and the older rates from the file are
                        ' still returned.
                        MessageBox.Show(ex.Message, ERROR_TITLE)
                    End Try
                End If
                Return exchangeRates
            Catch ex As Exception When TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is IOException
                MessageBox.Show("Failed to load exchange rates from file, new exchange rates will be downloaded", ERROR_TITLE)
                Return DownloadExchangeRates()
            End Try
        Else
            Return DownloadExchangeRates()
        End If

    End Function

    Private Function DownloadExchangeRates() As ExchangeRates

        Dim exchangeRatesRequest As HttpWebRequest = WebRequest.Create(My.Settings.FloatRatesUsdUrl)
        exchangeRatesRequest.Method = "GET"

        Try
            ' The response is buffered in memory because it is read twice: once to save to disk,
            ' then once to deserialize.
            Using httpWebResponse = DirectCast(exchangeRatesRequest.GetResponse(), HttpWebResponse), stream As New MemoryStream()
                httpWebResponse.GetResponseStream().CopyTo(stream)
                ' Each reader starts from the current position, so the stream must be rewound
                ' before both the save and the parse.
                stream.Position = 0
                WriteExchangeRatesToFile(stream)
                stream.Position = 0
                Return GetExchangeRates(stream)
            End Using
        Catch ex As WebException
            ' Callers catch this general Exception rather than WebException. In the no-file and
            ' corrupt-file paths it reaches the caller of GetExchangeRates.
            Throw New Exception($"Failed to download latest exchange rates.{vbCrLf}Reason: {ex.Message}")
        End Try

    End Function

    Private Function ReadExchangeRatesFromFile() As ExchangeRates
        Using stream As Stream = File.OpenRead(EXCHANGE_RATES_FILE_PATH)
            Return GetExchangeRates(stream)
        End Using
    End Function

    Private Sub WriteExchangeRatesToFile(exchangeRates As Stream)
        Try
            SaveToFile(EXCHANGE_RATES_FILE_PATH, exchangeRates)
        Catch ex As Exception
            ' A failed save still lets the downloaded rates be used; only the next session's cache
            ' is affected.
            MessageBox.Show($"Failed to save exchange rates to disk.{vbCrLf}Reason: {ex.Message}")
        End Try
    End Sub

    Private Function GetExchangeRates(stream As Stream) As ExchangeRates

        Dim serializer As New XmlSerializer(GetType(ExchangeRates))
        Dim exchangeRates As ExchangeRates = DirectCast(serializer.Deserialize(stream), ExchangeRates)
        ' USD is added after every deserialization, so it can be chosen as a source or target with
        ' a rate of 1.
        exchangeRates.Currencies.Add(New Currency() With {
            .Code = USD_CURRENCY,
            .Name = USD_CURRENCY_NAME,
            .InverseRate = 1
        })
        Return exchangeRates

    End Function

    ''' <summary>
    ''' Convert from one currency to another
    ''' </summary>
    ''' <param name="fromCurrencyCode">From currency represented by 3 letter code</param>
    ''' <param name="toCurrencyCode">To currency represented by 3 letter code</param>
    ''' <param name="value">Value to be converted</param>
    <ExcelFunction(Description:="Convert from one currency to another", Name:="EXCH")>
    Public Function ConvertCurrency(<ExcelArgument("From currency represented by 3 letter code")> fromCurrencyCode As String, <ExcelArgument("To currency represented by 3 letter code")> toCurrencyCode As String, <ExcelArgument("Value to be converted")> value As String) As Object

        ' Users without access get #N/A in the cell instead of a value.
        If UserService.GetInstance.HasAccessToUDF() Then
            If currencyCodes Is Nothing Then
                UpdateExchangeRates()
            End If

            ' Lookups use uppercase, so the keys only match if the stored codes are uppercase. A
            ' code with no entry makes the indexer throw KeyNotFoundException.
            Dim fromCurrency As Currency = currencyCodes(fromCurrencyCode.ToUpper)
            Dim toCurrency As Currency = currencyCodes(toCurrencyCode.ToUpper)

            ' For example, InverseRate 1.10 for the source and 1 for USD gives 1.10, so "100"
            ' returns 110.
            Return Decimal.Parse(value) * GetRate(fromCurrency, toCurrency)
        Else
            Return ExcelError.ExcelErrorNA
        End If

    End Function

    Private Sub UpdateExchangeRates()
        exchangeRates = GetExchangeRates()
        currencyCodes = GetCurrencyCodes(exchangeRates)
    End Sub

    Private Function GetCurrencyCodes(exchangeRates As ExchangeRates) As Dictionary(Of String, Currency)

        Dim currencyCodes As New Dictionary(Of String, Currency)
        For Each item In exchangeRates.Currencies
            ' Add throws ArgumentException if the same code appears twice.
            currencyCodes.Add(item.Code, item)
        Next
        Return currencyCodes

    End Function

    Public Function GetRate(fromCurrency As Currency, toCurrency As Currency) As Decimal
        ' The rate keeps its precision, so a currency worth little, such as the yen, does not round
        ' to 0. A zero InverseRate in toCurrency throws DivideByZeroException.
        Return fromCurrency.InverseRate / toCurrency.InverseRate
    End Function

End Module

<XmlRoot("channel")>
Public Class ExchangeRates
    <XmlElement("pubDate")>
    Public Property PublishDate As String
    <XmlElement("item")>
    Public Property Currencies As List(Of Currency)
End Class

<XmlRoot("item")>
Public Class Currency
    <XmlElement("targetCurrency")>
    Public Property Code As String
    <XmlElement("targetName")>
    Public Property Name As String
    <XmlElement("inverseRate")>
    Public Property InverseRate As Decimal

    Public Overrides Function ToString() As String
        Return $"{Code} ({Name})"
    End Function
End Class
