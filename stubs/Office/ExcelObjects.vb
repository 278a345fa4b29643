' Stand-in for Microsoft.Office.Interop.Excel, continued: the objects of a worksheet (names, print
' area, hyperlinks, comments, shapes, buttons, tables, protection) on ClosedXML.
Imports ClosedXML.Excel
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Excel

    Public Class Protection
        Private ReadOnly protection As IXLSheetProtection

        Friend Sub New(protection As IXLSheetProtection)
            Me.protection = protection
        End Sub

        Private Function Allows(element As XLSheetProtectionElements) As Boolean
            Return protection.AllowedElements.HasFlag(element)
        End Function

        Public ReadOnly Property AllowFormattingCells As Boolean
            Get
                Return Allows(XLSheetProtectionElements.FormatCells)
            End Get
        End Property
        Public ReadOnly Property AllowFormattingColumns As Boolean
            Get
                Return Allows(XLSheetProtectionElements.FormatColumns)
            End Get
        End Property
        Public ReadOnly Property AllowFormattingRows As Boolean
            Get
                Return Allows(XLSheetProtectionElements.FormatRows)
            End Get
        End Property
        Public ReadOnly Property AllowInsertingColumns As Boolean
            Get
                Return Allows(XLSheetProtectionElements.InsertColumns)
            End Get
        End Property
        Public ReadOnly Property AllowInsertingRows As Boolean
            Get
                Return Allows(XLSheetProtectionElements.InsertRows)
            End Get
        End Property
        Public ReadOnly Property AllowInsertingHyperlinks As Boolean
            Get
                Return Allows(XLSheetProtectionElements.InsertHyperlinks)
            End Get
        End Property
        Public ReadOnly Property AllowDeletingColumns As Boolean
            Get
                Return Allows(XLSheetProtectionElements.DeleteColumns)
            End Get
        End Property
        Public ReadOnly Property AllowDeletingRows As Boolean
            Get
                Return Allows(XLSheetProtectionElements.DeleteRows)
            End Get
        End Property
        Public ReadOnly Property AllowSorting As Boolean
            Get
                Return Allows(XLSheetProtectionElements.Sort)
            End Get
        End Property
        Public ReadOnly Property AllowFiltering As Boolean
            Get
                Return Allows(XLSheetProtectionElements.AutoFilter)
            End Get
        End Property
        Public ReadOnly Property AllowUsingPivotTables As Boolean
            Get
                Return Allows(XLSheetProtectionElements.PivotTables)
            End Get
        End Property
    End Class

    Public Class Window
        Private ReadOnly sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        Public Property DisplayGridlines As Boolean
            Get
                Return sheet.ShowGridLines
            End Get
            Set(value As Boolean)
                sheet.ShowGridLines = value
            End Set
        End Property
    End Class

    ''' <summary>The print area as Excel gives it: "$A$1:$C$9", empty when none.</summary>
    Public Class PageSetup
        Private ReadOnly sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        Public Property PrintArea As String
            Get
                Return String.Join(",", sheet.Sheet.PageSetup.PrintAreas.Select(Function(area) area.RangeAddress.ToStringFixed(ClosedXML.Excel.XLReferenceStyle.A1, False)))
            End Get
            Set(value As String)
                sheet.Sheet.PageSetup.PrintAreas.Clear()
                If Not String.IsNullOrEmpty(value) Then
                    For Each part In value.Split(","c)
                        sheet.Sheet.PageSetup.PrintAreas.Add(part.Trim())
                    Next
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A defined name. Sheet-level names read "Sheet1!Name"; a sheet's print area is the name
    ''' "Sheet1!Print_Area", as in Excel.
    ''' </summary>
    Public Class Name
        Private ReadOnly definedName As IXLDefinedName
        Private ReadOnly printAreaSheet As Worksheet

        Public ReadOnly Property Parent As Object

        Friend Sub New(parent As Object, definedName As IXLDefinedName, Optional printAreaSheet As Worksheet = Nothing)
            Me.Parent = parent
            Me.definedName = definedName
            Me.printAreaSheet = printAreaSheet
        End Sub

        Public ReadOnly Property Name As String
            Get
                If printAreaSheet IsNot Nothing Then Return $"{printAreaSheet.Name}!Print_Area"
                If TypeOf Parent Is Worksheet Then Return $"{CType(Parent, Worksheet).Name}!{definedName.Name}"
                Return definedName.Name
            End Get
        End Property

        Public ReadOnly Property RefersTo As Object
            Get
                If printAreaSheet IsNot Nothing Then Return "=" & String.Join(",", printAreaSheet.Sheet.PageSetup.PrintAreas.Select(Function(area) area.RangeAddress.ToStringFixed(ClosedXML.Excel.XLReferenceStyle.A1, True)))
                Return "=" & definedName.RefersTo
            End Get
        End Property

        Public Sub Delete()
            If printAreaSheet IsNot Nothing Then
                printAreaSheet.Sheet.PageSetup.PrintAreas.Clear()
            Else
                definedName.Delete()
            End If
        End Sub
    End Class

    ''' <summary>The names of a workbook (its own and every sheet's) or of one sheet.</summary>
    Public Class Names
        Implements IEnumerable
        Private ReadOnly workbook As Workbook
        Private ReadOnly sheet As Worksheet

        Friend Sub New(workbook As Workbook, sheet As Worksheet)
            Me.workbook = workbook
            Me.sheet = sheet
        End Sub

        Private Iterator Function SheetNames(ofSheet As Worksheet) As IEnumerable(Of Name)
            For Each definedName In ofSheet.Sheet.DefinedNames.ToList()
                Yield New Name(ofSheet, definedName)
            Next
            If ofSheet.Sheet.PageSetup.PrintAreas.Any() Then Yield New Name(ofSheet, Nothing, ofSheet)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            If sheet IsNot Nothing Then Return SheetNames(sheet).ToList().GetEnumerator()
            Dim all = workbook.Book.DefinedNames.Select(Function(definedName) New Name(workbook, definedName)).ToList()
            For Each ofSheet As Worksheet In workbook.Sheets
                all.AddRange(SheetNames(ofSheet))
            Next
            Return all.GetEnumerator()
        End Function
    End Class

    Public Class Hyperlink
        Private ReadOnly sheet As Worksheet
        Private ReadOnly link As XLHyperlink

        Friend Sub New(sheet As Worksheet, link As XLHyperlink)
            Me.sheet = sheet
            Me.link = link
        End Sub

        Public ReadOnly Property Range As Range
            Get
                Return sheet.Range(link.Cell.Address.ToStringRelative())
            End Get
        End Property

        Public ReadOnly Property Address As String
            Get
                If Not link.IsExternal Then Return String.Empty
                Return If(link.ExternalAddress.IsAbsoluteUri AndAlso link.ExternalAddress.IsFile, link.ExternalAddress.LocalPath, link.ExternalAddress.OriginalString.Split("#"c)(0))
            End Get
        End Property

        Public ReadOnly Property SubAddress As String
            Get
                If Not link.IsExternal Then Return link.InternalAddress
                Dim parts = link.ExternalAddress.OriginalString.Split({"#"c}, 2)
                Return If(parts.Length = 2, parts(1), String.Empty)
            End Get
        End Property

        ''' <summary>
        ''' This is read-only here, while Excel's Hyperlink.TextToDisplay can also be set.
        ''' </summary>
        Public ReadOnly Property TextToDisplay As String
            Get
                Return Range.TextOf(link.Cell)
            End Get
        End Property
    End Class

    Public Class Hyperlinks
        Implements IEnumerable
        Private ReadOnly sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        ''' <summary>A link on the anchor cell: to SubAddress in this workbook when Address is empty, else to the file or URL.</summary>
        Public Function Add(Anchor As Object, Address As String, Optional SubAddress As Object = Nothing, Optional ScreenTip As Object = Nothing, Optional TextToDisplay As Object = Nothing) As Object
            ' ScreenTip is accepted but ignored, while Excel stores it as the tip shown over the
            ' link.
            Dim cell = CType(Anchor, Range).Areas(0).FirstCell()
            Dim location = If(SubAddress Is Nothing, String.Empty, CStr(SubAddress).TrimStart("="c))
            Dim link As XLHyperlink
            If String.IsNullOrEmpty(Address) Then
                link = New XLHyperlink(location)
            Else
                ' A file path becomes a file: URI first, so the '#' before the location is not taken into the path.
                Dim target = New Uri(Address, UriKind.RelativeOrAbsolute)
                link = New XLHyperlink(If(location = String.Empty, target, New Uri($"{If(target.IsAbsoluteUri AndAlso target.IsFile, target.AbsoluteUri, Address)}#{location}", UriKind.RelativeOrAbsolute)))
            End If
            cell.SetHyperlink(link)
            If TextToDisplay IsNot Nothing Then cell.Value = CStr(TextToDisplay)
            Return New Hyperlink(CType(Anchor, Range).Worksheet, link)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return sheet.Sheet.Hyperlinks.Select(Function(link) New Hyperlink(sheet, link)).ToList().GetEnumerator()
        End Function
    End Class

    Public Class Comment
        Private ReadOnly cell As IXLCell

        Friend Sub New(cell As IXLCell)
            Me.cell = cell
        End Sub

        ''' <summary>
        ''' This only reads the text, while Excel's Comment.Text also takes optional arguments that
        ''' replace or insert text.
        ''' </summary>
        Public Function Text() As String
            Return cell.GetComment().Text
        End Function

        Public Sub Delete()
            cell.Clear(XLClearOptions.Comments)
        End Sub
    End Class

    Public Class Comments
        Implements IEnumerable
        Private ReadOnly sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        Friend Function CommentCells() As List(Of IXLCell)
            Return sheet.Sheet.CellsUsed(XLCellsUsedOptions.Comments).Where(Function(cell) cell.HasComment).ToList()
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return CommentCells().Select(Function(cell) New Comment(cell)).ToList().GetEnumerator()
        End Function
    End Class

    Public Class ListObject
        Private ReadOnly sheet As Worksheet
        Private ReadOnly table As IXLTable

        Friend Sub New(sheet As Worksheet, table As IXLTable)
            Me.sheet = sheet
            Me.table = table
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return table.Name
            End Get
        End Property

        Public ReadOnly Property Range As Range
            Get
                Return sheet.Range(table.RangeAddress.ToStringRelative(False))
            End Get
        End Property
    End Class

    Public Class ListObjects
        Implements IEnumerable
        Private ReadOnly sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return sheet.Sheet.Tables.Select(Function(table) New ListObject(sheet, table)).ToList().GetEnumerator()
        End Function
    End Class

    Public Class ShadowFormat
        Public Property Type As MsoShadowType
    End Class

    Public Class Characters
        Public Property Text As String
    End Class

    Public Class TextFrame
        Public ReadOnly Property Characters As New Characters
    End Class

    ''' <summary>A shape of a sheet: a picture, a comment's box or a form button.</summary>
    Public Class Shape
        Public ReadOnly Property Type As MsoShapeType
        Public ReadOnly Property Name As String
        Public ReadOnly Property TopLeftCell As Range
        Private ReadOnly text As String
        ''' <summary>
        ''' Each shape gets its own ShadowFormat that nothing reads back, so setting Shadow.Type
        ''' changes nothing in the workbook, whereas Excel applies the shadow to the shape.
        ''' </summary>
        Public ReadOnly Property Shadow As New ShadowFormat

        Friend Sub New(type As MsoShapeType, name As String, topLeftCell As Range, Optional text As String = Nothing)
            Me.Type = type
            Me.Name = name
            Me.TopLeftCell = topLeftCell
            Me.text = text
        End Sub

        ''' <summary>Only shapes that hold text have a text frame.</summary>
        Public ReadOnly Property TextFrame As TextFrame
            Get
                If text Is Nothing Then Throw New InvalidOperationException($"{Name} has no text frame")
                ' Each read builds a new frame from the text stored at construction, so setting
                ' Characters.Text on it does not change the shape, whereas in Excel it rewrites
                ' the shape's text.
                Dim frame As New TextFrame
                frame.Characters.Text = text
                Return frame
            End Get
        End Property
    End Class

    Public Class Shapes
        Implements IEnumerable
        Private ReadOnly sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        ''' <summary>A picture from a file at Left/Top (the units of Range.Left and Range.Top); -1 keeps its size.</summary>
        Public Function AddPicture(Filename As String, LinkToFile As MsoTriState, SaveWithDocument As MsoTriState, Left As Single, Top As Single, Width As Single, Height As Single) As Shape
            ' Anchored at the cell that holds the point Left/Top, as Excel anchors it.
            Dim row = 1
            Dim rowTop = 0.0
            Do While rowTop + sheet.Sheet.Row(row).Height <= Top
                rowTop += sheet.Sheet.Row(row).Height
                row += 1
            Loop
            Dim column = 1
            Dim columnLeft = 0.0
            Do While columnLeft + sheet.Range(sheet.Sheet.Cell(1, column).Address.ToStringRelative()).Width <= Left
                columnLeft += sheet.Range(sheet.Sheet.Cell(1, column).Address.ToStringRelative()).Width
                column += 1
            Loop
            ' LinkToFile and SaveWithDocument are ignored and the picture is always embedded,
            ' while Excel links to the file when LinkToFile is true.
            Dim picture = sheet.Sheet.AddPicture(Filename).MoveTo(sheet.Sheet.Cell(row, column), CInt(Left - columnLeft), CInt((Top - rowTop) * 4 / 3))
            ' A non-positive width or height leaves the picture at its own size, so one positive
            ' dimension with the other at -1 is not applied here, unlike Excel, which scales the
            ' other side.
            If Width > 0 AndAlso Height > 0 Then picture.WithSize(CInt(Width), CInt(Height))
            Return ToShape(picture)
        End Function

        Private Function ToShape(picture As Drawings.IXLPicture) As Shape
            Return New Shape(MsoShapeType.msoPicture, picture.Name, sheet.Range(picture.TopLeftCell.Address.ToStringRelative()))
        End Function

        ''' <summary>Pictures, comment boxes (drawn one row above and one column right of their cell) and buttons.</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim all = sheet.Sheet.Pictures.Select(AddressOf ToShape).ToList()
            Dim number = 1
            For Each cell In New Comments(sheet).CommentCells()
                Dim box = sheet.Sheet.Cell(Math.Max(1, cell.Address.RowNumber - 1), cell.Address.ColumnNumber + 1)
                all.Add(New Shape(MsoShapeType.msoComment, $"Comment {number}", sheet.Range(box.Address.ToStringRelative()), cell.GetComment().Text))
                number += 1
            Next
            all.AddRange(sheet.ButtonList.Select(Function(button) New Shape(MsoShapeType.msoFormControl, button.Name, button.TopLeftCell, button.Text)))
            Return all.GetEnumerator()
        End Function
    End Class

    ''' <summary>A form button of a sheet; clicking it runs its OnAction macro.</summary>
    Public Class Button
        Public Property Name As String
        Public Property OnAction As String
        Public Property Text As String
        Public Property TopLeftCell As Range
    End Class

    Public Class Buttons
        Private ReadOnly sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        ''' <summary>
        ''' Width and Height are ignored, and the button gets no text or OnAction, while Excel sizes
        ''' the button to them.
        ''' </summary>
        Public Function Add(Left As Double, Top As Double, Width As Double, Height As Double) As Button
            Dim cell = sheet.Range("A1")
            Do While cell.Offset(0, 1).Left <= Left AndAlso cell.Column < XLHelper.MaxColumnNumber
                cell = cell.Offset(0, 1)
            Loop
            Do While cell.Offset(1, 0).Top <= Top AndAlso cell.Row < XLHelper.MaxRowNumber
                cell = cell.Offset(1, 0)
            Loop
            Dim button As New Button With {.Name = $"Button {sheet.ButtonList.Count + 1}", .TopLeftCell = cell}
            sheet.ButtonList.Add(button)
            Return button
        End Function
    End Class

End Namespace
