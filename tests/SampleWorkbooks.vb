Imports ClosedXML.Excel
Imports Microsoft.Office.Interop.Excel

''' <summary>
''' The workbooks a user brings to the jobs, made with ClosedXML and opened in the stand-in Excel
''' as a user opens a file.
''' </summary>
Friend Module SampleWorkbooks

    Friend Function NewFolder() As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "dalmevex-tests", Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Sales: items with prices, a SUM, a formula on Notes, row 4 and column D hidden, a plain-text comment on
    ''' B2, the sheet name Fruits, print area A1:C5, the table Prices, a web link and the picture Logo. Notes: the
    ''' workbook name Rate and a link to Sales. Archive: a hidden sheet with a formula.
    ''' </summary>
    Friend Function OpenSample(excel As Application, Optional fileName As String = "Sample.xlsx") As Workbook
        Dim path = IO.Path.Combine(NewFolder(), fileName)
        Using book As New XLWorkbook()
            Dim sales = book.Worksheets.Add("Sales")
            sales.Cell("A1").Value = "Item" : sales.Cell("B1").Value = "Price" : sales.Cell("C1").Value = "Qty"
            sales.Cell("A2").Value = "Apple" : sales.Cell("B2").Value = 1.5 : sales.Cell("C2").Value = 2
            sales.Cell("A3").Value = "Pear" : sales.Cell("B3").Value = 2.25 : sales.Cell("C3").Value = 4
            sales.Cell("A4").Value = "Plum" : sales.Cell("B4").Value = 3 : sales.Cell("C4").Value = 1
            sales.Cell("A5").Value = "Total" : sales.Cell("B5").FormulaA1 = "SUM(B2:B4)" : sales.Cell("C5").FormulaA1 = "Notes!B1*2"
            sales.Cell("D2").Value = "secret"
            sales.Row(4).Hide()
            sales.Column(4).Hide()
            sales.Cell("B2").GetComment().AddText("Checked")
            sales.DefinedNames.Add("Fruits", "Sales!$A$2:$A$4")
            sales.PageSetup.PrintAreas.Add("A1:C5")
            sales.Cell("F1").Value = "Fruit" : sales.Cell("G1").Value = "Cost"
            sales.Cell("F2").Value = "Fig" : sales.Cell("G2").Value = 5
            sales.Range("F1:G2").CreateTable("Prices")
            sales.Cell("A7").Value = "Site"
            sales.Cell("A7").SetHyperlink(New XLHyperlink(New Uri("https://example.com/")))
            Using picture As New IO.MemoryStream, bitmap As New Drawing.Bitmap(8, 8)
                bitmap.Save(picture, Drawing.Imaging.ImageFormat.Png)
                sales.AddPicture(picture).MoveTo(sales.Cell("E9")).Name = "Logo"
            End Using
            Dim notes = book.Worksheets.Add("Notes")
            notes.Cell("A1").Value = "Rate" : notes.Cell("B1").Value = 0.5
            book.DefinedNames.Add("Rate", "Notes!$B$1")
            notes.Cell("A2").Value = "Back"
            notes.Cell("A2").SetHyperlink(New XLHyperlink("Sales!A1"))
            Dim archive = book.Worksheets.Add("Archive")
            archive.Cell("A1").FormulaA1 = "1+1"
            archive.Hide()
            book.SaveAs(path)
        End Using
        ' Its comment as other tools write it: plain text, not runs.
        Using document = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(path, True)
            For Each commentText In document.WorkbookPart.WorksheetParts.Where(Function(part) part.WorksheetCommentsPart IsNot Nothing).SelectMany(Function(part) part.WorksheetCommentsPart.Comments.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.CommentText)()).ToList()
                Dim plain = commentText.InnerText
                commentText.RemoveAllChildren()
                commentText.AppendChild(New DocumentFormat.OpenXml.Spreadsheet.Text(plain))
            Next
        End Using
        Return excel.Workbooks.Open(path)
    End Function

    ''' <summary>What a cell shows, as text.</summary>
    Friend Function Shown(sheet As Worksheet, address As String) As String
        Return CStr(sheet.Range(address).Text)
    End Function
End Module
