' Stand-in for Microsoft.Office.Interop.Word (Word's object model), only as DalmeVex's WordUpdateModule
' calls it. It edits the .docx with DocumentFormat.OpenXml: fields are w:fldSimple or
' w:fldChar/w:instrText runs; a text box's w:txbxContent sits in both branches of mc:AlternateContent
' and both copies are changed together.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports Microsoft.Office.Core
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports WP = DocumentFormat.OpenXml.Drawing.Wordprocessing

Namespace Microsoft.Office.Interop.Word

    ' Only these keywords are told apart; any other field reads as wdFieldEmpty.
    Public Enum WdFieldType
        wdFieldEmpty = -1
        wdFieldLink = 56
        wdFieldHyperlink = 88
    End Enum

    Public Class Application
        Public ReadOnly Property Documents As New Documents

        ' Closes what is still open; by default discarding changes (there is no prompt).
        Public Sub Quit(Optional saveChanges As Boolean = False)
            Documents.Opened.ToList().ForEach(Sub(d) d.Close(saveChanges))
        End Sub
    End Class

    Public Class Documents
        Friend ReadOnly Opened As New List(Of Document)

        Public Function Open(fileName As String) As Document
            Opened.Add(New Document(Me, fileName))
            Return Opened.Last()
        End Function
    End Class

    Public Class Document
        Private ReadOnly _owner As Documents, _path As String
        Private ReadOnly _copy As New MemoryStream ' edits go to a copy; only Close(True) writes the file
        Private _package As WordprocessingDocument

        Friend Sub New(owner As Documents, fileName As String)
            _owner = owner
            _path = Path.GetFullPath(fileName)
            Using file = System.IO.File.OpenRead(_path) : file.CopyTo(_copy) : End Using
            _package = WordprocessingDocument.Open(_copy, True)
        End Sub

        Private ReadOnly Property Body As OpenXmlElement
            Get
                If _package Is Nothing Then Throw New InvalidOperationException("The document is closed.")
                Return _package.MainDocumentPart.Document.Body
            End Get
        End Property

        ' The main text's fields; text box fields belong to the shapes' text frames, as in Word.
        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields({Body})
            End Get
        End Property

        Public ReadOnly Property Shapes As Shapes
            Get
                Return New Shapes(Body)
            End Get
        End Property

        Public Sub Close(Optional saveChanges As Boolean = False)
            If _package Is Nothing Then Return
            _package.Dispose() ' writes the parts into the copy
            _package = Nothing
            If saveChanges Then System.IO.File.WriteAllBytes(_path, _copy.ToArray())
            _owner.Opened.Remove(Me)
        End Sub
    End Class

    ' Floating shapes of the main text (inline ones are Word's InlineShapes): an mc:AlternateContent or
    ' w:drawing holding a wp:anchor, or a VML w:pict.
    Public Class Shapes
        Private ReadOnly _items As New List(Of Shape)

        Friend Sub New(body As OpenXmlElement)
            Collect(body)
        End Sub

        Private Sub Collect(element As OpenXmlElement)
            For Each child In element.ChildElements
                If TypeOf child Is W.TextBoxContent OrElse TypeOf child Is AlternateContentFallback Then Continue For
                If TypeOf child Is W.Picture OrElse ((TypeOf child Is AlternateContent OrElse TypeOf child Is W.Drawing) AndAlso
                                                    child.Descendants(Of WP.Anchor)().Any()) Then
                    _items.Add(New Shape(child))
                Else
                    Collect(child)
                End If
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Shape)
            Return _items.GetEnumerator()
        End Function
    End Class

    Public Class Shape
        Private ReadOnly _element As OpenXmlElement

        Friend Sub New(element As OpenXmlElement)
            _element = element
        End Sub

        ' msoTextBox: a DrawingML shape with txBox="1" or a VML shape of type #_x0000_t202.
        ' Otherwise msoAutoShape (1; Core.vb does not name it).
        Public ReadOnly Property Type As MsoShapeType
            Get
                Dim isTextBox = _element.Descendants().Any(
                    Function(e) e.GetAttributes().Any(Function(a) (e.LocalName = "cNvSpPr" AndAlso a.LocalName = "txBox" AndAlso (a.Value = "1" OrElse a.Value = "true")) OrElse
                        (e.NamespaceUri = "urn:schemas-microsoft-com:vml" AndAlso a.LocalName = "type" AndAlso a.Value = "#_x0000_t202")))
                Return If(isTextBox, MsoShapeType.msoTextBox, CType(1, MsoShapeType))
            End Get
        End Property

        ' The text of every branch: the DrawingML choice first, then the VML fallback.
        Public ReadOnly Property TextFrame As TextFrame
            Get
                Return New TextFrame(New Range With {
                    .Stories = _element.Descendants(Of W.TextBoxContent)().Where(Function(t) Not t.Ancestors(Of W.TextBoxContent)().Any()).ToList()})
            End Get
        End Property
    End Class

    Public Class TextFrame
        Public ReadOnly Property TextRange As Range

        Friend Sub New(range As Range)
            TextRange = range
        End Sub
    End Class

    Public Class Range
        Friend Stories As List(Of W.TextBoxContent)

        Friend Sub New() 
        End Sub

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(Stories)
            End Get
        End Property
    End Class

    ' The first story's fields in order of their start. Further stories are copies (a text box's other
    ' branch): the field at the same position there is written along with it.
    Public Class Fields
        Private ReadOnly _items As New List(Of Field)

        Friend Sub New(stories As IEnumerable(Of OpenXmlElement))
            Dim copies = stories.Select(Function(s)
                                            Dim found As New List(Of FieldCode)
                                            Collect(s, found, New Stack(Of FieldCode))
                                            Return found
                                        End Function).ToList()
            If copies.Count = 0 Then Return
            For i = 0 To copies(0).Count - 1
                Dim index = i
                _items.Add(New Field(copies.Where(Function(c) c.Count = copies(0).Count).Select(Function(c) c(index)).ToList()))
            Next
        End Sub

        ' Document order; nested text boxes (stories of their own) and mc:Fallback copies are skipped.
        Private Shared Sub Collect(element As OpenXmlElement, found As List(Of FieldCode), open As Stack(Of FieldCode))
            For Each child In element.ChildElements
                If TypeOf child Is W.TextBoxContent OrElse TypeOf child Is AlternateContentFallback Then Continue For
                If TypeOf child Is W.SimpleField Then
                    found.Add(New FieldCode With {.Simple = DirectCast(child, W.SimpleField)})
                ElseIf TypeOf child Is W.FieldChar Then
                    Select Case DirectCast(child, W.FieldChar).FieldCharType?.InnerText
                        Case "begin"
                            found.Add(New FieldCode With {.InCode = True})
                            open.Push(found.Last())
                        Case "separate"
                            If open.Count > 0 Then open.Peek().InCode = False
                        Case "end"
                            If open.Count > 0 Then open.Pop()
                    End Select
                ElseIf TypeOf child Is W.FieldCode AndAlso open.Count > 0 AndAlso open.Peek().InCode Then
                    open.Peek().Parts.Add(DirectCast(child, W.FieldCode))
                End If
                Collect(child, found, open)
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Field ' 1-based
            Get
                Return _items(index - 1)
            End Get
        End Property
    End Class

    ' One copy of a field's instruction: w:fldSimple/@w:instr or a complex field's w:instrText runs.
    Friend Class FieldCode
        Public Simple As W.SimpleField, Parts As New List(Of W.FieldCode), InCode As Boolean

        Public Property Instruction As String
            Get
                Return If(Simple IsNot Nothing, Simple.Instruction?.Value, String.Concat(Parts.Select(Function(p) p.Text)))
            End Get
            Set(value As String)
                If Simple IsNot Nothing Then
                    Simple.Instruction = value
                ElseIf Parts.Count > 0 Then ' all into the first run, the others emptied
                    Parts.ForEach(Sub(p) p.Text = String.Empty)
                    Parts(0).Text = value
                    Parts(0).Space = SpaceProcessingModeValues.Preserve
                End If
            End Set
        End Property
    End Class

    Public Class Field
        Private ReadOnly _copies As List(Of FieldCode)

        Friend Sub New(copies As List(Of FieldCode))
            _copies = copies
        End Sub

        Friend Property Instruction As String
            Get
                Return If(_copies(0).Instruction, String.Empty)
            End Get
            Set(value As String)
                _copies.ForEach(Sub(c) c.Instruction = value)
            End Set
        End Property

        Public ReadOnly Property Type As WdFieldType
            Get
                Dim keyword = Tokens(Instruction).Select(Function(t) Instruction.Substring(t.Key, t.Value).ToUpperInvariant()).FirstOrDefault()
                Return If(keyword = "LINK", WdFieldType.wdFieldLink, If(keyword = "HYPERLINK", WdFieldType.wdFieldHyperlink, WdFieldType.wdFieldEmpty))
            End Get
        End Property

        Public ReadOnly Property LinkFormat As LinkFormat ' Nothing unless a LINK field
            Get
                Return If(Type = WdFieldType.wdFieldLink, New LinkFormat(Me), Nothing)
            End Get
        End Property

        ' Word would fetch the source range again into the field result. Without the source
        ' application the stand-in keeps the existing result; only the instruction has changed.
        Public Sub Update()
        End Sub

        ' (start, length) of each token: non-blanks, or a quoted string with \-escapes.
        Friend Shared Function Tokens(code As String) As List(Of KeyValuePair(Of Integer, Integer))
            Dim result As New List(Of KeyValuePair(Of Integer, Integer)), i = 0
            While i < code.Length
                Dim start = i
                If code(i) = """"c Then
                    i += 1
                    While i < code.Length AndAlso code(i) <> """"c
                        i += If(code(i) = "\"c, 2, 1)
                    End While
                    i = System.Math.Min(i + 1, code.Length)
                Else
                    While i < code.Length AndAlso Not Char.IsWhiteSpace(code(i))
                        i += 1
                    End While
                End If
                If i > start Then result.Add(New KeyValuePair(Of Integer, Integer)(start, i - start)) Else i += 1
            End While
            Return result
        End Function
    End Class

    ' LINK ProgId "file" "item" \switches: the source is the file, the second argument.
    Public Class LinkFormat
        Private ReadOnly _field As Field

        Friend Sub New(field As Field)
            _field = field
        End Sub

        ' Read: unquoted, \\ and \" unescaped. Write: quoted and escaped alike, the rest kept.
        Public Property SourceFullName As String
            Get
                Dim code = _field.Instruction, tokens = Field.Tokens(code)
                If tokens.Count < 3 Then Return String.Empty
                Dim raw = code.Substring(tokens(2).Key, tokens(2).Value)
                If raw.StartsWith("""") Then raw = raw.Substring(1, raw.Length - If(raw.Length > 1 AndAlso raw.EndsWith(""""), 2, 1))
                Return System.Text.RegularExpressions.Regex.Replace(raw, "\\([\\""])", "$1")
            End Get
            Set(value As String)
                Dim code = _field.Instruction, tokens = Field.Tokens(code)
                Dim quoted = """" & value.Replace("\", "\\").Replace("""", "\""") & """"
                _field.Instruction = If(tokens.Count < 3, code.TrimEnd() & " " & quoted,
                    code.Substring(0, tokens(2).Key) & quoted & code.Substring(tokens(2).Key + tokens(2).Value))
            End Set
        End Property
    End Class
End Namespace
