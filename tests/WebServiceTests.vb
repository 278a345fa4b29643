Imports Microsoft.Office.Interop.Excel
Imports DalmeVex.Tests.SampleWorkbooks

''' <summary>The jobs that use the map, BLS, rates, OCR and file stand-ins of stubs/Services.</summary>
<Collection("AddIn")>
Public Class WebServiceTests
    ''' <summary>
    ''' Collection fixture that xUnit injects into every class in the "AddIn" collection, so these
    ''' tests share one Excel instance and must close every workbook they open.
    ''' </summary>
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    ''' <summary>
    ''' Takes address/value pairs, so the argument count must be even; an odd count makes
    ''' cells(index + 1) read past the end of the array. With no arguments the result is a blank
    ''' sheet in a new workbook.
    ''' </summary>
    Private Function NewSheet(ParamArray cells As String()) As Worksheet
        Dim sheet As Worksheet = fixture.Excel.Workbooks.Add().ActiveSheet
        For index = 0 To cells.Length - 1 Step 2
            sheet.Range(cells(index)).Value = cells(index + 1)
        Next
        Return sheet
    End Function

    ''' <summary>
    ''' Returns the add-in's live map settings rather than a copy, so a test that changes a value
    ''' must put it back, as the Finally block below does.
    ''' </summary>
    Private Shared ReadOnly Property MapSettings As DalmeVex.MapSettings
        Get
            Return DalmeVex.SettingsModule.MainSettings.MapSettings
        End Get
    End Property

    <Fact>
    Public Sub DistancesFromTheFirstAddressAreWrittenBesideEachOtherInTheChosenUnit()
        ' Distances are measured from the first selected address, so Paris gets an empty cell and
        ' each later row gets its distance from Paris. The ampersand address is expected to
        ' resolve like any other.
        Dim sheet = NewSheet("A1", "Paris", "A2", "London", "A3", "Berlin", "A4", "Trinidad & Tobago")
        Dim unit = MapSettings.DistanceUnit
        Try
            ' Set inside the Try so that the user's unit is restored even when an assertion fails.
            MapSettings.DistanceUnit = DalmeVex.DistanceUnit.KILOMETER
            sheet.Range("A1:A4").Select()
            DalmeVex.DistanceModule.CalculateDistance()
            Assert.Equal({"", "343.56 km(s)", "877.47 km(s)", "7193.84 km(s)"}, {Shown(sheet, "B1"), Shown(sheet, "B2"), Shown(sheet, "B3"), Shown(sheet, "B4")})

            ' Converting the kilometre results by about 0.6214 gives the mile results: 343.56 ×
            ' 0.6214 ≈ 213.48 and 877.47 × 0.6214 ≈ 545.24.
            MapSettings.DistanceUnit = DalmeVex.DistanceUnit.MILE
            Using dialogs As New Dialogs
                DalmeVex.DistanceModule.CalculateDistance()
                ' Re-running over cells that already hold results is expected to raise exactly one
                ' dialog, which the Dialogs scope captures.
                Assert.Single(dialogs.Seen)
            End Using
            Assert.Equal({"213.48 mile(s)", "545.24 mile(s)"}, {Shown(sheet, "B2"), Shown(sheet, "B3")})
        Finally
            MapSettings.DistanceUnit = unit
        End Try

        ' An address with no geo location makes the whole run throw, and the message quotes the
        ' failing address.
        sheet.Range("A5").Value = "Atlantis"
        sheet.Range("A1:A5").Select()
        Using dialogs As New Dialogs
            Dim failure = Assert.Throws(Of Exception)(Sub() DalmeVex.DistanceModule.CalculateDistance())
            Assert.Equal("No geo location found For address 'Atlantis'", failure.Message)
        End Using
        ' Closes without saving so that no workbook is left behind in the shared Excel instance.
        sheet.Parent.Close(False)
    End Sub

    <Fact>
    Public Sub AMapPictureIsPlacedUnderTheAddressesAndUnknownOnesAreReported()
        Dim sheet = NewSheet("A1", "Paris", "A2", "Atlantis", "A3", "Trinidad & Tobago")
        sheet.Range("A1:A3").Select()
        Using dialogs As New Dialogs
            DalmeVex.MapModule.CreateMap()
            Assert.Single(dialogs.Seen)
            ' All unknown addresses are gathered into one dialog: a fixed heading, two line
            ' breaks, then the unresolved entries. Resolved ones such as the ampersand address are
            ' left out.
            Assert.StartsWith($"There are some invalid marker locations.{vbCrLf}{vbCrLf}", dialogs.Seen(0))
            Assert.Contains("Atlantis", dialogs.Seen(0))
            Assert.DoesNotContain("Trinidad", dialogs.Seen(0))
        End Using
        Dim picture = sheet.Shapes.Cast(Of Shape)().Single()
        Assert.Equal(Microsoft.Office.Core.MsoShapeType.msoPicture, picture.Type)
        ' With the addresses in rows 1 to 3, the picture's top-left corner is expected in row 6,
        ' below the data rather than over it.
        Assert.Equal(6, picture.TopLeftCell.Row)

        ' One column of addresses is labelled S, then 1, 2, ...
        Dim nextLabel = GetType(DalmeVex.ThisAddIn).Assembly.GetType("DalmeVex.MapModule").GetMethod("GetNextLabel", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        ' The private shared GetNextLabel is reached by reflection. A null previous label starts
        ' at "S", "S" is followed by "1", and each number by the next one.
        Assert.Equal({"S", "1", "2"}, {CStr(nextLabel.Invoke(Nothing, {Nothing})), CStr(nextLabel.Invoke(Nothing, {"S"})), CStr(nextLabel.Invoke(Nothing, {"1"}))})
        sheet.Parent.Close(False)
    End Sub

    ''' <summary>Runs Labor and CPI with the form filled in by choose, and returns what was shown.</summary>
    Private Shared Function Bls(choose As Action(Of DalmeVex.BLSForm), Optional okEnabled As Boolean() = Nothing) As List(Of String)
        ' Each dialog the BLS run opens is handled inside this scope, and its text is collected in
        ' Seen.
        Using dialogs As New Dialogs
            dialogs.Answer(Of DalmeVex.BLSForm)(
                Sub(form)
                    choose(form)
                    ' The single-element array lets the caller read the button state after the
                    ' form is gone. The caller seeds it with True, so the assertion fails if the
                    ' callback never runs.
                    If okEnabled IsNot Nothing Then okEnabled(0) = form.OKButton.Enabled
                    ' When OK is disabled the form is closed instead, so the run ends without
                    ' writing anything.
                    If form.OKButton.Enabled Then form.OKButton.PerformClick() Else form.Close()
                End Sub)
            DalmeVex.BLSModule.BLS()
            Return dialogs.Seen
        End Using
    End Function

    <Fact>
    Public Sub LaborAndCPIWriteTheChosenSeriesMonthsNewestFirstUnderATitle()
        Dim sheet = NewSheet()
        sheet.Range("B2").Select()
        Bls(Sub(form)
                form.MeasureComboBox.SelectedItem = DalmeVex.Measure.UNEMPLOYMENT_RATE
                form.EmploymentAreaComboBox.SelectedItem = form.EmploymentAreaComboBox.Items.Cast(Of DalmeVex.Item)().Single(Function(area) area.Name = "California")
                form.EndDateTimePicker.Value = New Date(2021, 6, 1)
                form.StartDateTimePicker.Value = New Date(2020, 11, 1)
            End Sub)
        ' The title goes in the selected cell, with the date range as MM/yyyy. The header row and
        ' the data are written below it.
        Assert.Equal("Unemployment Rate: California  (11/2020 - 06/2021)", Shown(sheet, "B2"))
        Assert.Equal({"Year", "Period", "Value"}, {Shown(sheet, "B3"), Shown(sheet, "C3"), Shown(sheet, "D3")})
        Assert.Equal({"2021", "June"}, {Shown(sheet, "B4"), Shown(sheet, "C4")})
        ' November 2020 to June 2021 is 8 months, newest first, so the rows run from row 4 (June
        ' 2021) to row 11 (November 2020). Row 12 stays empty, which shows that no extra month is
        ' written.
        Assert.Equal({"2020", "November"}, {Shown(sheet, "B11"), Shown(sheet, "C11")})
        Assert.Equal("", Shown(sheet, "B12"))

        sheet.Range("F2").Select()
        Bls(Sub(form)
                form.CPIRadioButton.Checked = True
                form.SeasonalComboBox.SelectedItem = DalmeVex.Seasonal.NOT_SEASONALLY_ADJUSTED
                form.PeriodicityComboBox.SelectedItem = DalmeVex.Periodicity.MONTHLY
                form.CPIAreaComboBox.SelectedItem = form.CPIAreaComboBox.Items.Cast(Of DalmeVex.Item)().Single(Function(area) area.Name = "U.S. city average")
                form.ItemComboBox.SelectedItem = form.ItemComboBox.Items.Cast(Of DalmeVex.Item)().Single(Function(item) item.Name = "All items")
                form.EndDateTimePicker.Value = New Date(2024, 12, 1)
                form.StartDateTimePicker.Value = New Date(2024, 1, 1)
            End Sub)
        ' The CPI title starts with the periodicity, followed by the area and the item, then the
        ' date range.
        Assert.Equal("Monthly: U.S. city average All items  (01/2024 - 12/2024)", Shown(sheet, "F2"))
        Assert.Equal({"2024", "December"}, {Shown(sheet, "F4"), Shown(sheet, "G4")})
        ' January to December 2024 is 12 months, so the rows run from row 4 to row 15, again
        ' newest first.
        Assert.Equal({"2024", "January"}, {Shown(sheet, "F15"), Shown(sheet, "G15")})

        ' More than ten years keeps OK disabled.
        Dim okEnabled = {True}
        ' January 2013 to January 2024 spans eleven years, so the form leaves OK disabled and the
        ' helper closes it.
        Bls(Sub(form)
                form.EmploymentAreaComboBox.SelectedIndex = 0
                form.EndDateTimePicker.Value = New Date(2024, 1, 1)
                form.StartDateTimePicker.Value = New Date(2013, 1, 1)
            End Sub, okEnabled)
        Assert.False(okEnabled(0))
        sheet.Parent.Close(False)
    End Sub

    <Fact>
    Public Sub CurrencyConversionMultipliesTheNumbersByTheRateCachedForADay()
        ' The text cell "note" sits between two numbers to show that non-numeric cells are left as
        ' they are.
        Dim sheet = NewSheet("A1", "100", "A2", "note", "A3", "20")
        sheet.Range("A1:A3").Select()
        ' Each call opens the converter form, picks the two currencies by code, presses Convert,
        ' and converts the current selection in place.
        Dim convert = Sub(fromCode As String, toCode As String)
                          Using dialogs As New Dialogs
                              dialogs.Answer(Of DalmeVex.CurrencyConverterForm)(
                                  Sub(form)
                                      form.FromComboBox.SelectedItem = form.FromComboBox.Items.Cast(Of DalmeVex.Currency)().Single(Function(currency) currency.Code = fromCode)
                                      form.ToComboBox.SelectedItem = form.ToComboBox.Items.Cast(Of DalmeVex.Currency)().Single(Function(currency) currency.Code = toCode)
                                      form.ConvertButton.PerformClick()
                                  End Sub)
                              DalmeVex.CurrencyConverterModule.ConvertCurrency()
                          End Using
                      End Sub
        convert("USD", "EUR")
        ' Both numbers are multiplied by the same rate of about 0.9214999999924: 100 gives
        ' 92.1499999992444 and 20 gives 18.4299999998489. The full double is kept rather than
        ' rounded.
        Assert.Equal({"92.1499999992444", "note", "18.4299999998489"}, {Shown(sheet, "A1"), Shown(sheet, "A2"), Shown(sheet, "A3")})

        ' The rates are kept in exchange-rates.xml and fetched again once they are a day old.
        Dim cache = DalmeVex.Utils.APPLICATION_DATA_DIRECTORY & "/exchange-rates.xml"
        ' The stored pubDate is rewritten to two days ago in the RFC 1123 ("R") format, and the
        ' rest of the XML is left as text.
        Dim stale = IO.File.ReadAllText(cache).Replace(Xml.Linq.XDocument.Load(cache).Root.Element("pubDate").Value, Date.Now.AddDays(-2).ToString("R"))
        IO.File.WriteAllText(cache, stale)
        ' Clears the shared in-memory rate table so that the next conversion has to read the file,
        ' find it stale, and fetch again.
        GetType(DalmeVex.ThisAddIn).Assembly.GetType("DalmeVex.CurrencyConverterModule").GetField("exchangeRates", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
        convert("EUR", "USD")
        ' Converting back with the new rates returns 92.15 to exactly 100.
        Assert.Equal("100", Shown(sheet, "A1"))
        ' The cache file now carries a fresh pubDate, which shows that it was rewritten after the
        ' fetch.
        Assert.True(Date.Now.Subtract(Date.Parse(Xml.Linq.XDocument.Load(cache).Root.Element("pubDate").Value)).TotalDays < 1)

        ' Rates keep their precision, so a currency worth little does not round to nothing.
        Dim rate = Function(fromInverse As Decimal, toInverse As Decimal) DalmeVex.CurrencyConverterModule.GetRate(New DalmeVex.Currency With {.InverseRate = fromInverse}, New DalmeVex.Currency With {.InverseRate = toInverse})
        ' The rate is the from-currency's inverse rate divided by the to-currency's inverse rate.
        ' 1/8 gives 0.125, 1/0.8 gives 1.25, and 1/500 gives 0.002, which is kept as a Decimal
        ' instead of rounding to zero.
        Assert.Equal({0.125D, 1.25D, 0.002D}, {rate(1, 8), rate(1, 0.8D), rate(1, 500)})
        sheet.Parent.Close(False)
    End Sub

    <Fact>
    Public Sub OCRCopiesTheRecognisedLinesIntoTheSheetOCR()
        Dim image = IO.Path.Combine(NewFolder(), "scan.png")
        ' Draws two lines of large black text on a white background so that recognition has clear
        ' input. Disposing the bitmap, canvas and font after saving releases the file.
        Using bitmap As New Bitmap(900, 260), canvas = Drawing.Graphics.FromImage(bitmap), font As New Drawing.Font("DejaVu Sans", 36)
            canvas.Clear(Color.White)
            canvas.DrawString("Invoice 4711", font, Brushes.Black, 20, 20)
            canvas.DrawString("Total 99 dollars", font, Brushes.Black, 20, 120)
            bitmap.Save(image, Imaging.ImageFormat.Png)
        End Using
        Dim workbook = OpenSample(fixture.Excel)
        Using dialogs As New Dialogs
            ' The file dialog that PerformOCR opens is answered with the drawn image.
            dialogs.AnswerFile(image)
            DalmeVex.OCRModule.PerformOCR()
        End Using
        Dim ocr As Worksheet = workbook.Sheets("OCR")
        Assert.Equal({"Invoice 4711", "Total 99 dollars"}, {Shown(ocr, "A1"), Shown(ocr, "A2")})
        ' The OCR sheet is expected directly after the Sales sheet.
        Assert.Equal(CType(workbook.Sheets("Sales"), Worksheet).Index + 1, ocr.Index)
        workbook.Close(False)
    End Sub

    <Fact>
    Public Sub CheckingForUpdatesComparesWithTheNewestVersionAndDownloadsItsInstaller()
        Users.SignIn(DalmeVex.SubscriptionId.LIGHT)
        ' Opens settings at the About tab, presses the update button and closes the form. Message
        ' boxes are answered Yes and then Cancel, so the installer is downloaded but not run.
        Dim check = Function() As List(Of String)
                        Using dialogs As New Dialogs
                            dialogs.Answer(Of DalmeVex.SettingsForm)(
                                Sub(form)
                                    form.SettingsTabControl.SelectedTab = form.AboutTabPage
                                    form.UpdatesButton.PerformClick()
                                    form.Close()
                                End Sub)
                            dialogs.AnswerMessage(DialogResult.Yes).AnswerMessage(DialogResult.Cancel)
                            DalmeVex.SettingsModule.ShowSettings()
                            Return dialogs.Seen
                        End Using
                    End Function
        Using db = Users.Database()
            ' A stored version of 3.5.0 is expected to count as not newer.
            db.Versions.Add(New DalmeVex.Version With {.VersionNumber = "3.5.0", .Date = Date.Now, .Url = "http://127.0.0.1:8750/files/none.exe"})
            db.SaveChanges()
        End Using
        Assert.Equal({"SettingsForm", "DalmeVex is up to date"}, check())

        Using db = Users.Database()
            db.Versions.Add(New DalmeVex.Version With {.VersionNumber = "3.7.0", .Date = Date.Now, .Url = "http://127.0.0.1:8750/files/DalmeVex-3.7.0.exe"})
            db.SaveChanges()
        End Using
        ' The installer is saved in the temp folder under a name built from the version number.
        Dim installer = $"{IO.Path.GetTempPath()}/DalmeVex-3.7.0.exe"
        ' The answers are used in order: Yes to the install question, then Cancel to the run
        ' prompt.
        Assert.Equal({"SettingsForm", $"There is a new version 3.7.0{vbCrLf}{vbCrLf}Would you Like to install it?", $"Installer is downloaded at '{installer}'{vbCrLf}{vbCrLf}Click 'OK' to run installer"}, check())
        Assert.True(IO.File.Exists(installer))

        ' Versions compare part by part as numbers, and the newest is downloaded by its stored number.
        Using db = Users.Database()
            ' 3.10.0 must outrank 3.7.0, which only holds if 10 is compared with 7 as numbers
            ' rather than as text. The message shows just the numeric part, while the file name
            ' keeps the whole stored string, suffix included.
            db.Versions.Add(New DalmeVex.Version With {.VersionNumber = "3.10.0 beta", .Date = Date.Now, .Url = "http://127.0.0.1:8750/files/DalmeVex-3.7.0.exe"})
            db.SaveChanges()
        End Using
        installer = $"{IO.Path.GetTempPath()}/DalmeVex-3.10.0 beta.exe"
        Assert.Equal({"SettingsForm", $"There is a new version 3.10.0{vbCrLf}{vbCrLf}Would you Like to install it?", $"Installer is downloaded at '{installer}'{vbCrLf}{vbCrLf}Click 'OK' to run installer"}, check())
        Assert.True(IO.File.Exists(installer))
        Using db = Users.Database()
            ' Empties the versions table so that later tests start with no stored versions.
            db.Versions.RemoveRange(db.Versions)
            db.SaveChanges()
        End Using
    End Sub
End Class
