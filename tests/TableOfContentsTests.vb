Imports Microsoft.Office.Interop.Excel
Imports DalmeVex.Tests.SampleWorkbooks

<Collection("AddIn")>
Public Class TableOfContentsTests
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    ''' <summary>
    ''' Hyperlinks are matched on their relative address such as "E4". Single throws if the cell has
    ''' no link or has more than one.
    ''' </summary>
    Private Shared Function LinkOf(sheet As Worksheet, address As String) As String
        Return sheet.Hyperlinks.Cast(Of Hyperlink)().Single(Function(link) link.Range.Address(False, False) = address).SubAddress
    End Function

    <Fact>
    Public Sub TheTableListsEachSheetThenItsItemsOneColumnPerKindAndIsRebuiltOnTheNextRun()
        Dim workbook = SampleWorkbooks.OpenSample(fixture.Excel)
        Using dialogs As New Dialogs
            dialogs.Answer(Of DalmeVex.TableOfContentsSelectionForm)(
                Sub(form)
                    ' All five item kinds are ticked, so every item column is filled on this first
                    ' run.
                    For Each kind In {form.CommentCheckBox, form.PictureCheckBox, form.TableCheckBox, form.LinkCheckBox, form.NamedRangeCheckBox}
                        kind.Checked = True
                    Next
                    form.OKButton.PerformClick()
                End Sub)
            DalmeVex.TableOfContentsModule.CreateTableOfContents()
        End Using
        Dim toc As Worksheet = workbook.Sheets("TOC")
        Assert.Equal("TABLE OF CONTENTS", Shown(toc, "A1"))
        ' The item kinds take columns D to H. After two blank columns, the workbook-level names go
        ' in column K.
        Assert.Equal({"Sheet Number", "Sheet", "Sheet Status", "Picture", "Comment", "Table", "Link", "Named range", "", "", "Workbook named ranges"},
                     Enumerable.Range(1, 11).Select(Function(column) CStr(CType(toc.Cells(2, column), Range).Text)))
        ' Each sheet's row, then its items one row down; the next sheet below the deepest column.
        Assert.Equal({"1", "Sales", "Visible", "", "", "", "", ""}, Enumerable.Range(1, 8).Select(Function(column) CStr(CType(toc.Cells(3, column), Range).Text)))
        ' Sales's items sit one row below its sheet row, one per kind column: picture, comment
        ' text, table, link and sheet-level name.
        Assert.Equal({"Logo", "Checked", "Prices", "Site", "Sales!Fruits"}, Enumerable.Range(4, 5).Select(Function(column) CStr(CType(toc.Cells(4, column), Range).Text)))
        ' Notes starts at row 5, just below the deepest Sales column. Its only item, the link,
        ' then takes row 6 in the link column G.
        Assert.Equal({"2", "Notes"}, {Shown(toc, "A5"), Shown(toc, "B5")})
        Assert.Equal("Back", Shown(toc, "G6"))
        ' Archive starts at row 7 because Notes's items used row 6. Its status reads Hidden.
        Assert.Equal({"3", "Archive", "Hidden"}, {Shown(toc, "A7"), Shown(toc, "B7"), Shown(toc, "C7")})
        ' The single workbook name is listed once from K3 down, so K4 is empty.
        Assert.Equal("Rate", Shown(toc, "K3"))
        Assert.Equal("", Shown(toc, "K4"))
        Assert.Equal("'Sales'!A1", LinkOf(toc, "B3"))
        ' A comment's link points at its cell, not at its box.
        Assert.Equal("'[Sample.xlsx]Sales'!$B$2", LinkOf(toc, "E4"))
        ' Table links cover the table's whole range, qualified with the workbook and sheet names.
        Assert.Equal("'[Sample.xlsx]Sales'!$F$1:$G$2", LinkOf(toc, "F4"))

        ' A second run clears the sheet and lists only what is chosen now.
        Dim sheetCount = workbook.Sheets.Count
        Using dialogs As New Dialogs
            ' OK is clicked without ticking any kind, so no item rows are added and the sheet rows
            ' follow one another from row 3.
            dialogs.Answer(Of DalmeVex.TableOfContentsSelectionForm)(Sub(form) form.OKButton.PerformClick())
            DalmeVex.TableOfContentsModule.CreateTableOfContents()
        End Using
        ' An unchanged sheet count shows the existing TOC sheet is cleared and reused rather than
        ' a new one being added.
        Assert.Equal(sheetCount, workbook.Sheets.Count)
        Assert.Equal({"Sales", "Notes", "Archive"}, {Shown(toc, "B3"), Shown(toc, "B4"), Shown(toc, "B5")})
        ' Empty D2 and K3 show that the item headers and workbook names from the first run were
        ' cleared.
        Assert.Equal("", Shown(toc, "D2"))
        Assert.Equal("", Shown(toc, "K3"))
        workbook.Close(False)
    End Sub
End Class
