' Stand-in for Microsoft.Office.Tools.Ribbon (the VSTO ribbon designer's runtime): the ribbon model
' that DalmeVexRibbon builds. The Excel window (ExcelWindow.vb) shows it as tool strips and raises
' a button's Click; Changed tells the window to redraw.
Imports System.Collections.ObjectModel

Namespace Microsoft.Office.Tools.Ribbon

    Public Delegate Sub RibbonControlEventHandler(sender As Object, e As RibbonControlEventArgs)

    Public Enum RibbonControlIdType
        Custom = 0
        Office = 1
    End Enum

    Public Class RibbonControlId
        Public Property ControlIdType As RibbonControlIdType
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
        Public ReadOnly Property Control As RibbonControl

        Public Sub New(control As RibbonControl)
            Me.Control = control
        End Sub
    End Class

    ''' <summary>Ribbon items of a tab, group or menu; adding one makes the owner its Parent.</summary>
    Public Class RibbonItemCollection(Of T As RibbonComponent)
        Inherits Collection(Of T)
        Private ReadOnly owner As RibbonComponent

        Friend Sub New(owner As RibbonComponent)
            Me.owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            item.Parent = owner
            MyBase.InsertItem(index, item)
            owner.OnChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            owner.OnChanged()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As T)
            item.Parent = owner
            MyBase.SetItem(index, item)
            owner.OnChanged()
        End Sub
    End Class

    Public MustInherit Class RibbonComponent
        Inherits System.ComponentModel.Component
        Private _label As String
        ''' <summary>Raised when something the window shows changes, here or in a child.</summary>
        Public Event Changed As EventHandler

        Public Property Name As String
        Public Property Tag As Object
        Public Property Parent As RibbonComponent

        Public Property Label As String
            Get
                Return _label
            End Get
            Set(value As String)
                _label = value
                OnChanged()
            End Set
        End Property

        Friend Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
            Parent?.OnChanged()
        End Sub

        ''' <summary>
        ''' Empty in this stub, as are ResumeLayout and PerformLayout, unlike VSTO, where
        ''' SuspendLayout holds the control's layout logic until ResumeLayout. Here each Label,
        ''' Visible, Enabled or Image change raises Changed, and so a rebuild of the window's
        ''' ribbon, at once.
        ''' </summary>
        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public MustInherit Class RibbonControl
        Inherits RibbonComponent
        Private _visible As Boolean = True
        Private _enabled As Boolean = True
        Private _image As System.Drawing.Image

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                OnChanged()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                OnChanged()
            End Set
        End Property

        Public Property Image As System.Drawing.Image
            Get
                Return _image
            End Get
            Set(value As System.Drawing.Image)
                _image = value
                OnChanged()
            End Set
        End Property

        Public Property ShowImage As Boolean
        Public Property ControlSize As Microsoft.Office.Core.RibbonControlSize
    End Class

    Public Class RibbonButton
        Inherits RibbonControl
        Public Event Click As RibbonControlEventHandler

        ''' <summary>What Office does when the user clicks the button.</summary>
        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonMenu
        Inherits RibbonControl
        Public ReadOnly Property Items As RibbonItemCollection(Of RibbonControl)
        Public Property Dynamic As Boolean

        Public Sub New()
            Items = New RibbonItemCollection(Of RibbonControl)(Me)
        End Sub
    End Class

    Public Class RibbonGroup
        Inherits RibbonComponent
        Public ReadOnly Property Items As RibbonItemCollection(Of RibbonControl)

        Public Sub New()
            Items = New RibbonItemCollection(Of RibbonControl)(Me)
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent
        Public ReadOnly Property Groups As RibbonItemCollection(Of RibbonGroup)
        Public ReadOnly Property ControlId As New RibbonControlId

        Public Sub New()
            Groups = New RibbonItemCollection(Of RibbonGroup)(Me)
        End Sub
    End Class

    ''' <summary>Creates the ribbon controls and keeps the ribbons made with it.</summary>
    Public Class RibbonFactory
        Friend ReadOnly Ribbons As New List(Of RibbonBase)

        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function

        Public Function CreateRibbonMenu() As RibbonMenu
            Return New RibbonMenu
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function
    End Class

    Public Class RibbonBase
        Inherits System.ComponentModel.Component
        Public ReadOnly Property Factory As RibbonFactory
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public Property Name As String
        Public Property RibbonType As String

        Public Sub New(factory As RibbonFactory)
            Me.Factory = factory
            factory.Ribbons.Add(Me)
        End Sub

        ''' <summary>
        ''' Empty as well, like the layout methods of RibbonComponent.
        ''' </summary>
        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub
    End Class

    Public Class RibbonCollectionBase
        Private ReadOnly factory As RibbonFactory

        Public Sub New(factory As RibbonFactory)
            Me.factory = factory
        End Sub

        Public Function GetRibbon(Of T As RibbonBase)() As T
            Return factory.Ribbons.OfType(Of T)().FirstOrDefault()
        End Function
    End Class

End Namespace
