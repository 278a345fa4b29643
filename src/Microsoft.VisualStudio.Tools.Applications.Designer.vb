Option Strict Off
Option Explicit On

<System.Diagnostics.DebuggerNonUserCode(), _
 System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
Partial Friend NotInheritable Class Globals

  Private Shared _ThisAddIn As ThisAddIn

  Private Shared _factory As Global.Microsoft.Office.Tools.Excel.ApplicationFactory

  Private Shared _ThisRibbonCollection As ThisRibbonCollection

  Private Sub New()
  End Sub

  Friend Shared Property ThisAddIn() As ThisAddIn
    Get
      Return _ThisAddIn
    End Get
    Set(ByVal value As ThisAddIn)
      If (_ThisAddIn Is Nothing) Then
        _ThisAddIn = value
      Else
        Throw New System.NotSupportedException
      End If
    End Set
  End Property

  Friend Shared Property Factory() As Global.Microsoft.Office.Tools.Excel.ApplicationFactory
    Get
      Return _factory
    End Get
    Set(ByVal value As Global.Microsoft.Office.Tools.Excel.ApplicationFactory)
      If (_factory Is Nothing) Then
        _factory = value
      Else
        Throw New System.NotSupportedException
      End If
    End Set
  End Property

  Friend Shared ReadOnly Property Ribbons() As ThisRibbonCollection
    Get
      If (_ThisRibbonCollection Is Nothing) Then
        _ThisRibbonCollection = New ThisRibbonCollection(_factory.GetRibbonFactory)
      End If
      Return _ThisRibbonCollection
    End Get
  End Property

End Class
