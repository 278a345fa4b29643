''' <summary>
''' Modal dialog that lets the user pick a source and target currency from the loaded rates and
''' shows the rate between them along with the publish date. Convert stays disabled until both are
''' chosen. Pressing it returns OK, and the caller then reads the rate back from RateValueLabel.
''' </summary>
Public Class CurrencyConverterForm

    Public Sub New(exchangeRates As ExchangeRates)

        InitializeComponent()
        Icon = My.Resources.DalmeVex_Standalone
        CenterToParent()
        PopulateCurrencies(exchangeRates)

    End Sub

    Private Sub PopulateCurrencies(exchangeRates As ExchangeRates)
        ConvertButton.Enabled = False
        ' Both lists hold the same Currency objects, and ToString supplies the text shown for
        ' each.
        For Each item As Currency In exchangeRates.Currencies
            FromComboBox.Items.Add(item)
            ToComboBox.Items.Add(item)
        Next
        DateValueLabel.Text = exchangeRates.PublishDate
    End Sub

    Private Sub ComboBox_Change(sender As Object, e As EventArgs) Handles FromComboBox.SelectedIndexChanged, ToComboBox.SelectedIndexChanged
        Dim bothSelected As Boolean = IsSelected(FromComboBox) AndAlso IsSelected(ToComboBox)
        ConvertButton.Enabled = bothSelected

        If bothSelected Then
            Dim fromCurrency = DirectCast(FromComboBox.SelectedItem, Currency)
            Dim toCurrency = DirectCast(ToComboBox.SelectedItem, Currency)
            ' The Decimal from GetRate becomes label text here, and the caller parses that text
            ' back into a Decimal.
            RateValueLabel.Text = GetRate(fromCurrency, toCurrency)
        End If

    End Sub

    Private Sub ConvertButton_Click(sender As Object, e As EventArgs) Handles ConvertButton.Click
        ' Setting DialogResult closes a form shown with ShowDialog and returns this value to the
        ' caller.
        DialogResult = DialogResult.OK
    End Sub

End Class
