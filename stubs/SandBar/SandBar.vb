' Stand-in for the SandBar toolbar library (SOLNOZO.SandBar), which cannot be had.
' Written from the calls the 003 tree makes, with only the members it uses, on top of WinForms'
' ToolStrip, MenuStrip, StatusStrip and ToolStripDropDownMenu. Each item owns one ToolStripItem
' (and a separator that shows when BeginGroup is set); bars hand those items to their base strip.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace Global.SOLNOZO.SandBar

#Region " Enums, interfaces, event args "

    Public Enum ToolBarLayout
        Horizontal
        Vertical
    End Enum

    Public Enum ToolBarOverflow
        Menu
        Wrap
    End Enum

    Public Enum MenuProjection
        Down
    End Enum

    ''' <summary>A renderer that a bar or a SandBarManager can be given.</summary>
    Public Interface IToolBarRenderer
    End Interface

    ''' <summary>A bar that shows the popup menus of its drop-down items.</summary>
    Public Interface IPopupMenuHost
    End Interface

    ''' <summary>Raised before a drop-down item shows its popup menu.</summary>
    Public Class MenuPopupEventArgs
        Inherits EventArgs
    End Class

#End Region

#Region " Items "

    ''' <summary>
    ''' Base of every bar item. The ToolStripItem it owns carries the item's text, image and state
    ''' (its Tag points back here); a click on it raises Activate.
    ''' </summary>
    Public MustInherit Class ToolbarItemBase
        Inherits Component

        Friend ReadOnly HostItem As ToolStripItem
        Friend ReadOnly Separator As New ToolStripSeparator()
        Private mParent As Object
        Private mVisible As Boolean = True

        Public Event Activate As EventHandler

        Protected Sub New(ByVal host As ToolStripItem)
            HostItem = host
            HostItem.Tag = Me
            Separator.Available = False
            AddHandler HostItem.Click, AddressOf HostItemClick
        End Sub

        Private Sub HostItemClick(ByVal sender As Object, ByVal e As EventArgs)
            OnActivate()
        End Sub

        Protected Friend Overridable Sub OnActivate()
            RaiseEvent Activate(Me, EventArgs.Empty)
        End Sub

        ''' <summary>The bar or menu item whose Items hold this item.</summary>
        <Browsable(False)> _
        Public ReadOnly Property Parent() As Object
            Get
                Return mParent
            End Get
        End Property

        Friend Sub SetParent(ByVal parent As Object)
            mParent = parent
        End Sub

        Public Overridable Property [Text]() As String
            Get
                Return HostItem.Text
            End Get
            Set(ByVal value As String)
                HostItem.Text = value
            End Set
        End Property

        Public Overridable Property ToolTipText() As String
            Get
                Return HostItem.ToolTipText
            End Get
            Set(ByVal value As String)
                HostItem.ToolTipText = value
            End Set
        End Property

        Public Property Image() As Image
            Get
                Return HostItem.Image
            End Get
            Set(ByVal value As Image)
                HostItem.Image = value
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return HostItem.Enabled
            End Get
            Set(ByVal value As Boolean)
                HostItem.Enabled = value
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                HostItem.Available = value
                Separator.Available = value AndAlso BeginGroup
            End Set
        End Property

        ''' <summary>Draws a separator in front of this item.</summary>
        Private mBeginGroup As Boolean
        Public Property BeginGroup() As Boolean
            Get
                Return mBeginGroup
            End Get
            Set(ByVal value As Boolean)
                mBeginGroup = value
                Separator.Available = value AndAlso mVisible
            End Set
        End Property

        ''' <summary>Shows the item's current tooltip and repaints it.</summary>
        Public Sub Invalidate()
            HostItem.ToolTipText = ToolTipText
            HostItem.Invalidate()
        End Sub

        ''' <summary>Gives the item the size of the bounds it is laid out in.</summary>
        Public Sub ApplyLayout(ByVal bounds As Rectangle, ByVal graphics As Graphics, ByVal vertical As Boolean, ByVal rightToLeft As Boolean)
            If HostItem.Size <> bounds.Size Then
                HostItem.AutoSize = False
                HostItem.Size = bounds.Size
            End If
        End Sub
    End Class

    ''' <summary>
    ''' The items of a bar or menu item. Every change is handed on to the ToolStripItemCollection
    ''' of the owner, each item behind its group separator.
    ''' </summary>
    Public Class ToolbarItemBaseCollection
        Inherits Collection(Of ToolbarItemBase)

        Private ReadOnly mOwner As Object
        Private ReadOnly mTarget As Func(Of ToolStripItemCollection)

        Friend Sub New(ByVal owner As Object, ByVal target As Func(Of ToolStripItemCollection))
            mOwner = owner
            mTarget = target
        End Sub

        Public Sub AddRange(ByVal items As ToolbarItemBase())
            For Each entry In items
                Add(entry)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As ToolbarItemBase)
            MyBase.InsertItem(index, item)
            item.SetParent(mOwner)
            Sync()
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As ToolbarItemBase)
            Me(index).SetParent(Nothing)
            MyBase.SetItem(index, item)
            item.SetParent(mOwner)
            Sync()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Me(index).SetParent(Nothing)
            MyBase.RemoveItem(index)
            Sync()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each entry In Me
                entry.SetParent(Nothing)
            Next
            MyBase.ClearItems()
            Sync()
        End Sub

        ''' <summary>Puts the owner's strip items in the order of this collection.</summary>
        Friend Sub Sync()
            Dim target = mTarget()
            target.Clear()
            For Each entry In Me
                target.Add(entry.Separator)
                target.Add(entry.HostItem)
            Next
        End Sub
    End Class

    ''' <summary>A toolbar button.</summary>
    Public Class ButtonItem
        Inherits ToolbarItemBase

        Public Sub New()
            MyBase.New(New ToolStripButton())
        End Sub

        Public Property Checked() As Boolean
            Get
                Return DirectCast(HostItem, ToolStripButton).Checked
            End Get
            Set(ByVal value As Boolean)
                DirectCast(HostItem, ToolStripButton).Checked = value
            End Set
        End Property
    End Class

    ''' <summary>An entry of a menu.</summary>
    Public Class MenuButtonItem
        Inherits ToolbarItemBase

        Public Sub New()
            MyBase.New(New ToolStripMenuItem())
        End Sub

        Public Property Checked() As Boolean
            Get
                Return DirectCast(HostItem, ToolStripMenuItem).Checked
            End Get
            Set(ByVal value As Boolean)
                DirectCast(HostItem, ToolStripMenuItem).Checked = value
            End Set
        End Property
    End Class

    ''' <summary>A top-level entry of a menu bar; its menu can also be shown as a context menu.</summary>
    Public Class MenuBarItem
        Inherits ToolbarItemBase

        Private ReadOnly mItems As ToolbarItemBaseCollection

        Public Sub New()
            MyBase.New(New ToolStripMenuItem())
            mItems = New ToolbarItemBaseCollection(Me, Function() DirectCast(HostItem, ToolStripMenuItem).DropDownItems)
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
        Public ReadOnly Property Items() As ToolbarItemBaseCollection
            Get
                Return mItems
            End Get
        End Property

        ''' <summary>Shows the item's menu at a point of a control.</summary>
        Public Sub Show(ByVal control As Control, ByVal position As Point)
            DirectCast(HostItem, ToolStripMenuItem).DropDown.Show(control, position)
        End Sub
    End Class

    ''' <summary>
    ''' A toolbar button with a drop-down menu. The menu is made by CreatePopupMenu when it first
    ''' opens; BeforePopup is raised each time before it shows.
    ''' </summary>
    Public Class DropDownMenuItem
        Inherits ToolbarItemBase

        Private ReadOnly mItems As ToolbarItemBaseCollection
        Private mPopup As PopupMenu

        Public Event BeforePopup(ByVal sender As Object, ByVal e As MenuPopupEventArgs)

        Public Sub New()
            MyBase.New(New ToolStripDropDownButton())
            mItems = New ToolbarItemBaseCollection(Me, Function() DirectCast(HostItem, ToolStripDropDownButton).DropDownItems)
            AddHandler DirectCast(HostItem, ToolStripDropDownButton).DropDownOpening, AddressOf HostDropDownOpening
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
        Public ReadOnly Property Items() As ToolbarItemBaseCollection
            Get
                Return mItems
            End Get
        End Property

        ''' <summary>The item type the designer adds to this menu.</summary>
        Protected Friend Overridable ReadOnly Property DefaultChildType() As Type
            Get
                Return GetType(MenuButtonItem)
            End Get
        End Property

        Protected Friend Overridable Function CreatePopupMenu(ByVal host As IPopupMenuHost) As PopupMenu
            Return New PopupMenu(Me, host)
        End Function

        Private Sub HostDropDownOpening(ByVal sender As Object, ByVal e As EventArgs)
            Dim button = DirectCast(HostItem, ToolStripDropDownButton)
            If mPopup Is Nothing Then
                mPopup = CreatePopupMenu(TryCast(Parent, IPopupMenuHost))
                button.DropDown = mPopup
                mItems.Sync()
            End If
            RaiseEvent BeforePopup(Me, New MenuPopupEventArgs())
        End Sub

        ''' <summary>Opens the drop-down menu.</summary>
        Public Sub Show()
            DirectCast(HostItem, ToolStripDropDownButton).ShowDropDown()
        End Sub
    End Class

    ''' <summary>The menu that a DropDownMenuItem shows; it holds the strip items of the menu's items.</summary>
    Public Class PopupMenu
        Inherits ToolStripDropDownMenu

        Public Sub New(ByVal parentItem As ToolbarItemBase, ByVal host As IPopupMenuHost)
            OwnerItem = parentItem.HostItem
        End Sub
    End Class

    ''' <summary>A text label on a bar.</summary>
    Public Class LabelItem
        Inherits ToolbarItemBase

        Public Sub New()
            MyBase.New(New ToolStripLabel())
        End Sub
    End Class

    ''' <summary>A panel of a status bar; Stretch lets it take the free width.</summary>
    Public Class StatusBarItem
        Inherits ToolbarItemBase

        Public Sub New()
            MyBase.New(New ToolStripStatusLabel())
        End Sub

        Public Property Stretch() As Boolean
            Get
                Return DirectCast(HostItem, ToolStripStatusLabel).Spring
            End Get
            Set(ByVal value As Boolean)
                DirectCast(HostItem, ToolStripStatusLabel).Spring = value
            End Set
        End Property
    End Class

    ''' <summary>Hosts a control (a combo box, a number box) on a bar.</summary>
    Public Class ControlContainerItem
        Inherits ToolbarItemBase

        Private mMinimumSize As Integer
        Private mStretch As Boolean

        Public Sub New(ByVal control As Control)
            MyBase.New(New ToolStripControlHost(control))
        End Sub

        Public ReadOnly Property ContainedControl() As Control
            Get
                Return DirectCast(HostItem, ToolStripControlHost).Control
            End Get
        End Property

        Public Property ControlHeight() As Integer
            Get
                Return ContainedControl.Height
            End Get
            Set(ByVal value As Integer)
                ContainedControl.Height = value
            End Set
        End Property

        Public Property ControlText() As String
            Get
                Return ContainedControl.Text
            End Get
            Set(ByVal value As String)
                ContainedControl.Text = value
            End Set
        End Property

        Public Property MinimumControlWidth() As Integer
            Get
                Return ContainedControl.MinimumSize.Width
            End Get
            Set(ByVal value As Integer)
                ContainedControl.MinimumSize = New Size(value, 0)
                If ContainedControl.Width < value Then ContainedControl.Width = value
            End Set
        End Property

        ''' <summary>Smallest width the item keeps when it stretches.</summary>
        Public Property MinimumSize() As Integer
            Get
                Return mMinimumSize
            End Get
            Set(ByVal value As Integer)
                mMinimumSize = value
            End Set
        End Property

        ''' <summary>Lets the control take the free width of its bar (see ToolBar.OnLayout).</summary>
        Public Property Stretch() As Boolean
            Get
                Return mStretch
            End Get
            Set(ByVal value As Boolean)
                mStretch = value
            End Set
        End Property
    End Class

#End Region

#Region " Bars "

    ''' <summary>A toolbar.</summary>
    Public Class ToolBar
        Inherits ToolStrip
        Implements IPopupMenuHost

        Private ReadOnly mItems As ToolbarItemBaseCollection
        Private mRenderer As IToolBarRenderer
        Private mFlow As ToolBarLayout
        Private mOverflow As ToolBarOverflow

        Public Sub New()
            MyBase.New(New ToolStripItem() {})
            mItems = New ToolbarItemBaseCollection(Me, Function() DirectCast(Me, ToolStrip).Items)
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
        Public Shadows ReadOnly Property Items() As ToolbarItemBaseCollection
            Get
                Return mItems
            End Get
        End Property

        <TypeConverter(GetType(RendererConverter))> _
        Public Shadows Property Renderer() As IToolBarRenderer
            Get
                Return mRenderer
            End Get
            Set(ByVal value As IToolBarRenderer)
                mRenderer = value
                MyBase.Renderer = ToolBarRendererAdapter.Create(value)
            End Set
        End Property

        Public Property Guid() As Guid
        Public Property DockLine() As Integer
        Public Property DrawActionsButton() As Boolean = True

        Public Property Movable() As Boolean
            Get
                Return GripStyle = ToolStripGripStyle.Visible
            End Get
            Set(ByVal value As Boolean)
                GripStyle = If(value, ToolStripGripStyle.Visible, ToolStripGripStyle.Hidden)
            End Set
        End Property

        Public Property Flow() As ToolBarLayout
            Get
                Return mFlow
            End Get
            Set(ByVal value As ToolBarLayout)
                mFlow = value
                ApplyLayoutStyle()
            End Set
        End Property

        Public Property Overflow() As ToolBarOverflow
            Get
                Return mOverflow
            End Get
            Set(ByVal value As ToolBarOverflow)
                mOverflow = value
                ApplyLayoutStyle()
            End Set
        End Property

        ''' <summary>A hosted control with Stretch takes the width the other items leave free.</summary>
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            Dim stretched = mItems.OfType(Of ControlContainerItem)().FirstOrDefault(Function(i) i.Stretch AndAlso i.Visible)
            If stretched IsNot Nothing AndAlso LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow Then
                Dim host = stretched.HostItem
                Dim used = host.Margin.Horizontal + GripRectangle.Width + Padding.Horizontal
                For Each other As ToolStripItem In DirectCast(Me, ToolStrip).Items
                    If other IsNot host AndAlso other.Available Then used += other.Width + other.Margin.Horizontal
                Next
                Dim width = Math.Max(ClientSize.Width - used, Math.Max(stretched.MinimumSize, stretched.MinimumControlWidth))
                If host.Width <> width Then
                    host.AutoSize = False
                    host.Width = width
                End If
            End If
            MyBase.OnLayout(e)
        End Sub

        Private Sub ApplyLayoutStyle()
            If mOverflow = ToolBarOverflow.Wrap Then
                LayoutStyle = ToolStripLayoutStyle.Flow
            ElseIf mFlow = ToolBarLayout.Vertical Then
                LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
            Else
                LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow
            End If
        End Sub
    End Class

    ''' <summary>A menu bar.</summary>
    Public Class MenuBar
        Inherits MenuStrip
        Implements IPopupMenuHost

        Private ReadOnly mItems As ToolbarItemBaseCollection

        Public Sub New()
            mItems = New ToolbarItemBaseCollection(Me, Function() DirectCast(Me, ToolStrip).Items)
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
        Public Shadows ReadOnly Property Items() As ToolbarItemBaseCollection
            Get
                Return mItems
            End Get
        End Property

        Public Property Guid() As Guid

        Private mOwnerForm As Form
        ''' <summary>The form whose main menu this bar is.</summary>
        Public Property OwnerForm() As Form
            Get
                Return mOwnerForm
            End Get
            Set(ByVal value As Form)
                mOwnerForm = value
                If value IsNot Nothing AndAlso value.MainMenuStrip Is Nothing Then value.MainMenuStrip = Me
            End Set
        End Property

        Public Property Movable() As Boolean
            Get
                Return GripStyle = ToolStripGripStyle.Visible
            End Get
            Set(ByVal value As Boolean)
                GripStyle = If(value, ToolStripGripStyle.Visible, ToolStripGripStyle.Hidden)
            End Set
        End Property
    End Class

    ''' <summary>A status bar.</summary>
    Public Class StatusBar
        Inherits StatusStrip

        Private ReadOnly mItems As ToolbarItemBaseCollection
        Private mRenderer As IToolBarRenderer

        Public Sub New()
            mItems = New ToolbarItemBaseCollection(Me, Function() DirectCast(Me, ToolStrip).Items)
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
        Public Shadows ReadOnly Property Items() As ToolbarItemBaseCollection
            Get
                Return mItems
            End Get
        End Property

        <TypeConverter(GetType(RendererConverter))> _
        Public Shadows Property Renderer() As IToolBarRenderer
            Get
                Return mRenderer
            End Get
            Set(ByVal value As IToolBarRenderer)
                mRenderer = value
                MyBase.Renderer = ToolBarRendererAdapter.Create(value)
            End Set
        End Property

        Public Property Guid() As Guid
        Public Property OwnerForm() As Form
    End Class

    ''' <summary>A docking area along one side of a form that holds bars.</summary>
    Public Class ToolBarContainer
        Inherits Panel

        Private mManager As SandBarManager

        Public Property Guid() As Guid

        Public Property Manager() As SandBarManager
            Get
                Return mManager
            End Get
            Set(ByVal value As SandBarManager)
                mManager = value
                For Each bar In Controls.OfType(Of ToolStrip)()
                    ApplyManagerRenderer(bar)
                Next
            End Set
        End Property

        ''' <summary>
        ''' Bars stack in the order they are added: the first added stays at the container's edge.
        ''' </summary>
        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            e.Control.BringToFront()
            Dim bar = TryCast(e.Control, ToolStrip)
            If bar IsNot Nothing Then ApplyManagerRenderer(bar)
        End Sub

        ''' <summary>A bar without a renderer of its own paints with the manager's.</summary>
        Private Sub ApplyManagerRenderer(ByVal bar As ToolStrip)
            If mManager Is Nothing OrElse mManager.Renderer Is Nothing Then Return
            Dim toolBar = TryCast(bar, ToolBar)
            If toolBar Is Nothing Then
                bar.Renderer = ToolBarRendererAdapter.Create(mManager.Renderer)
            ElseIf toolBar.Renderer Is Nothing Then
                toolBar.Renderer = mManager.Renderer
            End If
        End Sub
    End Class

    ''' <summary>Holds the renderer and the form of a set of bar containers.</summary>
    Public Class SandBarManager
        Inherits Component

        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property OwnerForm() As Form
        <TypeConverter(GetType(RendererConverter))> _
        Public Property Renderer() As IToolBarRenderer
    End Class

#End Region

End Namespace
