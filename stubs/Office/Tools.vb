' Stand-in for the VSTO runtime (Microsoft.Office.Tools, Microsoft.Office.Tools.Excel and
' Microsoft.VisualStudio.Tools.Applications.Runtime): the add-in base class, its start sequence and
' the factory that hands the add-in its Excel application and ribbon factory.
Imports System.Reflection
Imports Microsoft.Office.Tools.Ribbon

Namespace Microsoft.VisualStudio.Tools.Applications.Runtime
    ''' <summary>Marks the class that the host creates as the add-in.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class StartupObjectAttribute
        Inherits Attribute
        Public ReadOnly Property Order As Integer

        Public Sub New(order As Integer)
            Me.Order = order
        End Sub
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Excel
    ''' <summary>What the host hands the add-in: the Excel application (as a service) and the ribbon factory.</summary>
    Public Class ApplicationFactory
        Implements IServiceProvider
        Private ReadOnly application As Global.Microsoft.Office.Interop.Excel.Application
        Private ReadOnly ribbonFactory As New RibbonFactory

        Public Sub New(application As Global.Microsoft.Office.Interop.Excel.Application)
            Me.application = application
        End Sub

        Public Function GetRibbonFactory() As RibbonFactory
            Return ribbonFactory
        End Function

        Public Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
            Return If(serviceType.IsInstanceOfType(application), application, Nothing)
        End Function

        ''' <summary>
        ''' Every argument is ignored, and the collection returned holds no task panes and has no
        ''' Add, unlike VSTO's CustomTaskPaneCollection.
        ''' </summary>
        Public Function CreateCustomTaskPaneCollection(host As Object, primaryCookie As String, identifier As String, name As String, container As Object) As Microsoft.Office.Tools.CustomTaskPaneCollection
            Return New Microsoft.Office.Tools.CustomTaskPaneCollection
        End Function

        ''' <summary>
        ''' The same applies here: the arguments are ignored, and an empty collection comes back
        ''' that has no way to add smart tags.
        ''' </summary>
        Public Function CreateSmartTagCollection(host As Object, primaryCookie As String, identifier As String, name As String, container As Object) As Microsoft.Office.Tools.SmartTagCollection
            Return New Microsoft.Office.Tools.SmartTagCollection
        End Function
    End Class
End Namespace

Namespace Microsoft.Office.Tools
    Public Class CustomTaskPaneCollection
        Implements IDisposable, System.ComponentModel.ISupportInitialize

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SmartTagCollection
        Inherits CustomTaskPaneCollection
    End Class

    ''' <summary>The add-in's document cache; an add-in of this kind has none.</summary>
    Public Class CachedDataHost
        Public ReadOnly Property IsCacheInitialized As Boolean = False

        Public Sub FillCachedData(host As Object)
        End Sub

        Public Sub StartCaching(host As Object, memberName As String)
        End Sub

        Public Sub StopCaching(host As Object, memberName As String)
        End Sub

        Public Function IsCached(host As Object, memberName As String) As Boolean
            Return False
        End Function

        Public Function NeedsFill(host As Object, memberName As String) As Boolean
            Return False
        End Function
    End Class

    Public Class AddInBase
        Inherits System.ComponentModel.Component
        Implements System.ComponentModel.ISupportInitialize
        Private ReadOnly factory As Microsoft.Office.Tools.Excel.ApplicationFactory
        Private ReadOnly serviceProvider As IServiceProvider

        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Protected ReadOnly Property DataHost As CachedDataHost = Nothing

        Public Sub New(factory As Microsoft.Office.Tools.Excel.ApplicationFactory, serviceProvider As IServiceProvider, primaryCookie As String, identifier As String)
            Me.factory = factory
            Me.serviceProvider = serviceProvider
        End Sub

        Protected Function GetHostItem(Of T)(type As Type, cookie As String) As T
            Return CType(serviceProvider.GetService(type), T)
        End Function

        Protected Overridable Sub Initialize()
        End Sub

        Protected Overridable Sub InitializeDataBindings()
        End Sub

        Protected Overridable Sub FinishInitialization()
        End Sub

        Protected Overridable Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' The sequence the VSTO runtime runs when Office loads the add-in: Initialize, the ribbons
        ''' (every RibbonBase class of the add-in's assembly, as when CreateRibbonObjects is not
        ''' overridden), InitializeDataBindings, then FinishInitialization, which raises Startup.
        ''' </summary>
        Friend Sub Load()
            Initialize()
            For Each ribbonType In Me.GetType().Assembly.GetTypes().Where(Function(t) GetType(RibbonBase).IsAssignableFrom(t) AndAlso Not t.IsAbstract)
                Activator.CreateInstance(ribbonType, nonPublic:=True)
            Next
            InitializeDataBindings()
            FinishInitialization()
        End Sub

        Friend Sub Unload()
            OnShutdown()
        End Sub
    End Class

    ''' <summary>Office's part: finds, creates, starts and stops an add-in.</summary>
    Public Module AddInLoader
        ''' <summary>Creates the add-in class of the assembly (marked by StartupObjectAttribute) and starts it.</summary>
        Public Function LoadAddIn(addInAssembly As Assembly, application As Global.Microsoft.Office.Interop.Excel.Application) As AddInBase
            Dim addInType = addInAssembly.GetTypes().First(Function(t) t.IsDefined(GetType(Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute), False))
            Dim factory As New Microsoft.Office.Tools.Excel.ApplicationFactory(application)
            Dim addIn = CType(Activator.CreateInstance(addInType, factory, CType(factory, IServiceProvider)), AddInBase)
            application.Ribbons = factory.GetRibbonFactory().Ribbons
            addIn.Load()
            Return addIn
        End Function

        Public Sub UnloadAddIn(addIn As AddInBase)
            addIn.Unload()
        End Sub
    End Module
End Namespace
