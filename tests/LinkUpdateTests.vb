Imports DocumentFormat.OpenXml.Packaging
Imports DalmeVex.Tests.SampleWorkbooks
Imports <xmlns:w="http://schemas.openxmlformats.org/wordprocessingml/2006/main">
Imports <xmlns:mc="http://schemas.openxmlformats.org/markup-compatibility/2006">
Imports <xmlns:wps="http://schemas.microsoft.com/office/word/2010/wordprocessingShape">
Imports <xmlns:wp="http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing">
Imports <xmlns:a="http://schemas.openxmlformats.org/drawingml/2006/main">
Imports <xmlns:v="urn:schemas-microsoft-com:vml">
Imports <xmlns:p="http://schemas.openxmlformats.org/presentationml/2006/main">
Imports <xmlns:r="http://schemas.openxmlformats.org/officeDocument/2006/relationships">

<Collection("AddIn")>
Public Class LinkUpdateTests
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    ''' <summary>
    ''' A report linking an Excel range as a simple field, another workbook as a complex field, a
    ''' third in a text box (both branches of mc:AlternateContent), and a Word file.
    ''' </summary>
    Private Shared Function WordReport(folder As String) As String
        ' Word writes both branches of mc:AlternateContent, so the same text-box link is built
        ' once and put into both; the count check below expects both copies rewritten. Backslashes
        ' are doubled, as paths in field codes require.
        Dim textBoxLink = <w:txbxContent><w:p><w:fldSimple w:instr=" LINK Excel.Sheet.8 &quot;C:\\Data\\Old.xls&quot; &quot;Sheet1!R1C1&quot; \a \f 4 \h "><w:r><w:t>3</w:t></w:r></w:fldSimple></w:p></w:txbxContent>
        ' The complex field splits its LINK instruction into an instrText run between begin,
        ' separate and end runs, unlike the fldSimple fields that carry it in w:instr.
        Dim document =
            <w:document>
                <w:body>
                    <w:p><w:fldSimple w:instr=" LINK Excel.Sheet.12 &quot;C:\\Data\\Old.xlsx&quot; &quot;Sheet1!R1C1:R2C2&quot; \a \f 4 \h "><w:r><w:t>1</w:t></w:r></w:fldSimple></w:p>
                    <w:p>
                        <w:r><w:fldChar w:fldCharType="begin"/></w:r>
                        <w:r><w:instrText xml:space="preserve"> LINK Excel.SheetMacroEnabled.12 "/data/Budget.xlsm" "" \a \f 4 \h </w:instrText></w:r>
                        <w:r><w:fldChar w:fldCharType="separate"/></w:r>
                        <w:r><w:t>2</w:t></w:r>
                        <w:r><w:fldChar w:fldCharType="end"/></w:r>
                    </w:p>
                    <w:p><w:fldSimple w:instr=" LINK Word.Document.12 &quot;C:\\Data\\Notes.docx&quot; &quot;&quot; \a \t "><w:r><w:t>4</w:t></w:r></w:fldSimple></w:p>
                    <w:p><w:r><mc:AlternateContent>
                        <mc:Choice Requires="wps"><w:drawing><wp:anchor><wp:docPr id="1" name="Text Box 1"/><a:graphic><a:graphicData uri="http://schemas.microsoft.com/office/word/2010/wordprocessingShape">
                            <wps:wsp><wps:cNvSpPr txBox="1"/><wps:txbx><%= textBoxLink %></wps:txbx></wps:wsp>
                        </a:graphicData></a:graphic></wp:anchor></w:drawing></mc:Choice>
                        <mc:Fallback><w:pict><v:shape type="#_x0000_t202"><v:textbox><%= textBoxLink %></v:textbox></v:shape></w:pict></mc:Fallback>
                    </mc:AlternateContent></w:r></w:p>
                </w:body>
            </w:document>
        Dim path = IO.Path.Combine(folder, "Report.docx")
        ' The XML literal's imported namespaces are declared on its root element, so the fed part
        ' is a valid main document.
        Using package = WordprocessingDocument.Create(path, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            Using stream As New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(document.ToString()))
                package.AddMainDocumentPart().FeedData(stream)
            End Using
        End Using
        Return path
    End Function

    Private Shared Function MainXml(path As String) As String
        ' The package is opened read-only and the main part read as raw text, so paths can be
        ' counted as plain strings.
        Using package = WordprocessingDocument.Open(path, False), reader As New IO.StreamReader(package.MainDocumentPart.GetStream())
            Return reader.ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub WordLinksToExcelFilesPointAtThisWorkbookAndOtherLinksStay()
        Dim workbook = OpenSample(fixture.Excel)
        Dim report = WordReport(workbook.Path)
        ' A free user's first click of the menu's button runs it.
        Users.SignIn(DalmeVex.SubscriptionId.LIGHT)
        Using dialogs As New Dialogs
            ' The button opens a file dialog; the queued path is typed into it and Open is
            ' clicked.
            dialogs.AnswerFile(report)
            DalmeVex.Globals.Ribbons.DalmeVexRibbon.UpdateWordLinksButton.PerformClick()
            Assert.Contains("Word update finished", dialogs.Seen)
        End Using
        Dim xml = MainXml(report)
        ' The expected target joins folder and file with "/", as the updated links are expected to
        ' read.
        Dim thisWorkbook = $"{workbook.Path}/{workbook.Name}"
        ' The simple and the complex field, and the text box's two copies.
        Assert.Equal(4, (xml.Length - xml.Replace(thisWorkbook, "").Length) \ thisWorkbook.Length)
        Assert.DoesNotContain("Old.xls", xml)
        Assert.DoesNotContain("Budget.xlsm", xml)
        ' Notes.docx is a Word file, so its link is left as it was.
        Assert.Contains("Notes.docx", xml)

        ' Add makes the new, never saved workbook active, and the update refuses it with this
        ' exact message.
        Dim unsaved = fixture.Excel.Workbooks.Add()
        Dim refused = Assert.Throws(Of Exception)(Sub() DalmeVex.WordUpdateModule.UpdateWordLinks())
        Assert.Equal("Workbook is not saved", refused.Message)
        unsaved.Close(False)
        workbook.Close(False)
    End Sub

    <Fact>
    Public Sub ExcelSourcesAreToldByTheirExtensionWithOrWithoutASheetPart()
        ' Each extension must be recognised as a bare path, with a "!"-separated sheet part, and
        ' as a file name alone.
        For Each extension In {".xlsx", ".xlsm", ".xls", ".xlm"}
            Assert.True(DalmeVex.UpdateLinksModule.IsExcelSource($"C:\Data\Book{extension}"), extension)
            Assert.True(DalmeVex.UpdateLinksModule.IsExcelSource($"/data/Book{extension}!Sheet1!R1C1"), extension)
            Assert.True(DalmeVex.UpdateLinksModule.IsExcelSource($"Book{extension}!Sheet1"), extension)
            ' The range part is everything from the "!" after the file name, the "!" included; a
            ' path without one gives an empty string.
            Assert.Equal("!Sheet1!R1C1:R2C2", DalmeVex.UpdateLinksModule.GetRangeInformation($"C:\Data\Book{extension}!Sheet1!R1C1:R2C2"))
            Assert.Equal("", DalmeVex.UpdateLinksModule.GetRangeInformation($"/data/Book{extension}"))
        Next
        Assert.False(DalmeVex.UpdateLinksModule.IsExcelSource("C:\Data\Notes.docx"))
        ' A trailing ".bak" makes the file no longer an Excel source, so the extension has to end
        ' the file part.
        Assert.False(DalmeVex.UpdateLinksModule.IsExcelSource("/data/Book.xlsx.bak"))
    End Sub

    ''' <summary>
    ''' All three relationships share this OLE object type, so only their targets tell the Excel
    ''' links apart from the Word one.
    ''' </summary>
    Private Const OLE_LINK = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/oleObject"

    ''' <summary>A slide with objects linked to a range of an Excel file, to a whole macro workbook and to a Word file.</summary>
    Private Shared Function Presentation(folder As String) As String
        ' The frame's name and the oleObj's r:id both take the id, which must match the id of the
        ' external relationship added below; p:link marks the object as linked, not embedded.
        Dim linked = Function(id As String, progId As String) _
            <p:graphicFrame><p:nvGraphicFramePr><p:cNvPr id="2" name=<%= id %>/><p:cNvGraphicFramePr/><p:nvPr/></p:nvGraphicFramePr><p:xfrm/>
                <a:graphic><a:graphicData uri="http://schemas.openxmlformats.org/presentationml/2006/ole"><p:oleObj r:id=<%= id %> progId=<%= progId %>><p:link updateAutomatic="1"/></p:oleObj></a:graphicData></a:graphic>
            </p:graphicFrame>
        Dim slide = <p:sld><p:cSld><p:spTree><p:nvGrpSpPr><p:cNvPr id="1" name=""/><p:cNvGrpSpPr/><p:nvPr/></p:nvGrpSpPr><p:grpSpPr/>
                        <%= linked("rIdOle1", "Excel.Sheet.12") %><%= linked("rIdOle2", "Excel.SheetMacroEnabled.12") %><%= linked("rIdOle3", "Word.Document.12") %>
                    </p:spTree></p:cSld></p:sld>
        Dim path = IO.Path.Combine(folder, "Deck.pptx")
        Using package = PresentationDocument.Create(path, DocumentFormat.OpenXml.PresentationDocumentType.Presentation)
            Dim main = package.AddPresentationPart()
            Dim slidePart = main.AddNewPart(Of SlidePart)("rIdSlide1")
            Using stream As New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(slide.ToString()))
                slidePart.FeedData(stream)
            End Using
            ' The Excel range link carries its sheet part after the file in the target; the update
            ' has to keep it.
            slidePart.AddExternalRelationship(OLE_LINK, New Uri("file:///C:\Data\Old.xlsx!Sheet1!R1C1:R3C3", UriKind.RelativeOrAbsolute), "rIdOle1")
            slidePart.AddExternalRelationship(OLE_LINK, New Uri("file:///data/Budget.xlsm", UriKind.RelativeOrAbsolute), "rIdOle2")
            slidePart.AddExternalRelationship(OLE_LINK, New Uri("file:///C:\Data\Notes.docx", UriKind.RelativeOrAbsolute), "rIdOle3")
            ' The presentation lists its one slide by rIdSlide1, the id given to the slide part
            ' when it was added.
            Dim deck = <p:presentation><p:sldIdLst><p:sldId id="256" r:id="rIdSlide1"/></p:sldIdLst></p:presentation>
            Using stream As New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(deck.ToString()))
                main.FeedData(stream)
            End Using
        End Using
        Return path
    End Function

    <Fact>
    Public Sub PowerPointLinksToExcelFilesPointAtThisWorkbookKeepingTheirRange()
        Dim workbook = OpenSample(fixture.Excel)
        Dim deck = Presentation(workbook.Path)
        Using dialogs As New Dialogs
            dialogs.AnswerFile(deck)
            DalmeVex.PowerPointUpdateModule.UpdatePowerPointLinks()
            Assert.Contains("Power Point update finished", dialogs.Seen)
        End Using
        Using package = PresentationDocument.Open(deck, False)
            ' Targets are unescaped before comparing, as the stored URIs may be percent-encoded.
            Dim targets = package.PresentationPart.SlideParts.Single().ExternalRelationships.ToDictionary(Function(link) link.Id, Function(link) Uri.UnescapeDataString(link.Uri.OriginalString))
            ' The Old.xlsx link now points at this workbook with its "!Sheet1!R1C1:R3C3" part
            ' kept.
            Assert.Equal($"file://{workbook.Path}/{workbook.Name}!Sheet1!R1C1:R3C3", targets("rIdOle1"))
            Assert.Equal($"file://{workbook.Path}/{workbook.Name}", targets("rIdOle2"))
            ' Only the end of the Word link is checked; it is left pointing at Notes.docx.
            Assert.EndsWith("Notes.docx", targets("rIdOle3"))
        End Using
        workbook.Close(False)
    End Sub
End Class
