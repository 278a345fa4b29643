''' <summary>
''' Wraps the base ribbon collection built from the given ribbon factory and adds one read-only
''' property. That property returns the DalmeVexRibbon held in the collection, and it fetches the
''' ribbon again on each read.
''' </summary>
<System.Diagnostics.DebuggerNonUserCodeAttribute()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")>
Friend NotInheritable Class ThisRibbonCollection

    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Friend ReadOnly Property DalmeVexRibbon() As DalmeVexRibbon
        Get
            ' Looks up the DalmeVexRibbon instance held by this collection.
            Return Me.GetRibbon(Of DalmeVexRibbon)()
        End Get
    End Property

    Friend Sub New(ByVal factory As Microsoft.Office.Tools.Ribbon.RibbonFactory)
        MyBase.New(factory)
    End Sub

End Class
