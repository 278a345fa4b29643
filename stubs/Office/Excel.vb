' Stand-in for Microsoft.Office.Interop.Excel (the Excel object model), built on ClosedXML: each
' Workbook holds an XLWorkbook, each Worksheet an IXLWorksheet, and a Range the cell areas of one
' sheet. Only the members DalmeVex calls are here.
Imports System.Globalization
Imports System.Reflection
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlBordersIndex
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
    End Enum

    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
        xlCalculationManual = -4135
    End Enum

    Public Enum XlColorIndex
        xlColorIndexNone = -4142
    End Enum

    Public Enum XlDirection
        xlUp = -4162
        xlDown = -4121
        xlToLeft = -4159
        xlToRight = -4161
    End Enum

    Public Enum XlHAlign
        xlHAlignCenter = -4108
        xlHAlignLeft = -4131
        xlHAlignGeneral = 1
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
        xlLineStyleNone = -4142
    End Enum

    Public Enum XlLinkType
        xlLinkTypeExcelLinks = 1
    End Enum

    Public Enum XlReferenceStyle
        xlA1 = 1
        xlR1C1 = -4150
    End Enum

    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetHidden = 0
        xlSheetVeryHidden = 2
    End Enum

    Public Delegate Sub AppEvents_SheetSelectionChangeEventHandler(Sh As Object, Target As Range)
    Public Delegate Sub AppEvents_SheetChangeEventHandler(Sh As Object, Target As Range)

    Public Class Application
        Friend Ribbons As List(Of Microsoft.Office.Tools.Ribbon.RibbonBase)
        Friend ReadOnly Functions As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)
        Private _activeWorkbook As Workbook
        Private _selection As Range
        ''' <summary>The open workbooks, the last active last: closing the active one activates the one before it, as in Excel.</summary>
        Friend ReadOnly ActivationOrder As New List(Of Workbook)

        Public Event SheetSelectionChange As AppEvents_SheetSelectionChangeEventHandler
        Public Event SheetChange As AppEvents_SheetChangeEventHandler

        Public ReadOnly Property Workbooks As Workbooks
        Public ReadOnly Property VBE As Global.Microsoft.Vbe.Interop.VBE
        Public Property ScreenUpdating As Boolean = True
        Public Property DisplayAlerts As Boolean = True
        Public Property EnableEvents As Boolean = True
        ''' <summary>
        ''' None of these classes read Calculation. In Excel, xlCalculationManual leaves formulas
        ''' unrecalculated after edits until a recalculation is asked for.
        ''' </summary>
        Public Property Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic
        Public Property StatusBar As Object = False

        Public Sub New()
            Workbooks = New Workbooks(Me)
            VBE = New Global.Microsoft.Vbe.Interop.VBE(Me)
        End Sub

        Public Property ActiveWorkbook As Workbook
            Get
                Return _activeWorkbook
            End Get
            Friend Set(value As Workbook)
                _activeWorkbook = value
                _selection = Nothing
                ActivationOrder.Remove(value)
                If value IsNot Nothing Then ActivationOrder.Add(value)
            End Set
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return ActiveWorkbook?.ActiveSheet
            End Get
        End Property

        ''' <summary>The selected cells of the active sheet; A1 until something else is selected.</summary>
        Public ReadOnly Property Selection As Object
            Get
                If ActiveWorkbook Is Nothing Then Return Nothing
                Dim sheet As Worksheet = ActiveWorkbook.ActiveSheet
                ' Switching sheets resets the selection to A1 here. Excel remembers each sheet's
                ' own selection and restores it when that sheet is shown again.
                If _selection Is Nothing OrElse _selection.Worksheet IsNot sheet Then _selection = sheet.Range("A1")
                Return _selection
            End Get
        End Property

        ''' <summary>The first cell of the selection.</summary>
        Public ReadOnly Property ActiveCell As Range
            Get
                Dim selected As Range = Selection
                Return selected?.Cells(1, 1)
            End Get
        End Property

        ''' <summary>What the user does by selecting cells: the selection changes and SheetSelectionChange is raised.</summary>
        Friend Sub SelectRange(target As Range)
            _selection = target
            Version += 1
            Try
                If EnableEvents Then RaiseEvent SheetSelectionChange(target.Worksheet, target)
            Catch ex As Exception
                ' Excel raises events over COM: a handler's exception never reaches the code that selected.
            End Try
        End Sub

        ''' <summary>Counts the edits of cells and sheets, so the window knows when to redraw.</summary>
        Friend Property Version As Integer

        ''' <summary>
        ''' Only Fill calls this, so only value and formula writes raise SheetChange here. Clear,
        ''' ClearContents and Delete raise no SheetChange, while Excel raises its change event for
        ''' cleared and deleted cells too.
        ''' </summary>
        Friend Sub OnSheetChange(target As Range)
            Version += 1
            Try
                If EnableEvents Then RaiseEvent SheetChange(target.Worksheet, target)
            Catch ex As Exception
                ' As for SheetSelectionChange: the change stands, whatever the handler throws.
            End Try
        End Sub

        ''' <summary>
        ''' Loads an Excel-DNA add-in description (a DnaLibrary XML file) and registers the
        ''' ExcelFunction methods of the libraries it names. Another existing file loads with nothing
        ''' to register; a missing one fails.
        ''' </summary>
        Public Function RegisterXLL(filename As String) As Boolean
            If Not IO.File.Exists(filename) Then Return False
            Dim description As Xml.Linq.XDocument
            Try
                description = Xml.Linq.XDocument.Load(filename)
            Catch ex As Xml.XmlException
                Return True
            End Try
            If description.Root.Name.LocalName <> "DnaLibrary" Then Return True
            For Each library In description.Root.Elements("ExternalLibrary")
                Dim libraryPath = IO.Path.Combine(IO.Path.GetDirectoryName(IO.Path.GetFullPath(filename)), library.Attribute("Path").Value)
                Dim libraryName = AssemblyName.GetAssemblyName(libraryPath).Name
                Dim libraryAssembly = If(AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(Function(a) a.GetName().Name = libraryName), Assembly.LoadFrom(libraryPath))
                For Each method In libraryAssembly.GetTypes().SelectMany(Function(t) t.GetMethods(BindingFlags.Public Or BindingFlags.Static))
                    Dim excelFunction = method.GetCustomAttribute(Of Global.ExcelDna.Integration.ExcelFunctionAttribute)()
                    If excelFunction IsNot Nothing Then Functions(If(excelFunction.Name, method.Name)) = method
                Next
            Next
            Return True
        End Function

        Public ReadOnly Property Names As Names
            Get
                Return ActiveWorkbook.Names
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                Return If(ActiveWorkbook Is Nothing, Nothing, New Window(CType(ActiveWorkbook.ActiveSheet, Worksheet)))
            End Get
        End Property

        ''' <summary>
        ''' VBA cannot run here: Run checks that the macro is a procedure of the active workbook's VBA
        ''' project (an error otherwise, as Excel gives) and reports in the status bar that it ran.
        ''' </summary>
        Public Function Run(Macro As Object) As Object
            Dim name = CStr(Macro)
            For Each component As Global.Microsoft.Vbe.Interop.VBComponent In ActiveWorkbook.VBProject.VBComponents
                If Global.Microsoft.Vbe.Interop.CodeModule.HasProcedure(component.CodeModule, name) Then
                    StatusBar = $"Ran macro {name}"
                    Return Nothing
                End If
            Next
            Throw New InvalidOperationException($"Cannot run the macro '{name}'. The macro may not be available in this workbook or all macros may be disabled.")
        End Function

        ''' <summary>The cells both ranges hold, or Nothing when they do not meet.</summary>
        Public Function Intersect(Arg1 As Range, Arg2 As Range) As Range
            If Arg1.Worksheet IsNot Arg2.Worksheet Then Return Nothing
            Dim common As New List(Of IXLRange)
            For Each a In Arg1.Areas
                For Each b In Arg2.Areas
                    Dim top = Math.Max(a.RangeAddress.FirstAddress.RowNumber, b.RangeAddress.FirstAddress.RowNumber)
                    Dim left = Math.Max(a.RangeAddress.FirstAddress.ColumnNumber, b.RangeAddress.FirstAddress.ColumnNumber)
                    Dim bottom = Math.Min(a.RangeAddress.LastAddress.RowNumber, b.RangeAddress.LastAddress.RowNumber)
                    Dim right = Math.Min(a.RangeAddress.LastAddress.ColumnNumber, b.RangeAddress.LastAddress.ColumnNumber)
                    If top <= bottom AndAlso left <= right Then common.Add(Arg1.Worksheet.Sheet.Range(top, left, bottom, right))
                Next
            Next
            Return If(common.Count = 0, Nothing, New Range(Arg1.Worksheet, common))
        End Function

        ''' <summary>
        ''' Both ranges' areas, merged as Excel merges them: an area another holds is dropped, and two
        ''' areas that together make a rectangle become one (B1 and B2 give B1:B2).
        ''' </summary>
        Public Function Union(Arg1 As Range, Arg2 As Range) As Range
            Dim areas = Arg1.Areas.ToList()
            For Each added In Arg2.Areas.Where(Function(area) Not areas.Any(Function(held) held.Contains(area)))
                areas.RemoveAll(Function(held) added.Contains(held))
                Dim a = added.RangeAddress
                Dim neighbour = areas.FirstOrDefault(Function(held)
                                                         Dim h = held.RangeAddress
                                                         Dim sameColumns = h.FirstAddress.ColumnNumber = a.FirstAddress.ColumnNumber AndAlso h.LastAddress.ColumnNumber = a.LastAddress.ColumnNumber
                                                         Dim sameRows = h.FirstAddress.RowNumber = a.FirstAddress.RowNumber AndAlso h.LastAddress.RowNumber = a.LastAddress.RowNumber
                                                         Return (sameColumns AndAlso (h.LastAddress.RowNumber + 1 = a.FirstAddress.RowNumber OrElse a.LastAddress.RowNumber + 1 = h.FirstAddress.RowNumber)) OrElse
                                                                (sameRows AndAlso (h.LastAddress.ColumnNumber + 1 = a.FirstAddress.ColumnNumber OrElse a.LastAddress.ColumnNumber + 1 = h.FirstAddress.ColumnNumber))
                                                     End Function)
                If neighbour Is Nothing Then
                    areas.Add(added)
                Else
                    Dim h = neighbour.RangeAddress
                    areas(areas.IndexOf(neighbour)) = Arg1.Worksheet.Sheet.Range(Math.Min(h.FirstAddress.RowNumber, a.FirstAddress.RowNumber), Math.Min(h.FirstAddress.ColumnNumber, a.FirstAddress.ColumnNumber),
                                                                                 Math.Max(h.LastAddress.RowNumber, a.LastAddress.RowNumber), Math.Max(h.LastAddress.ColumnNumber, a.LastAddress.ColumnNumber))
                End If
            Next
            Return New Range(Arg1.Worksheet, areas)
        End Function

        Public Sub Quit()
            For Each workbook In Workbooks.ToList()
                ' Each workbook closes without saving and without asking. Excel asks about unsaved
                ' changes while DisplayAlerts is True.
                workbook.Close(False)
            Next
        End Sub
    End Class

    Public Class Workbooks
        Implements IEnumerable(Of Workbook)
        Private ReadOnly application As Application
        Private ReadOnly items As New List(Of Workbook)

        Friend Sub New(application As Application)
            Me.application = application
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Object) As Workbook
            Get
                ' A name that matches no open workbook makes First throw InvalidOperationException
                ' here. Excel raises a subscript-out-of-range error instead.
                If TypeOf index Is String Then Return items.First(Function(w) String.Equals(w.Name, index, StringComparison.OrdinalIgnoreCase))
                Return items(CInt(index) - 1)
            End Get
        End Property

        Public Function Add() As Workbook
            Dim book As New XLWorkbook()
            book.Worksheets.Add("Sheet1")
            ' The name comes from the current count plus one. With Book1 and Book2 open and Book1
            ' closed, the next Add is named Book2 again. Excel numbers new books with a counter
            ' that keeps rising through the session.
            Return Opened(New Workbook(application, book, Nothing, $"Book{items.Count + 1}"))
        End Function

        ''' <summary>
        ''' UpdateLinks and ReadOnly are ignored here, so the file can still be saved over. In
        ''' Excel, ReadOnly opens it read-only and UpdateLinks chooses whether references to other
        ''' workbooks are updated.
        ''' </summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
            Dim fullName = IO.Path.GetFullPath(Filename)
            Dim book As New XLWorkbook(fullName)
            ReadPlainTextComments(fullName, book)
            Try
                book.RecalculateAllFormulas()
            Catch ex As NotImplementedException
                ' References to other workbooks keep the values they were saved with.
            End Try
            Return Opened(New Workbook(application, book, fullName, IO.Path.GetFileName(fullName)))
        End Function

        ''' <summary>ClosedXML reads a comment's text only from runs; a plain &lt;t&gt;, as other tools write it, is read here.</summary>
        Private Shared Sub ReadPlainTextComments(fullName As String, book As XLWorkbook)
            Using document = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(fullName, False)
                For Each sheet In document.WorkbookPart.Workbook.Sheets.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Sheet)()
                    Dim comments = TryCast(document.WorkbookPart.GetPartById(sheet.Id), DocumentFormat.OpenXml.Packaging.WorksheetPart)?.WorksheetCommentsPart?.Comments
                    If comments Is Nothing Then Continue For
                    For Each comment In comments.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.Comment)()
                        Dim text = comment.CommentText?.GetFirstChild(Of DocumentFormat.OpenXml.Spreadsheet.Text)()
                        If text IsNot Nothing Then book.Worksheet(sheet.Name.Value).Cell(comment.Reference.Value).GetComment().AddText(text.Text)
                    Next
                Next
            End Using
        End Sub

        Private Function Opened(workbook As Workbook) As Workbook
            items.Add(workbook)
            application.ActiveWorkbook = workbook
            Return workbook
        End Function

        Friend Sub Remove(workbook As Workbook)
            items.Remove(workbook)
            application.ActivationOrder.Remove(workbook)
            If application.ActiveWorkbook Is workbook Then application.ActiveWorkbook = application.ActivationOrder.LastOrDefault()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Workbook) Implements IEnumerable(Of Workbook).GetEnumerator
            Return items.ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly Book As XLWorkbook
        Private fullFileName As String
        Private ReadOnly sheetCache As New Dictionary(Of IXLWorksheet, Worksheet)
        Private activeXLSheet As IXLWorksheet

        Public ReadOnly Property Application As Application
        Public ReadOnly Property Name As String
        ''' <summary>
        ''' Always available here. Excel refuses access to a workbook's VBProject unless trust in
        ''' access to the VBA project object model is turned on.
        ''' </summary>
        Public ReadOnly Property VBProject As New Global.Microsoft.Vbe.Interop.VBProject

        Friend Sub New(application As Application, book As XLWorkbook, fullFileName As String, name As String)
            Me.Application = application
            Me.Book = book
            Me.fullFileName = fullFileName
            Me.Name = name
        End Sub

        ''' <summary>The folder of the saved file; empty while the workbook has never been saved.</summary>
        Public ReadOnly Property Path As String
            Get
                Return If(fullFileName Is Nothing, String.Empty, IO.Path.GetDirectoryName(fullFileName))
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                Return If(fullFileName, Name)
            End Get
        End Property

        Public ReadOnly Property Parent As Application
            Get
                Return Application
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheets
            End Get
        End Property

        Friend Function Wrap(sheet As IXLWorksheet) As Worksheet
            Dim wrapped As Worksheet = Nothing
            If Not sheetCache.TryGetValue(sheet, wrapped) Then
                wrapped = New Worksheet(Me, sheet)
                sheetCache(sheet) = wrapped
            End If
            Return wrapped
        End Function

        Public Property ActiveSheet As Object
            Get
                Dim sheet = activeXLSheet
                If sheet Is Nothing OrElse Not Book.Worksheets.Any(Function(s) s Is sheet) Then
                    ' The tab the file was saved on, else the first visible one.
                    Dim visible = Book.Worksheets.Where(Function(s) s.Visibility = XLWorksheetVisibility.Visible).OrderBy(Function(s) s.Position)
                    sheet = If(visible.FirstOrDefault(Function(s) s.TabActive), visible.FirstOrDefault())
                End If
                Return If(sheet Is Nothing, Nothing, Wrap(sheet))
            End Get
            Friend Set(value As Object)
                activeXLSheet = CType(value, Worksheet)?.Sheet
            End Set
        End Property

        Public Sub Activate()
            Application.ActiveWorkbook = Me
        End Sub

        ''' <summary>The file keeps which sheet was active, as Excel's files do.</summary>
        Private Sub MarkActiveTab()
            Dim active = CType(ActiveSheet, Worksheet)?.Sheet
            For Each sheet In Book.Worksheets
                sheet.TabActive = sheet Is active
                sheet.TabSelected = sheet Is active
            Next
        End Sub

        Public Sub Save()
            If fullFileName Is Nothing Then Throw New InvalidOperationException($"{Name} has never been saved: use SaveAs")
            MarkActiveTab()
            ' SaveAs, not Save: after SaveCopyAs, ClosedXML's Save would write to the copy's stream.
            Book.SaveAs(fullFileName, New SaveOptions With {.EvaluateFormulasBeforeSaving = True})
        End Sub

        Public Sub SaveAs(Filename As Object)
            fullFileName = IO.Path.GetFullPath(CStr(Filename))
            MarkActiveTab()
            Book.SaveAs(fullFileName, New SaveOptions With {.EvaluateFormulasBeforeSaving = True})
            _Name = IO.Path.GetFileName(fullFileName)
        End Sub

        Public ReadOnly Property Names As Names
            Get
                Return New Names(Me, Nothing)
            End Get
        End Property

        ''' <summary>Saves a copy to another file; the workbook stays as it is.</summary>
        Public Sub SaveCopyAs(Filename As Object)
            ' Not disposed: ClosedXML keeps the stream as the workbook's source until the next SaveAs.
            Dim stream As New IO.MemoryStream()
            MarkActiveTab()
            Book.SaveAs(stream, New SaveOptions With {.EvaluateFormulasBeforeSaving = True})
            IO.File.WriteAllBytes(IO.Path.GetFullPath(CStr(Filename)), stream.ToArray())
        End Sub

        ''' <summary>
        ''' The workbooks that formulas refer to. ClosedXML cannot parse Excel's
        ''' "'C:\dir\[Book.xlsx]Sheet'!A1", so a formula keeps the reference as an xlsx file does,
        ''' "[1]Sheet!A1" with 1 the link's number here.
        ''' </summary>
        Private ReadOnly links As New List(Of String)
        Private Shared ReadOnly ExternalReference As New Text.RegularExpressions.Regex("'(?<path>[^'\[]*)\[(?<book>[^\]]+)\](?<sheet>[^']*)'!|(?<path>[^'!=(),+\-*/&<>\[\s]*)\[(?<book>[^\]]+)\](?<sheet>[^'!=(),+\-*/&<>\[\s]*)!")
        Private Shared ReadOnly StoredReference As New Text.RegularExpressions.Regex("\[(\d+)\]([^'!=(),+\-*/&<>]*)!")

        Friend Function StoredFormula(formula As String) As String
            Return ExternalReference.Replace(formula, Function(m)
                                                          Dim source = m.Groups("path").Value & m.Groups("book").Value
                                                          If Not links.Contains(source) Then links.Add(source)
                                                          Return $"[{links.IndexOf(source) + 1}]{m.Groups("sheet").Value}!"
                                                      End Function)
        End Function

        Friend Function ShownFormula(formula As String) As String
            Return StoredReference.Replace(formula, Function(m)
                                                        Dim number = CInt(m.Groups(1).Value)
                                                        If number > links.Count Then Return m.Value
                                                        Dim source = links(number - 1)
                                                        Dim folderEnd = source.LastIndexOfAny({"\"c, "/"c}) + 1
                                                        Return $"'{source.Substring(0, folderEnd)}[{source.Substring(folderEnd)}]{m.Groups(2).Value}'!"
                                                    End Function)
        End Function

        Private Function CellsLinkedTo(number As Integer) As List(Of IXLCell)
            Return Book.Worksheets.SelectMany(Function(sheet) sheet.CellsUsed(Function(c) c.HasFormula AndAlso c.FormulaA1.Contains($"[{number}]"))).ToList()
        End Function

        ''' <summary>The workbooks that formulas refer to, or Nothing when there are none.</summary>
        Public Function LinkSources(Optional Type As Object = Nothing) As Object
            Dim used = links.Where(Function(source, index) CellsLinkedTo(index + 1).Any()).ToArray()
            Return If(used.Length = 0, Nothing, used)
        End Function

        ''' <summary>Replaces each formula that refers to the link with its last value.</summary>
        Public Sub BreakLink(Name As String, Type As XlLinkType)
            For Each cell In CellsLinkedTo(links.IndexOf(Name) + 1)
                Dim value = cell.CachedValue
                cell.FormulaA1 = Nothing
                cell.Value = value
            Next
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing)
            ' An omitted SaveChanges closes without saving or asking, and True on a never-saved
            ' workbook throws from Save. Excel asks the user about unsaved changes, and for a file
            ' name, while DisplayAlerts is True.
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
            Application.Workbooks.Remove(Me)
        End Sub
    End Class

    ''' <summary>The sheets of a workbook, in tab order.</summary>
    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly workbook As Workbook

        Friend Sub New(workbook As Workbook)
            Me.workbook = workbook
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return workbook.Book.Worksheets.Count
            End Get
        End Property

        ''' <summary>By 1-based position or by name; a missing name throws, as in Excel.</summary>
        Default Public ReadOnly Property Item(index As Object) As Object
            Get
                If TypeOf index Is String Then Return workbook.Wrap(workbook.Book.Worksheet(CStr(index)))
                Return workbook.Wrap(workbook.Book.Worksheet(CInt(index)))
            End Get
        End Property

        ''' <summary>A new sheet before or after the given one (before the active sheet by default), made active.</summary>
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing) As Object
            Dim position As Integer
            If After IsNot Nothing Then
                position = CType(After, Worksheet).Sheet.Position + 1
            ElseIf Before IsNot Nothing Then
                position = CType(Before, Worksheet).Sheet.Position
            Else
                position = CType(workbook.ActiveSheet, Worksheet).Sheet.Position
            End If
            Dim number = workbook.Book.Worksheets.Count + 1
            Do While workbook.Book.Worksheets.Contains($"Sheet{number}")
                number += 1
            Loop
            Dim sheet = workbook.Wrap(workbook.Book.Worksheets.Add($"Sheet{number}", position))
            workbook.Application.Version += 1
            workbook.ActiveSheet = sheet
            Return sheet
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return workbook.Book.Worksheets.OrderBy(Function(s) s.Position).Select(Function(s) workbook.Wrap(s)).ToList().GetEnumerator()
        End Function
    End Class

    Public Class Worksheet
        Friend ReadOnly Sheet As IXLWorksheet
        ''' <summary>Form buttons; ClosedXML keeps no shapes but pictures, so the stand-in keeps them.</summary>
        Friend ReadOnly ButtonList As New List(Of Button)
        ''' <summary>The formulas of cells whose value a worksheet function of an add-in gave, by address.</summary>
        Friend ReadOnly UdfFormulas As New Dictionary(Of String, String)

        Public ReadOnly Property Parent As Workbook

        Friend Sub New(parent As Workbook, sheet As IXLWorksheet)
            Me.Parent = parent
            Me.Sheet = sheet
        End Sub

        Public Property Name As String
            Get
                Return Sheet.Name
            End Get
            Set(value As String)
                Sheet.Name = value
            End Set
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return Sheet.Position
            End Get
        End Property

        Public Property Visible As XlSheetVisibility
            Get
                Select Case Sheet.Visibility
                    Case XLWorksheetVisibility.Hidden : Return XlSheetVisibility.xlSheetHidden
                    Case XLWorksheetVisibility.VeryHidden : Return XlSheetVisibility.xlSheetVeryHidden
                    Case Else : Return XlSheetVisibility.xlSheetVisible
                End Select
            End Get
            Set(value As XlSheetVisibility)
                ' As in Excel, hiding the active sheet makes a visible one active.
                If value <> XlSheetVisibility.xlSheetVisible AndAlso Parent.ActiveSheet Is Me Then Parent.ActiveSheet = Nothing
                ' Hiding the last visible sheet is allowed here. Excel raises an error when the
                ' only visible sheet would be hidden.
                Select Case value
                    Case XlSheetVisibility.xlSheetHidden : Sheet.Visibility = XLWorksheetVisibility.Hidden
                    Case XlSheetVisibility.xlSheetVeryHidden : Sheet.Visibility = XLWorksheetVisibility.VeryHidden
                    Case Else : Sheet.Visibility = XLWorksheetVisibility.Visible
                End Select
            End Set
        End Property

        ''' <summary>Every cell of the sheet; Cells(row, column) is one cell.</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, {Sheet.Range(1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber)})
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return Cells.Rows
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return Cells.Columns
            End Get
        End Property

        ''' <summary>An A1 reference such as "A1:B2" or "A1,C3", or the rectangle between two cells.</summary>
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                If Cell2 Is Nothing Then
                    If TypeOf Cell1 Is Range Then Return CType(Cell1, Range)
                    Return New Range(Me, CStr(Cell1).Split(","c).Select(Function(part) Sheet.Range(part.Trim().Replace("$", ""))))
                End If
                Dim first As IXLRange = Range(Cell1).Areas(0)
                Dim last As IXLRange = Range(Cell2).Areas(0)
                Return New Range(Me, {Sheet.Range(
                    Math.Min(first.RangeAddress.FirstAddress.RowNumber, last.RangeAddress.FirstAddress.RowNumber),
                    Math.Min(first.RangeAddress.FirstAddress.ColumnNumber, last.RangeAddress.FirstAddress.ColumnNumber),
                    Math.Max(first.RangeAddress.LastAddress.RowNumber, last.RangeAddress.LastAddress.RowNumber),
                    Math.Max(first.RangeAddress.LastAddress.ColumnNumber, last.RangeAddress.LastAddress.ColumnNumber))})
            End Get
        End Property

        ''' <summary>From A1 to the last cell in use (A1 alone on an empty sheet).</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                Dim used = Sheet.RangeUsed(XLCellsUsedOptions.Contents Or XLCellsUsedOptions.NormalFormats)
                If used Is Nothing Then Return Range("A1")
                Return New Range(Me, {used})
            End Get
        End Property

        Public Sub Activate()
            Parent.Activate()
            Parent.ActiveSheet = Me
        End Sub

        ''' <summary>Shows the sheet's grid lines (the window's DisplayGridlines).</summary>
        Friend Property ShowGridLines As Boolean
            Get
                Return Sheet.ShowGridLines
            End Get
            Set(value As Boolean)
                Sheet.ShowGridLines = value
            End Set
        End Property

        ' ClosedXML keeps protection but does not enforce it; Excel refuses these edits.
        Friend Sub CheckNotProtected()
            If Sheet.IsProtected Then Throw New InvalidOperationException("The cell or chart you're trying to change is on a protected sheet.")
        End Sub

        Friend Sub CheckEditable(cell As IXLCell)
            If Sheet.IsProtected AndAlso cell.Style.Protection.Locked Then Throw New InvalidOperationException("The cell or chart you're trying to change is on a protected sheet.")
        End Sub

        Public ReadOnly Property ProtectContents As Boolean
            Get
                Return Sheet.IsProtected
            End Get
        End Property

        Public ReadOnly Property Protection As Protection
            Get
                Return New Protection(Sheet.Protection)
            End Get
        End Property

        Public Sub Protect(Optional Password As Object = Nothing, Optional DrawingObjects As Object = Nothing, Optional Contents As Object = Nothing, Optional Scenarios As Object = Nothing, Optional UserInterfaceOnly As Object = Nothing,
                           Optional AllowFormattingCells As Object = Nothing, Optional AllowFormattingColumns As Object = Nothing, Optional AllowFormattingRows As Object = Nothing,
                           Optional AllowInsertingColumns As Object = Nothing, Optional AllowInsertingRows As Object = Nothing, Optional AllowInsertingHyperlinks As Object = Nothing,
                           Optional AllowDeletingColumns As Object = Nothing, Optional AllowDeletingRows As Object = Nothing, Optional AllowSorting As Object = Nothing,
                           Optional AllowFiltering As Object = Nothing, Optional AllowUsingPivotTables As Object = Nothing)
            ' DrawingObjects, Contents, Scenarios and UserInterfaceOnly are ignored here. In
            ' Excel, UserInterfaceOnly True lets macros edit a protected sheet while the user
            ' cannot.
            Dim allowed = XLSheetProtectionElements.SelectEverything
            Dim allow = Sub(flag As Object, element As XLSheetProtectionElements)
                            If flag IsNot Nothing AndAlso Not TypeOf flag Is Global.System.Reflection.Missing AndAlso CBool(flag) Then allowed = allowed Or element
                        End Sub
            allow(AllowFormattingCells, XLSheetProtectionElements.FormatCells)
            allow(AllowFormattingColumns, XLSheetProtectionElements.FormatColumns)
            allow(AllowFormattingRows, XLSheetProtectionElements.FormatRows)
            allow(AllowInsertingColumns, XLSheetProtectionElements.InsertColumns)
            allow(AllowInsertingRows, XLSheetProtectionElements.InsertRows)
            allow(AllowInsertingHyperlinks, XLSheetProtectionElements.InsertHyperlinks)
            allow(AllowDeletingColumns, XLSheetProtectionElements.DeleteColumns)
            allow(AllowDeletingRows, XLSheetProtectionElements.DeleteRows)
            allow(AllowSorting, XLSheetProtectionElements.Sort)
            allow(AllowFiltering, XLSheetProtectionElements.AutoFilter)
            allow(AllowUsingPivotTables, XLSheetProtectionElements.PivotTables)
            Dim passwordText = If(TypeOf Password Is String, CStr(Password), Nothing)
            If Sheet.IsProtected Then Sheet.Unprotect(passwordText)
            Sheet.Protect(passwordText, XLProtectionAlgorithm.Algorithm.SimpleHash, allowed)
        End Sub

        ''' <summary>A wrong password throws (ArgumentException), as Excel refuses it.</summary>
        Public Sub Unprotect(Optional Password As Object = Nothing)
            If Not Sheet.IsProtected Then Return
            If Not Sheet.Protection.IsPasswordProtected Then
                Sheet.Protection.Unprotect()
            Else
                ' A missing password reaches ClosedXML as Nothing and fails like a wrong one.
                ' Excel instead prompts the user for the password.
                Sheet.Unprotect(If(TypeOf Password Is String, CStr(Password), Nothing))
            End If
        End Sub

        Public Sub Delete()
            ' No confirmation is asked and no check is made. Excel asks first while DisplayAlerts
            ' is True, and it refuses to delete the only visible sheet.
            If Parent.ActiveSheet Is Me Then Parent.ActiveSheet = Nothing
            Sheet.Delete()
        End Sub

        ''' <summary>Copies the sheet, into this or another workbook, after or before the given sheet.</summary>
        Public Sub Copy(Optional Before As Object = Nothing, Optional After As Object = Nothing)
            ' With neither Before nor After given, target is Nothing and the next line fails.
            ' Excel then copies the sheet into a new workbook.
            Dim target = CType(If(After, Before), Worksheet)
            Dim name = Me.Name
            Dim number = 2
            Do While target.Parent.Book.Worksheets.Contains(name)
                name = $"{Me.Name} ({number})"
                number += 1
            Loop
            Dim copied = Sheet.CopyTo(target.Parent.Book, name)
            copied.Position = If(After IsNot Nothing, target.Sheet.Position + 1, target.Sheet.Position)
            target.Parent.ActiveSheet = target.Parent.Wrap(copied)
        End Sub

        Public ReadOnly Property Hyperlinks As Hyperlinks
            Get
                Return New Hyperlinks(Me)
            End Get
        End Property

        Public ReadOnly Property Names As Names
            Get
                Return New Names(Parent, Me)
            End Get
        End Property

        Public ReadOnly Property Comments As Comments
            Get
                Return New Comments(Me)
            End Get
        End Property

        Public ReadOnly Property Shapes As Shapes
            Get
                Return New Shapes(Me)
            End Get
        End Property

        Public ReadOnly Property Buttons As Buttons
            Get
                Return New Buttons(Me)
            End Get
        End Property

        Public ReadOnly Property ListObjects As ListObjects
            Get
                Return New ListObjects(Me)
            End Get
        End Property

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return New PageSetup(Me)
            End Get
        End Property
    End Class

    Friend Enum RangeKind
        Cells
        Rows
        Columns
    End Enum

    ''' <summary>One or more rectangular areas of cells on one worksheet, seen as cells, rows or columns.</summary>
    Public Class Range
        Implements IEnumerable
        Friend ReadOnly Areas As List(Of IXLRange)
        Friend ReadOnly Kind As RangeKind

        Public ReadOnly Property Worksheet As Worksheet

        Friend Sub New(worksheet As Worksheet, areas As IEnumerable(Of IXLRange), Optional kind As RangeKind = RangeKind.Cells)
            Me.Worksheet = worksheet
            Me.Areas = areas.ToList()
            Me.Kind = kind
        End Sub

        Private Function Wrap(cell As IXLCell) As Range
            Return New Range(Worksheet, {cell.AsRange()})
        End Function

        Private ReadOnly Property First As IXLRange
            Get
                Return Areas(0)
            End Get
        End Property

        Private ReadOnly Property AllCells As IEnumerable(Of IXLCell)
            Get
                Return Areas.SelectMany(Function(area) area.Cells(False))
            End Get
        End Property

        Public ReadOnly Property Parent As Worksheet
            Get
                Return Worksheet
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return Worksheet.Parent.Application
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return First.RangeAddress.FirstAddress.RowNumber
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return First.RangeAddress.FirstAddress.ColumnNumber
            End Get
        End Property

        ''' <summary>The number of cells, or of rows or columns for Rows and Columns.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Select Case Kind
                    Case RangeKind.Rows : Return First.RowCount()
                    Case RangeKind.Columns : Return First.ColumnCount()
                    Case Else : Return Areas.Sum(Function(area) area.RowCount() * area.ColumnCount())
                End Select
            End Get
        End Property

        Public ReadOnly Property CountLarge As Long
            Get
                Return Count
            End Get
        End Property

        ''' <summary>The cells of the range; Cells(row, column) counts from the range's first cell.</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Worksheet, Areas)
            End Get
        End Property

        ''' <summary>
        ''' Item(row, column) relative to the first cell (it may lie outside the range); Item(n) the
        ''' n-th cell row by row, or the n-th row or column of Rows and Columns. Setting it sets the
        ''' cell's value.
        ''' </summary>
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                If ColumnIndex IsNot Nothing Then Return Wrap(Worksheet.Sheet.Cell(Row + CInt(RowIndex) - 1, Column + CInt(ColumnIndex) - 1))
                Dim n = CInt(RowIndex) - 1
                Select Case Kind
                    Case RangeKind.Rows : Return New Range(Worksheet, {First.Row(n + 1).AsRange()}, RangeKind.Rows)
                    Case RangeKind.Columns : Return New Range(Worksheet, {First.Column(n + 1).AsRange()}, RangeKind.Columns)
                    Case Else : Return Wrap(Worksheet.Sheet.Cell(Row + n \ First.ColumnCount(), Column + n Mod First.ColumnCount()))
                End Select
            End Get
            Set(value As Object)
                CType(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Worksheet, Areas, RangeKind.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Worksheet, Areas, RangeKind.Columns)
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Worksheet, Areas.Select(Function(area) Worksheet.Sheet.Range(area.RangeAddress.FirstAddress.RowNumber, 1, area.RangeAddress.LastAddress.RowNumber, XLHelper.MaxColumnNumber)), RangeKind.Rows)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Worksheet, Areas.Select(Function(area) Worksheet.Sheet.Range(1, area.RangeAddress.FirstAddress.ColumnNumber, XLHelper.MaxRowNumber, area.RangeAddress.LastAddress.ColumnNumber)), RangeKind.Columns)
            End Get
        End Property

        Public ReadOnly Property Offset(Optional RowOffset As Object = 0, Optional ColumnOffset As Object = 0) As Range
            Get
                Return New Range(Worksheet, Areas.Select(Function(area) Worksheet.Sheet.Range(
                    area.RangeAddress.FirstAddress.RowNumber + CInt(RowOffset), area.RangeAddress.FirstAddress.ColumnNumber + CInt(ColumnOffset),
                    area.RangeAddress.LastAddress.RowNumber + CInt(RowOffset), area.RangeAddress.LastAddress.ColumnNumber + CInt(ColumnOffset))))
            End Get
        End Property

        Public ReadOnly Property Resize(Optional RowSize As Object = Nothing, Optional ColumnSize As Object = Nothing) As Range
            Get
                Dim rowCount = If(RowSize Is Nothing, First.RowCount(), CInt(RowSize))
                Dim columnCount = If(ColumnSize Is Nothing, First.ColumnCount(), CInt(ColumnSize))
                Return New Range(Worksheet, {Worksheet.Sheet.Range(Row, Column, Row + rowCount - 1, Column + columnCount - 1)})
            End Get
        End Property

        ''' <summary>Like Ctrl+arrow from the first cell: to the edge of the block of filled cells, or to the next filled cell.</summary>
        Public ReadOnly Property [End](Direction As XlDirection) As Range
            Get
                Dim rowStep = If(Direction = XlDirection.xlUp, -1, If(Direction = XlDirection.xlDown, 1, 0))
                Dim columnStep = If(Direction = XlDirection.xlToLeft, -1, If(Direction = XlDirection.xlToRight, 1, 0))
                Dim isFilled = Function(r As Integer, c As Integer) Not Worksheet.Sheet.Cell(r, c).IsEmpty()
                Dim inside = Function(r As Integer, c As Integer) r >= 1 AndAlso c >= 1 AndAlso r <= XLHelper.MaxRowNumber AndAlso c <= XLHelper.MaxColumnNumber
                Dim r0 = Row, c0 = Column
                If Not inside(r0 + rowStep, c0 + columnStep) Then Return Wrap(Worksheet.Sheet.Cell(r0, c0))
                If isFilled(r0, c0) AndAlso isFilled(r0 + rowStep, c0 + columnStep) Then
                    Do While inside(r0 + rowStep, c0 + columnStep) AndAlso isFilled(r0 + rowStep, c0 + columnStep)
                        r0 += rowStep : c0 += columnStep
                    Loop
                Else
                    ' Nothing is filled past the used cells, so the walk skips straight over them.
                    Dim used = Worksheet.Sheet.RangeUsed()
                    Dim lastRow = If(used Is Nothing, 1, used.RangeAddress.LastAddress.RowNumber)
                    Dim lastColumn = If(used Is Nothing, 1, used.RangeAddress.LastAddress.ColumnNumber)
                    Do
                        r0 += rowStep : c0 += columnStep
                        If rowStep < 0 Then r0 = Math.Min(r0, lastRow)
                        If columnStep < 0 Then c0 = Math.Min(c0, lastColumn)
                        If isFilled(r0, c0) OrElse Not inside(r0 + rowStep, c0 + columnStep) Then Exit Do
                        If (rowStep > 0 AndAlso r0 > lastRow) OrElse (columnStep > 0 AndAlso c0 > lastColumn) Then
                            If rowStep > 0 Then r0 = XLHelper.MaxRowNumber
                            If columnStep > 0 Then c0 = XLHelper.MaxColumnNumber
                            Exit Do
                        End If
                    Loop
                End If
                Return Wrap(Worksheet.Sheet.Cell(r0, c0))
            End Get
        End Property

        ''' <summary>
        ''' The value of the first cell alone, or for a block a 1-based 2-D array of its values (the
        ''' first area's). Numbers come back as Double, blanks as Nothing. Setting a scalar fills
        ''' every cell; a 2-D array fills the block from its first cell. Text is taken as if typed.
        ''' </summary>
        Public Property Value As Object
            Get
                If First.RowCount() = 1 AndAlso First.ColumnCount() = 1 Then Return ToObject(ValueOf(First.FirstCell()))
                Return ToArray(Function(cell) ToObject(ValueOf(cell)))
            End Get
            Set(value As Object)
                Fill(value)
            End Set
        End Property

        Public Property Value2 As Object
            Get
                ' Value2 returns exactly what Value does, so dates come back as DateTime. Excel's
                ' Value2 gives dates as serial numbers and currency as Double.
                Return Value
            End Get
            Set(value As Object)
                Me.Value = value
            End Set
        End Property

        ''' <summary>A formula cell's formula with its leading =, else the cell's value as text.</summary>
        Public Property Formula As Object
            Get
                If First.RowCount() = 1 AndAlso First.ColumnCount() = 1 Then Return FormulaOf(First.FirstCell())
                Return ToArray(AddressOf FormulaOf)
            End Get
            Set(value As Object)
                Fill(value)
            End Set
        End Property

        ''' <summary>True when every cell holds a formula, False when none does, DBNull when some do.</summary>
        Public ReadOnly Property HasFormula As Object
            Get
                Dim withFormula = AllCells.Count(Function(cell) cell.HasFormula OrElse Worksheet.UdfFormulas.ContainsKey(cell.Address.ToStringRelative()))
                If withFormula = 0 Then Return False
                If withFormula = Count Then Return True
                Return DBNull.Value
            End Get
        End Property

        ''' <summary>The first cell's value as the grid shows it.</summary>
        Public ReadOnly Property Text As Object
            Get
                Return TextOf(First.FirstCell())
            End Get
        End Property

        ''' <summary>
        ''' ClosedXML cannot evaluate a reference to another workbook; Excel then shows the value it
        ''' last read, and so does the stand-in.
        ''' </summary>
        Friend Shared Function ValueOf(cell As IXLCell) As XLCellValue
            Try
                Return cell.Value
            Catch ex As NotImplementedException
                Return cell.CachedValue
            End Try
        End Function

        Friend Shared Function TextOf(cell As IXLCell) As String
            Try
                Return cell.GetFormattedString()
            Catch ex As NotImplementedException
                Return Convert.ToString(ToObject(cell.CachedValue), CultureInfo.InvariantCulture)
            End Try
        End Function

        ''' <summary>The A1 address, absolute unless asked otherwise, areas joined by commas.</summary>
        Public ReadOnly Property Address(Optional RowAbsolute As Object = True, Optional ColumnAbsolute As Object = True, Optional ReferenceStyle As XlReferenceStyle = XlReferenceStyle.xlA1, Optional External As Object = False) As String
            Get
                ' ReferenceStyle is ignored, so xlR1C1 still gives an A1 address such as
                ' $A$1:$B$2. Excel would then write R1C1:R2C2.
                Dim parts = Areas.Select(Function(area)
                                             Dim firstCell = CellAddress(area.RangeAddress.FirstAddress, CBool(RowAbsolute), CBool(ColumnAbsolute))
                                             If area.RowCount() = 1 AndAlso area.ColumnCount() = 1 Then Return firstCell
                                             Return $"{firstCell}:{CellAddress(area.RangeAddress.LastAddress, CBool(RowAbsolute), CBool(ColumnAbsolute))}"
                                         End Function)
                Dim local = String.Join(",", parts)
                ' The sheet name is never quoted here. Excel wraps the prefix in quotes when the
                ' sheet name needs them, as in '[Book1]My Sheet'!$A$1.
                If CBool(External) Then Return $"[{Worksheet.Parent.Name}]{Worksheet.Name}!{local}"
                Return local
            End Get
        End Property

        Private Shared Function CellAddress(address As IXLAddress, rowAbsolute As Boolean, columnAbsolute As Boolean) As String
            Return $"{If(columnAbsolute, "$", "")}{address.ColumnLetter}{If(rowAbsolute, "$", "")}{address.RowNumber}"
        End Function

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Borders(Index As XlBordersIndex) As Border
            Get
                Return New Border(Me, Index)
            End Get
        End Property

        ''' <summary>Whole rows and columns are styled as rows and columns, not cell by cell.</summary>
        Friend Sub SetStyle(apply As Action(Of IXLStyle))
            For Each area In Areas
                Dim first = area.RangeAddress.FirstAddress
                Dim last = area.RangeAddress.LastAddress
                Dim allRows = first.RowNumber = 1 AndAlso last.RowNumber = XLHelper.MaxRowNumber
                Dim allColumns = first.ColumnNumber = 1 AndAlso last.ColumnNumber = XLHelper.MaxColumnNumber
                If allRows AndAlso allColumns Then
                    apply(Worksheet.Sheet.Style)
                ElseIf allRows Then
                    apply(Worksheet.Sheet.Columns(first.ColumnNumber, last.ColumnNumber).Style)
                ElseIf allColumns Then
                    apply(Worksheet.Sheet.Rows(first.RowNumber, last.RowNumber).Style)
                Else
                    apply(area.Style)
                End If
            Next
        End Sub

        ''' <summary>The part of an area that holds anything, so whole rows and columns are not walked cell by cell.</summary>
        Private Function UsedAreas() As IEnumerable(Of IXLRange)
            Dim used = Worksheet.Sheet.RangeUsed(XLCellsUsedOptions.AllContents Or XLCellsUsedOptions.NormalFormats Or XLCellsUsedOptions.MergedRanges)
            Dim common = If(used Is Nothing, Nothing, Application.Intersect(Me, New Range(Worksheet, {used})))
            Return If(common Is Nothing, New List(Of IXLRange), common.Areas)
        End Function

        Friend ReadOnly Property FirstStyle As IXLStyle
            Get
                Return First.FirstCell().Style
            End Get
        End Property

        Public Property HorizontalAlignment As Object
            Get
                Select Case FirstStyle.Alignment.Horizontal
                    Case XLAlignmentHorizontalValues.Center : Return XlHAlign.xlHAlignCenter
                    Case XLAlignmentHorizontalValues.Left : Return XlHAlign.xlHAlignLeft
                    Case Else : Return XlHAlign.xlHAlignGeneral
                End Select
            End Get
            Set(value As Object)
                Dim alignment = If(CInt(value) = XlHAlign.xlHAlignCenter, XLAlignmentHorizontalValues.Center, If(CInt(value) = XlHAlign.xlHAlignLeft, XLAlignmentHorizontalValues.Left, XLAlignmentHorizontalValues.General))
                SetStyle(Sub(style) style.Alignment.Horizontal = alignment)
            End Set
        End Property

        Public Property Locked As Object
            Get
                Return FirstStyle.Protection.Locked
            End Get
            Set(value As Object)
                Worksheet.CheckNotProtected()
                SetStyle(Sub(style) style.Protection.Locked = CBool(value))
            End Set
        End Property

        ''' <summary>Whether the rows (or for Columns the columns) are hidden.</summary>
        Public Property Hidden As Object
            Get
                ' A plain cell range is treated as its rows here. Excel's Hidden requires entire
                ' rows or columns and raises an error for other ranges.
                If Kind = RangeKind.Columns Then Return First.Columns().All(Function(c) c.WorksheetColumn().IsHidden)
                Return First.Rows().All(Function(r) r.WorksheetRow().IsHidden)
            End Get
            Set(value As Object)
                If Kind = RangeKind.Columns Then
                    For Each c In First.Columns()
                        If CBool(value) Then c.WorksheetColumn().Hide() Else c.WorksheetColumn().Unhide()
                    Next
                Else
                    For Each r In First.Rows()
                        If CBool(value) Then r.WorksheetRow().Hide() Else r.WorksheetRow().Unhide()
                    Next
                End If
            End Set
        End Property

        ''' <summary>The first column's width in characters; setting it sets every column's.</summary>
        Public Property ColumnWidth As Object
            Get
                ' Excel returns Null when the columns of the range differ in width. Here the first
                ' column's width is returned regardless.
                Return Worksheet.Sheet.Column(Column).Width
            End Get
            Set(value As Object)
                For c = Column To First.RangeAddress.LastAddress.ColumnNumber
                    Worksheet.Sheet.Column(c).Width = CDbl(value)
                Next
            End Set
        End Property

        ''' <summary>Horizontal extent in the units of WIDTH_PIXEL_RATIO: column widths times 7.12.</summary>
        Public ReadOnly Property Width As Double
            Get
                Return Enumerable.Range(Column, First.ColumnCount()).Sum(Function(c) Worksheet.Sheet.Column(c).Width) * 7.12
            End Get
        End Property

        Public ReadOnly Property Left As Double
            Get
                Return Enumerable.Range(1, Column - 1).Sum(Function(c) Worksheet.Sheet.Column(c).Width) * 7.12
            End Get
        End Property

        ''' <summary>Distance from the top of the sheet in points.</summary>
        Public ReadOnly Property Top As Double
            Get
                Return Enumerable.Range(1, Row - 1).Sum(Function(r) Worksheet.Sheet.Row(r).Height)
            End Get
        End Property

        Public Sub Merge()
            For Each area In Areas
                area.Merge()
            Next
        End Sub

        Public Sub AutoFit()
            If Kind = RangeKind.Columns Then
                For Each c In First.Columns()
                    c.WorksheetColumn().AdjustToContents()
                Next
            Else
                For Each r In First.Rows()
                    r.WorksheetRow().AdjustToContents()
                Next
            End If
        End Sub

        Public Sub Clear()
            Worksheet.CheckNotProtected()
            For Each area In UsedAreas()
                area.Clear(XLClearOptions.All)
            Next
        End Sub

        Public Sub ClearContents()
            Dim used = UsedAreas().ToList()
            For Each cell In used.SelectMany(Function(area) area.Cells(False))
                Worksheet.CheckEditable(cell)
            Next
            For Each area In used
                area.Clear(XLClearOptions.Contents)
            Next
        End Sub

        ''' <summary>Deletes entire rows or columns (later ones move up or left); other ranges shift cells up.</summary>
        Public Sub Delete()
            Worksheet.CheckNotProtected()
            For Each area In Areas.OrderByDescending(Function(a) a.RangeAddress.FirstAddress.RowNumber * 100000 + a.RangeAddress.FirstAddress.ColumnNumber)
                If Kind = RangeKind.Columns Then
                    Worksheet.Sheet.Columns(area.RangeAddress.FirstAddress.ColumnNumber, area.RangeAddress.LastAddress.ColumnNumber).Delete()
                ElseIf Kind = RangeKind.Rows Then
                    Worksheet.Sheet.Rows(area.RangeAddress.FirstAddress.RowNumber, area.RangeAddress.LastAddress.RowNumber).Delete()
                Else
                    ' Cell ranges always shift up here. Excel's Delete without a Shift argument
                    ' chooses up or left from the shape of the range.
                    area.Delete(XLShiftDeletedCells.ShiftCellsUp)
                End If
            Next
        End Sub

        ''' <summary>Selects the range in the window, as a user's click does.</summary>
        Public Function [Select]() As Object
            ' The range's sheet and workbook are activated first. Excel's Select raises an error
            ' when the range is not on the active sheet.
            Worksheet.Activate()
            Application.SelectRange(Me)
            Return True
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Select Case Kind
                Case RangeKind.Rows : Return First.Rows().Select(Function(r) New Range(Worksheet, {r.AsRange()}, RangeKind.Rows)).ToList().GetEnumerator()
                Case RangeKind.Columns : Return First.Columns().Select(Function(c) New Range(Worksheet, {c.AsRange()}, RangeKind.Columns)).ToList().GetEnumerator()
                Case Else : Return AllCells.Select(AddressOf Wrap).ToList().GetEnumerator()
            End Select
        End Function

        Private Function ToArray(valueOf As Func(Of IXLCell, Object)) As Object(,)
            Dim values = CType(Array.CreateInstance(GetType(Object), {First.RowCount(), First.ColumnCount()}, {1, 1}), Object(,))
            For r = 1 To First.RowCount()
                For c = 1 To First.ColumnCount()
                    values(r, c) = valueOf(First.Cell(r, c))
                Next
            Next
            Return values
        End Function

        Private Sub Fill(value As Object)
            Dim values = TryCast(value, Array)
            ' A 1-D array is not spread and falls to the scalar branch. Excel writes a 1-D array
            ' across each row of the range, as when A1:C1 is set to Array(1, 2, 3).
            If values IsNot Nothing AndAlso values.Rank = 2 Then
                For Each area In Areas
                    ' Cells beyond the array's size are left unchanged here. Excel writes #N/A
                    ' into them, so a 2 by 2 array set into A1:C3 fills the third row and column
                    ' with #N/A.
                    For r = 0 To Math.Min(area.RowCount(), values.GetLength(0)) - 1
                        For c = 0 To Math.Min(area.ColumnCount(), values.GetLength(1)) - 1
                            SetCellValue(area.Cell(r + 1, c + 1), values.GetValue(r + values.GetLowerBound(0), c + values.GetLowerBound(1)))
                        Next
                    Next
                Next
            Else
                For Each cell In AllCells
                    SetCellValue(cell, value)
                Next
            End If
            Application.OnSheetChange(Me)
        End Sub

        Friend Shared Function ToObject(value As XLCellValue) As Object
            Select Case value.Type
                Case XLDataType.Blank : Return Nothing
                Case XLDataType.Boolean : Return value.GetBoolean()
                Case XLDataType.Number : Return value.GetNumber()
                Case XLDataType.Text : Return value.GetText()
                Case XLDataType.DateTime : Return value.GetDateTime()
                Case XLDataType.TimeSpan : Return value.GetTimeSpan().TotalDays
                Case Else : Return value.ToString()
            End Select
        End Function

        Private Function FormulaOf(cell As IXLCell) As Object
            Dim udf As String = Nothing
            If Worksheet.UdfFormulas.TryGetValue(cell.Address.ToStringRelative(), udf) Then Return "=" & udf
            If cell.HasFormula Then Return "=" & Worksheet.Parent.ShownFormula(cell.FormulaA1)
            Dim value = ToObject(cell.Value)
            Return If(value Is Nothing, String.Empty, Convert.ToString(value, CultureInfo.InvariantCulture))
        End Function

        ''' <summary>
        ''' A formula whose function is a registered worksheet function (=AI(...), =EXCH(...)): ClosedXML
        ''' cannot call it, so the stand-in evaluates its arguments, calls the method and keeps the
        ''' result as the cell's value, the formula beside it. Nothing for any other formula.
        ''' </summary>
        Private Function CallUdf(cell As IXLCell, formula As String) As Boolean
            Dim invocation = Global.System.Text.RegularExpressions.Regex.Match(formula, "^\s*([A-Za-z_][\w.]*)\s*\((.*)\)\s*$", Global.System.Text.RegularExpressions.RegexOptions.Singleline)
            Dim method As MethodInfo = Nothing
            If Not invocation.Success OrElse Not Application.Functions.TryGetValue(invocation.Groups(1).Value, method) Then Return False
            ' The arguments: split at the commas outside quotes and brackets.
            Dim arguments As New List(Of String), depth = 0, quoted = False, start = 0
            Dim text = invocation.Groups(2).Value
            For index = 0 To text.Length - 1
                Select Case text(index)
                    Case """"c : quoted = Not quoted
                    Case "("c : If Not quoted Then depth += 1
                    Case ")"c : If Not quoted Then depth -= 1
                    Case ","c
                        If Not quoted AndAlso depth = 0 Then arguments.Add(text.Substring(start, index - start)) : start = index + 1
                End Select
            Next
            If text.Trim().Length > 0 Then arguments.Add(text.Substring(start))
            Dim parameters = method.GetParameters()
            Dim values = arguments.Select(Function(argument, index)
                                              Dim value = ToObject(Worksheet.Sheet.Evaluate(argument.Trim()))
                                              Return If(parameters(index).ParameterType Is GetType(String), Convert.ToString(value, CultureInfo.InvariantCulture), value)
                                          End Function).ToArray()
            Dim result = method.Invoke(Nothing, values)
            cell.Value = If(TypeOf result Is Global.ExcelDna.Integration.ExcelError, CType(XLError.NoValueAvailable, XLCellValue), XLCellValue.FromObject(result, CultureInfo.InvariantCulture))
            Worksheet.UdfFormulas(cell.Address.ToStringRelative()) = formula
            Return True
        End Function

        ''' <summary>As typing into the cell: a leading = makes a formula, other text is parsed like Excel parses input.</summary>
        Private Sub SetCellValue(cell As IXLCell, value As Object)
            Worksheet.CheckEditable(cell)
            Worksheet.UdfFormulas.Remove(cell.Address.ToStringRelative())
            If value Is Nothing OrElse TypeOf value Is DBNull Then
                cell.Clear(XLClearOptions.Contents)
            ElseIf TypeOf value Is String AndAlso CStr(value).StartsWith("=") AndAlso CStr(value).Length > 1 AndAlso CallUdf(cell, CStr(value).Substring(1)) Then
                Return
            ElseIf TypeOf value Is String AndAlso CStr(value).StartsWith("=") AndAlso CStr(value).Length > 1 Then
                cell.FormulaA1 = Worksheet.Parent.StoredFormula(CStr(value).Substring(1))
            ElseIf TypeOf value Is String Then
                Dim number As Double
                ' Only numbers in invariant form, such as "1.5" or "1E3", become numbers here.
                ' Excel's typed-input parsing follows the user's locale and also recognises dates,
                ' percentages and currency, so "10%" would become 0.1.
                If Double.TryParse(CStr(value), NumberStyles.Float, CultureInfo.InvariantCulture, number) Then
                    cell.Value = number
                Else
                    cell.Value = CStr(value)
                End If
            Else
                cell.Value = XLCellValue.FromObject(value, CultureInfo.InvariantCulture)
            End If
        End Sub
    End Class

    ''' <summary>Excel's colours are BGR integers; DalmeVex also hands in System.Drawing colours and xlColorIndexNone.</summary>
    Friend Module Colors
        Friend Function ToXLColor(value As Object) As XLColor
            If TypeOf value Is Drawing.Color Then Return XLColor.FromColor(CType(value, Drawing.Color))
            If CInt(value) = XlColorIndex.xlColorIndexNone Then Return XLColor.NoColor
            Dim bgr = CInt(value)
            Return XLColor.FromArgb(bgr And &HFF, (bgr >> 8) And &HFF, (bgr >> 16) And &HFF)
        End Function

        Friend Function FromXLColor(color As XLColor) As Object
            ' A fill or font colour that is unset or comes from the theme reads as
            ' xlColorIndexNone here. Excel always gives an RGB number, such as 16777215 (white)
            ' for the Interior.Color of a cell without fill.
            If color Is Nothing OrElse color = XLColor.NoColor OrElse color.ColorType <> XLColorType.Color Then Return XlColorIndex.xlColorIndexNone
            Return CDbl(color.Color.R + color.Color.G * 256 + color.Color.B * 65536)
        End Function
    End Module

    Public Class Font
        Private ReadOnly range As Range

        Friend Sub New(range As Range)
            Me.range = range
        End Sub

        Public Property Name As Object
            Get
                ' This getter, like each Font getter, reads the first cell only. Excel returns
                ' Null when the cells of the range differ in that property.
                Return range.FirstStyle.Font.FontName
            End Get
            Set(value As Object)
                range.SetStyle(Sub(style) style.Font.FontName = CStr(value))
            End Set
        End Property

        Public Property Size As Object
            Get
                Return range.FirstStyle.Font.FontSize
            End Get
            Set(value As Object)
                range.SetStyle(Sub(style) style.Font.FontSize = CDbl(value))
            End Set
        End Property

        Public Property Bold As Object
            Get
                Return range.FirstStyle.Font.Bold
            End Get
            Set(value As Object)
                range.SetStyle(Sub(style) style.Font.Bold = CBool(value))
            End Set
        End Property

        Public Property Italic As Object
            Get
                Return range.FirstStyle.Font.Italic
            End Get
            Set(value As Object)
                range.SetStyle(Sub(style) style.Font.Italic = CBool(value))
            End Set
        End Property

        Public Property Strikethrough As Object
            Get
                Return range.FirstStyle.Font.Strikethrough
            End Get
            Set(value As Object)
                range.SetStyle(Sub(style) style.Font.Strikethrough = CBool(value))
            End Set
        End Property

        Public Property Underline As Object
            Get
                ' This gives a Boolean here. Excel gives an XlUnderlineStyle value, such as
                ' xlUnderlineStyleNone or xlUnderlineStyleSingle.
                Return range.FirstStyle.Font.Underline <> XLFontUnderlineValues.None
            End Get
            Set(value As Object)
                range.SetStyle(Sub(style) style.Font.Underline = If(CBool(value), XLFontUnderlineValues.Single, XLFontUnderlineValues.None))
            End Set
        End Property

        Public Property Color As Object
            Get
                Return FromXLColor(range.FirstStyle.Font.FontColor)
            End Get
            Set(value As Object)
                range.SetStyle(Sub(style) style.Font.FontColor = ToXLColor(value))
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly range As Range

        Friend Sub New(range As Range)
            Me.range = range
        End Sub

        Public Property Color As Object
            Get
                Return FromXLColor(range.FirstStyle.Fill.BackgroundColor)
            End Get
            Set(value As Object)
                range.SetStyle(Sub(style) style.Fill.BackgroundColor = ToXLColor(value))
            End Set
        End Property
    End Class

    Public Class Border
        Private ReadOnly range As Range
        Private ReadOnly index As XlBordersIndex

        Friend Sub New(range As Range, index As XlBordersIndex)
            Me.range = range
            Me.index = index
        End Sub

        Public Property LineStyle As Object
            Get
                Dim border = range.FirstStyle.Border
                Dim style = If(index = XlBordersIndex.xlEdgeTop, border.TopBorder, If(index = XlBordersIndex.xlEdgeBottom, border.BottomBorder, If(index = XlBordersIndex.xlEdgeLeft, border.LeftBorder, border.RightBorder)))
                Return If(style = XLBorderStyleValues.None, XlLineStyle.xlLineStyleNone, XlLineStyle.xlContinuous)
            End Get
            Set(value As Object)
                ' Every style other than xlLineStyleNone becomes a thin continuous line, so dashed
                ' or double borders set here read back as xlContinuous. Excel keeps the style that
                ' was set.
                Dim style = If(CInt(value) = XlLineStyle.xlLineStyleNone, XLBorderStyleValues.None, XLBorderStyleValues.Thin)
                range.SetStyle(Sub(s)
                                   Select Case index
                                       Case XlBordersIndex.xlEdgeTop : s.Border.TopBorder = style
                                       Case XlBordersIndex.xlEdgeBottom : s.Border.BottomBorder = style
                                       Case XlBordersIndex.xlEdgeLeft : s.Border.LeftBorder = style
                                       Case Else : s.Border.RightBorder = style
                                   End Select
                               End Sub)
            End Set
        End Property

        Public Property Color As Object
            Get
                Dim border = range.FirstStyle.Border
                Return FromXLColor(If(index = XlBordersIndex.xlEdgeTop, border.TopBorderColor, If(index = XlBordersIndex.xlEdgeBottom, border.BottomBorderColor, If(index = XlBordersIndex.xlEdgeLeft, border.LeftBorderColor, border.RightBorderColor))))
            End Get
            Set(value As Object)
                Dim color = ToXLColor(value)
                range.SetStyle(Sub(s)
                                   Select Case index
                                       Case XlBordersIndex.xlEdgeTop : s.Border.TopBorderColor = color
                                       Case XlBordersIndex.xlEdgeBottom : s.Border.BottomBorderColor = color
                                       Case XlBordersIndex.xlEdgeLeft : s.Border.LeftBorderColor = color
                                       Case Else : s.Border.RightBorderColor = color
                                   End Select
                               End Sub)
            End Set
        End Property
    End Class

End Namespace
