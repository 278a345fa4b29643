<Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0)>
<System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

#Region "Component Designer generated code	"

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Public Sub New(ByVal factory As Microsoft.Office.Tools.Excel.ApplicationFactory, ByVal serviceProvider As System.IServiceProvider)
        MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")
        Globals.Factory = factory
    End Sub


    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        Me.Application = Me.GetHostItem(Of Global.Microsoft.Office.Interop.Excel.Application)(GetType(Global.Microsoft.Office.Interop.Excel.Application), "Application")
        Globals.ThisAddIn = Me
        System.Windows.Forms.Application.EnableVisualStyles()

        InitializeCachedData()
        InitializeControls()
        InitializeComponents()
        InitializeData()
    End Sub

    '''<summary>
    '''Required class for Designer support - do not modify
    '''the contents of this class with the code editor.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Friend WithEvents CustomTaskPanes As Microsoft.Office.Tools.CustomTaskPaneCollection
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Friend WithEvents VstoSmartTags As Microsoft.Office.Tools.SmartTagCollection

#Region "Fields"


#End Region

#Region "Properties"

    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")>
    Friend WithEvents Application As Global.Microsoft.Office.Interop.Excel.Application

#End Region

#Region "Methods"


    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub FinishInitialization()
        Me.OnStartup()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub InitializeDataBindings()
        Me.BeginInitialization()
        Me.BindToData()
        Me.EndInitialization()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub InitializeCachedData()
        If (Not Me.DataHost Is Nothing) AndAlso Me.DataHost.IsCacheInitialized Then
            Me.DataHost.FillCachedData(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub InitializeData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub BindToData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Sub StartCaching(ByVal MemberName As String)
        Me.DataHost.StartCaching(Me, MemberName)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Sub StopCaching(ByVal MemberName As String)
        Me.DataHost.StopCaching(Me, MemberName)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Function IsCached(ByVal MemberName As String) As Boolean
        Return Me.DataHost.IsCached(Me, MemberName)

    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub BeginInitialization()
        Me.BeginInit()
        Me.CustomTaskPanes.BeginInit()
        Me.VstoSmartTags.BeginInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub EndInitialization()
        Me.VstoSmartTags.EndInit()
        Me.CustomTaskPanes.EndInit()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub InitializeControls()
        Me.CustomTaskPanes = Globals.Factory.CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
        Me.VstoSmartTags = Globals.Factory.CreateSmartTagCollection(Nothing, Nothing, "VstoSmartTags", "VstoSmartTags", Me)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Function NeedsFill(ByVal MemberName As String) As Boolean
        Return Me.DataHost.NeedsFill(Me, MemberName)

    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub OnShutdown()
        CType(Me.VstoSmartTags, System.IDisposable).Dispose()
        CType(Me.CustomTaskPanes, System.IDisposable).Dispose()
        MyBase.OnShutdown()
    End Sub

#End Region

#End Region

End Class
