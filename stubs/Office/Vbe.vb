' Stand-in for Microsoft.Vbe.Interop (the VBA project object model). A workbook's VBA project keeps
' its modules as text; VBA itself cannot run here.
Imports System.Text.RegularExpressions

Namespace Microsoft.Vbe.Interop
    Public Enum vbext_ComponentType
        vbext_ct_StdModule = 1
    End Enum

    Public Enum vbext_ProcKind
        vbext_pk_Proc = 0
    End Enum

    Public Class VBE
        Private ReadOnly application As Global.Microsoft.Office.Interop.Excel.Application

        Friend Sub New(application As Global.Microsoft.Office.Interop.Excel.Application)
            Me.application = application
        End Sub

        Public ReadOnly Property ActiveVBProject As VBProject
            Get
                Return application.ActiveWorkbook?.VBProject
            End Get
        End Property
    End Class

    Public Class VBProject
        Public ReadOnly Property VBComponents As New VBComponents
    End Class

    Public Class VBComponents
        Implements IEnumerable
        Private ReadOnly components As New List(Of VBComponent)

        ''' <summary>
        ''' componentType is ignored in this stub, so every added component is a plain module named
        ''' ModuleN from the count, while the real Add creates the kind that was asked for.
        ''' </summary>
        Public Function Add(componentType As vbext_ComponentType) As VBComponent
            Dim component As New VBComponent With {.Name = $"Module{components.Count + 1}"}
            components.Add(component)
            Return component
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return components.GetEnumerator()
        End Function
    End Class

    Public Class VBComponent
        Public Property Name As String
        Public ReadOnly Property CodeModule As New CodeModule
    End Class

    Public Class CodeModule
        Private ReadOnly lines As New List(Of String)

        ''' <summary>The module's text.</summary>
        Public ReadOnly Property Text As String
            Get
                Return String.Join(vbLf, lines)
            End Get
        End Property

        ''' <summary>
        ''' This stub appends the lines at the module's end, whereas the real AddFromString inserts
        ''' them before the module's first procedure.
        ''' </summary>
        Public Sub AddFromString(code As String)
            lines.AddRange(code.Replace(vbCrLf, vbLf).Split(CChar(vbLf)))
        End Sub

        ''' <summary>The 1-based line of the procedure's declaration; as in Excel, a missing one throws.</summary>
        Public Function ProcBodyLine(procName As String, procKind As vbext_ProcKind) As Integer
            Dim line = DeclarationLine(procName)
            If line = 0 Then Throw New Exception("Sub or Function not defined")
            Return line
        End Function

        Friend Shared Function HasProcedure(codeModule As CodeModule, procName As String) As Boolean
            Return codeModule.DeclarationLine(procName) > 0
        End Function

        Private Function DeclarationLine(procName As String) As Integer
            Dim declaration As New Regex($"^\s*((Public|Private)\s+)?(Sub|Function)\s+{Regex.Escape(procName)}\s*\(", RegexOptions.IgnoreCase)
            For i = 0 To lines.Count - 1
                If declaration.IsMatch(lines(i)) Then Return i + 1
            Next
            Return 0
        End Function
    End Class
End Namespace
