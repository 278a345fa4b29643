' Stand-in for Microsoft.Office.Interop.PowerPoint (PowerPoint's object model), only as DalmeVex's
' PowerPointUpdateModule calls it. It edits the .pptx with DocumentFormat.OpenXml: a linked OLE object
' is a p:oleObj whose r:id names an external relationship of the slide, whose target is the source.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports Microsoft.Office.Core
Imports P = DocumentFormat.OpenXml.Presentation

Namespace Microsoft.Office.Interop.PowerPoint

    Public Class Application
        Public ReadOnly Property Presentations As New Presentations

        Public Sub Quit() ' closes what is still open, unsaved
            Presentations.Opened.ToList().ForEach(Sub(p) p.Close())
        End Sub
    End Class

    Public Class Presentations
        Friend ReadOnly Opened As New List(Of Presentation)

        ' WithWindow means nothing without a user interface; ReadOnly or Untitled make Save fail.
        Public Function Open(fileName As String, Optional [ReadOnly] As MsoTriState = MsoTriState.msoFalse,
                             Optional Untitled As MsoTriState = MsoTriState.msoFalse,
                             Optional WithWindow As MsoTriState = MsoTriState.msoTrue) As Presentation
            Opened.Add(New Presentation(Me, fileName, [ReadOnly] = MsoTriState.msoTrue OrElse Untitled = MsoTriState.msoTrue))
            Return Opened.Last()
        End Function
    End Class

    Public Class Presentation
        Private ReadOnly _owner As Presentations, _path As String, _noSave As Boolean
        Private ReadOnly _copy As New MemoryStream ' edits go to a copy; only Save writes the file
        Private _package As PresentationDocument

        Friend Sub New(owner As Presentations, fileName As String, noSave As Boolean)
            _owner = owner
            _path = Path.GetFullPath(fileName)
            _noSave = noSave
            Using file = System.IO.File.OpenRead(_path) : file.CopyTo(_copy) : End Using
            _package = PresentationDocument.Open(_copy, True)
        End Sub

        Private ReadOnly Property Package As PresentationDocument
            Get
                If _package Is Nothing Then Throw New InvalidOperationException("The presentation is closed.")
                Return _package
            End Get
        End Property

        Public ReadOnly Property Slides As Slides ' in p:sldIdLst order
            Get
                Dim part = Package.PresentationPart
                Return New Slides With {.Items = part.Presentation.SlideIdList.Elements(Of P.SlideId)().
                    Select(Function(id) New Slide With {.Part = DirectCast(part.GetPartById(id.RelationshipId.Value), SlidePart)}).ToList()}
            End Get
        End Property

        Public Sub Save()
            If _noSave Then Throw New InvalidOperationException("The presentation was opened read-only or untitled.")
            Package.Save()
            System.IO.File.WriteAllBytes(_path, _copy.ToArray())
        End Sub

        Public Sub Close() ' discards changes since the last Save
            _package?.Dispose()
            _package = Nothing
            _owner.Opened.Remove(Me)
        End Sub
    End Class

    Public Class Slides
        Friend Items As List(Of Slide)

        Friend Sub New() ' no public constructor, as in Office
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Slide)
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class Slide
        Friend Part As SlidePart

        Friend Sub New() 
        End Sub

        ' The top-level shapes of the shape tree (a group is one shape).
        Public ReadOnly Property Shapes As Shapes
            Get
                Return New Shapes With {.Items = Part.Slide.CommonSlideData.ShapeTree.ChildElements.
                    Where(Function(e) Not (TypeOf e Is P.NonVisualGroupShapeProperties OrElse TypeOf e Is P.GroupShapeProperties OrElse TypeOf e Is P.ExtensionListWithModification)).
                    Select(Function(e) New Shape With {.Part = Part, .Element = e}).ToList()}
            End Get
        End Property
    End Class

    Public Class Shapes
        Friend Items As List(Of Shape)

        Friend Sub New() 
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Shape)
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class Shape
        Friend Part As SlidePart, Element As OpenXmlElement

        Friend Sub New() 
        End Sub

        ' r:id of the shape's p:oleObj (also inside mc:AlternateContent), or Nothing.
        Private ReadOnly Property OleId As String
            Get
                Dim ole = Element.Descendants().FirstOrDefault(Function(e) e.LocalName = "oleObj" AndAlso e.NamespaceUri = "http://schemas.openxmlformats.org/presentationml/2006/main")
                Return ole?.GetAttributes().FirstOrDefault(Function(a) a.LocalName = "id" AndAlso a.NamespaceUri = "http://schemas.openxmlformats.org/officeDocument/2006/relationships").Value
            End Get
        End Property

        Private ReadOnly Property IsLinked As Boolean
            Get
                Dim id = OleId
                Return id IsNot Nothing AndAlso Part.ExternalRelationships.Any(Function(r) r.Id = id)
            End Get
        End Property

        ' Values Core.vb does not name are Office's numbers: msoAutoShape 1, msoEmbeddedOLEObject 7.
        Public ReadOnly Property Type As MsoShapeType
            Get
                If OleId IsNot Nothing Then Return If(IsLinked, MsoShapeType.msoLinkedOLEObject, CType(7, MsoShapeType))
                Return If(TypeOf Element Is P.Picture, MsoShapeType.msoPicture, CType(1, MsoShapeType))
            End Get
        End Property

        Public ReadOnly Property LinkFormat As LinkFormat ' Nothing unless a linked OLE object
            Get
                Return If(IsLinked, New LinkFormat With {.Part = Part, .Id = OleId}, Nothing)
            End Get
        End Property
    End Class

    Public Class LinkFormat
        Friend Part As SlidePart, Id As String

        Friend Sub New() 
        End Sub

        ' The relationship target as a path, sheet and range kept after the file (as
        ' UpdateLinksModule.GetRangeInformation expects): "file:///C:\Data\B.xlsx!Sheet1!R1C1:R3C3" reads
        ' "C:\Data\B.xlsx!Sheet1!R1C1:R3C3", "file:///tmp/b.xlsx" reads "/tmp/b.xlsx". Writing replaces
        ' the relationship (same id and type) by the path in the same form.
        Public Property SourceFullName As String
            Get
                Dim target = Part.ExternalRelationships.First(Function(r) r.Id = Id).Uri.OriginalString
                If Not target.StartsWith("file:", StringComparison.OrdinalIgnoreCase) Then Return target
                Dim rest = Uri.UnescapeDataString(target.Substring(5))
                If rest.StartsWith("///") Then
                    rest = rest.Substring(3)
                    Return If(rest.StartsWith("\\") OrElse (rest.Length > 1 AndAlso rest(1) = ":"c), rest, "/" & rest)
                End If
                Return If(rest.StartsWith("//"), "\\" & rest.Substring(2).Replace("/", "\"), rest) ' file://server/share
            End Get
            Set(value As String)
                Dim old = Part.ExternalRelationships.First(Function(r) r.Id = Id)
                Dim escaped = value.Replace("%", "%25").Replace(" ", "%20")
                Dim rooted = value.StartsWith("/") OrElse value.StartsWith("\\") OrElse (value.Length > 1 AndAlso value(1) = ":"c)
                Dim target = If(rooted, "file:///" & If(value.StartsWith("/"), escaped.Substring(1), escaped), escaped)
                Part.DeleteExternalRelationship(old)
                Part.AddExternalRelationship(old.RelationshipType, New Uri(target, UriKind.RelativeOrAbsolute), Id)
            End Set
        End Property

        ' PowerPoint would redraw the object's picture from the source. Without the source application
        ' the stand-in keeps the existing picture; only the link target has changed.
        Public Sub Update()
        End Sub
    End Class
End Namespace
