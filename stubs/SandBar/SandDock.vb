' Stand-in for the SandDock docking library (SOLNOZO.SandDock), which cannot be had.
' Written from the calls the 003 tree makes, with only the members it uses, on top of WinForms'
' TabControl and Panel: a SandDockManager shows its tabbed documents as pages of a TabControl in
' its DockSystemContainer; dockable windows are panels inside a DockContainer panel.
' DockControlEventArgs and ShowControlContextMenuEventArgs are the project's own files
' (003_Bridalio/src/SOLNOZO/SandDock).
Imports System.ComponentModel

Namespace Global.SOLNOZO.SandDock

#Region " Enums, rules, event args "

    ''' <summary>
    ''' Routes document and window lifecycles through the manager. TabbedDocument.Open needs a
    ''' Manager and a DockSystemContainer already set; it wraps the document in a new tab page, then
    ''' selects it. The manager raises DockControlActivated either from the tab control's selection
    ''' change or directly when that tab was already selected. Close raises Closing first, and only
    ''' if no handler cancels does it hide the control (or, for a tabbed document, detach it and
    ''' dispose its page) before DockControlRemoved is raised. Setting a DockContainer's Manager
    ''' registers the container in the manager's list, which is how GetDockControls finds dockable
    ''' windows; it also hands that manager to the dock controls already inside and to any added
    ''' later. When a Renderer is set, the document tabs switch to owner drawing and each tab is
    ''' painted through it, while the layout system classes only keep their constructor arguments
    ''' and nothing here reads them.
    ''' </summary>
    Public Enum DockSituation
        Docked
        Document
    End Enum

    Public Enum WindowOpenMethod
        OnScreenActivate
    End Enum

    Public Enum ContextMenuContext
        Other
    End Enum

    ''' <summary>Where a dockable window may be docked.</summary>
    Public Class DockingRules
        Public Property AllowDockBottom() As Boolean = True
        Public Property AllowDockLeft() As Boolean = True
        Public Property AllowDockRight() As Boolean = True
        Public Property AllowDockTop() As Boolean = True
        Public Property AllowFloat() As Boolean = True
        Public Property AllowTab() As Boolean = True
    End Class

    ''' <summary>Raised before a dock control closes; Cancel keeps it open.</summary>
    Public Class DockControlClosingEventArgs
        Inherits DockControlEventArgs

        Friend Sub New(ByVal dockControl As DockControl)
            MyBase.New(dockControl)
        End Sub

        Public Property Cancel() As Boolean
    End Class

#End Region

#Region " Layout systems (the designer's description of a dock container's layout) "

    Public MustInherit Class LayoutSystemBase
        Private ReadOnly mWorkingSize As SizeF

        Protected Sub New(ByVal workingSize As SizeF)
            mWorkingSize = workingSize
        End Sub
    End Class

    ''' <summary>Splits its area between child layouts.</summary>
    Public Class SplitLayoutSystem
        Inherits LayoutSystemBase

        Private ReadOnly mOrientation As Orientation
        Private ReadOnly mChildren As LayoutSystemBase()

        Public Sub New(ByVal workingSize As SizeF, ByVal splitMode As Orientation, ByVal layoutSystems As LayoutSystemBase())
            MyBase.New(workingSize)
            mOrientation = splitMode
            mChildren = layoutSystems
        End Sub
    End Class

    ''' <summary>A group of dock controls, one of them selected.</summary>
    Public Class ControlLayoutSystem
        Inherits LayoutSystemBase

        Private ReadOnly mControls As DockControl()
        Private ReadOnly mSelected As DockControl

        Public Sub New(ByVal workingSize As SizeF, ByVal windows As DockControl(), ByVal selectedControl As DockControl)
            MyBase.New(workingSize)
            mControls = windows
            mSelected = selectedControl
        End Sub
    End Class

#End Region

#Region " Dock controls "

    ''' <summary>Base of tabbed documents and dockable windows: a panel that holds their content.</summary>
    Public MustInherit Class DockControl
        Inherits Panel

        Private mManager As SandDockManager

        Public Event Closing(ByVal sender As Object, ByVal e As DockControlClosingEventArgs)

        Public Property Guid() As Guid = System.Guid.NewGuid()
        Public Property AllowClose() As Boolean = True
        Public Property DockingRules() As DockingRules = New DockingRules()
        Public Property ShowOptions() As Boolean = True

        Public Overridable Property Manager() As SandDockManager
            Get
                Return mManager
            End Get
            Set(ByVal value As SandDockManager)
                mManager = value
            End Set
        End Property

        Private mToolTipText As String = String.Empty
        Public Property ToolTipText() As String
            Get
                Return mToolTipText
            End Get
            Set(ByVal value As String)
                mToolTipText = value
                OnToolTipTextChanged()
            End Set
        End Property

        Friend Overridable Sub OnToolTipTextChanged()
        End Sub

        ''' <summary>Raises Closing and, unless a handler cancels, takes the control off screen.</summary>
        Public Sub Close()
            Dim e As New DockControlClosingEventArgs(Me)
            RaiseEvent Closing(Me, e)
            If e.Cancel Then Return
            Remove()
            If mManager IsNot Nothing Then mManager.OnDockControlRemoved(Me)
        End Sub

        Friend Overridable Sub Remove()
            Visible = False
        End Sub

        ''' <summary>Brings the control to the front and focuses it.</summary>
        Public Overridable Sub Activate()
            Visible = True
            Focus()
            If mManager IsNot Nothing Then mManager.OnDockControlActivated(Me)
        End Sub
    End Class

    ''' <summary>A document shown as a page of its manager's document tabs.</summary>
    Public Class TabbedDocument
        Inherits DockControl

        Friend Page As TabPage

        Public Sub New()
            Dock = DockStyle.Fill
        End Sub

        ''' <summary>Adds the document to its manager's tabs and selects it.</summary>
        Public Sub Open(ByVal openMethod As WindowOpenMethod)
            If Manager Is Nothing Then Throw New InvalidOperationException("The TabbedDocument has no SandDockManager.")
            Manager.OpenDocument(Me)
            Activate()
        End Sub

        Public Overrides Sub Activate()
            If Page IsNot Nothing Then Manager.SelectDocument(Me)
        End Sub

        Friend Overrides Sub Remove()
            Manager.CloseDocument(Me)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If Page IsNot Nothing Then Page.Text = Text
        End Sub

        Friend Overrides Sub OnToolTipTextChanged()
            If Page IsNot Nothing Then Page.ToolTipText = ToolTipText
        End Sub
    End Class

    ''' <summary>A tool window docked in a DockContainer.</summary>
    Public Class DockableWindow
        Inherits DockControl
    End Class

    ''' <summary>A panel along one side of the dock system that holds dockable windows.</summary>
    Public Class DockContainer
        Inherits Panel

        Private mManager As SandDockManager

        Public Property ContentSize() As Integer
        Public Property LayoutSystem() As LayoutSystemBase

        Public Property Manager() As SandDockManager
            Get
                Return mManager
            End Get
            Set(ByVal value As SandDockManager)
                If mManager IsNot Nothing Then mManager.Containers.Remove(Me)
                mManager = value
                If mManager IsNot Nothing Then mManager.Containers.Add(Me)
                For Each window In Controls.OfType(Of DockControl)()
                    window.Manager = value
                Next
            End Set
        End Property

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim window = TryCast(e.Control, DockControl)
            If window IsNot Nothing AndAlso mManager IsNot Nothing Then window.Manager = mManager
        End Sub
    End Class

    Public Class TabControl
        Inherits System.Windows.Forms.TabControl
    End Class

    Public Class TabPage
        Inherits System.Windows.Forms.TabPage
    End Class

#End Region

#Region " Manager "

    ''' <summary>
    ''' Keeps the tabbed documents (as pages of a TabControl filling DockSystemContainer) and the
    ''' dock containers of a form, and tells when a dock control is activated or removed.
    ''' </summary>
    Public Class SandDockManager
        Inherits Component

        Private mDockSystemContainer As Control
        Private WithEvents mTabs As TabControl
        Private mRenderer As Rendering.RendererBase
        Private ReadOnly mDocuments As New List(Of TabbedDocument)
        Friend ReadOnly Containers As New List(Of DockContainer)

        Public Event DockControlActivated(ByVal sender As Object, ByVal e As DockControlEventArgs)
        Public Event DockControlRemoved(ByVal sender As Object, ByVal e As DockControlEventArgs)

        Public Property OwnerForm() As Form

        ''' <summary>The control whose free area shows the documents.</summary>
        Public Property DockSystemContainer() As Control
            Get
                Return mDockSystemContainer
            End Get
            Set(ByVal value As Control)
                If mTabs IsNot Nothing AndAlso mTabs.Parent IsNot Nothing Then mTabs.Parent.Controls.Remove(mTabs)
                mDockSystemContainer = value
                If value Is Nothing Then Return
                If mTabs Is Nothing Then
                    mTabs = New TabControl() With {.Dock = DockStyle.Fill, .ShowToolTips = True}
                End If
                ApplyRenderer()
                value.Controls.Add(mTabs)
                ' Docked last, so that dock containers added to the same control keep their sides.
                mTabs.BringToFront()
            End Set
        End Property

        Public Property Renderer() As Rendering.RendererBase
            Get
                Return mRenderer
            End Get
            Set(ByVal value As Rendering.RendererBase)
                mRenderer = value
                ApplyRenderer()
            End Set
        End Property

        ''' <summary>With a renderer, the document tabs are drawn by it.</summary>
        Private Sub ApplyRenderer()
            If mTabs Is Nothing Then Return
            If mRenderer Is Nothing Then
                mTabs.DrawMode = TabDrawMode.Normal
            Else
                mTabs.DrawMode = TabDrawMode.OwnerDrawFixed
                mTabs.ItemSize = New Size(0, mRenderer.DocumentTabStripSize)
            End If
        End Sub

        Private Sub TabsDrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles mTabs.DrawItem
            If mRenderer Is Nothing OrElse e.Index < 0 Then Return
            Dim page = mTabs.TabPages(e.Index)
            Dim state = If(e.Index = mTabs.SelectedIndex, DrawItemState.Selected, DrawItemState.None)
            Dim content = Rectangle.Inflate(e.Bounds, -3, 0)
            mRenderer.DrawDocumentStripTab(e.Graphics, e.Bounds, content, Nothing, page.Text, e.Font, _
                SystemColors.Control, SystemColors.ControlText, state, False)
        End Sub

        Public Function GetDockControls() As DockControl()
            Dim all As New List(Of DockControl)(mDocuments)
            For Each dockContainer In Containers
                all.AddRange(dockContainer.Controls.OfType(Of DockControl)())
            Next
            Return all.ToArray()
        End Function

        Public Function GetDockControls(ByVal situation As DockSituation) As DockControl()
            If situation = DockSituation.Document Then Return mDocuments.ToArray()
            Return GetDockControls().Where(Function(c) Not TypeOf c Is TabbedDocument).ToArray()
        End Function

        ''' <summary>The document of the selected tab.</summary>
        Public ReadOnly Property ActiveTabbedDocument() As TabbedDocument
            Get
                If mTabs Is Nothing OrElse mTabs.SelectedTab Is Nothing Then Return Nothing
                Return mDocuments.FirstOrDefault(Function(d) d.Page Is mTabs.SelectedTab)
            End Get
        End Property

        Friend Sub OpenDocument(ByVal document As TabbedDocument)
            If document.Page IsNot Nothing Then Return
            If mTabs Is Nothing Then Throw New InvalidOperationException("The SandDockManager has no DockSystemContainer.")
            Dim page As New TabPage()
            page.Text = document.Text
            page.ToolTipText = document.ToolTipText
            page.Controls.Add(document)
            document.Page = page
            mDocuments.Add(document)
            mTabs.TabPages.Add(page)
        End Sub

        Friend Sub SelectDocument(ByVal document As TabbedDocument)
            If mTabs.SelectedTab Is document.Page Then
                OnDockControlActivated(document)
            Else
                mTabs.SelectedTab = document.Page
            End If
        End Sub

        Friend Sub CloseDocument(ByVal document As TabbedDocument)
            Dim page = document.Page
            If page Is Nothing Then Return
            mDocuments.Remove(document)
            document.Page = Nothing
            page.Controls.Remove(document)
            mTabs.TabPages.Remove(page)
            page.Dispose()
        End Sub

        Private Sub TabsSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mTabs.SelectedIndexChanged
            Dim document = ActiveTabbedDocument
            If document IsNot Nothing Then OnDockControlActivated(document)
        End Sub

        Friend Sub OnDockControlActivated(ByVal control As DockControl)
            RaiseEvent DockControlActivated(Me, New DockControlEventArgs(control))
        End Sub

        Friend Sub OnDockControlRemoved(ByVal control As DockControl)
            RaiseEvent DockControlRemoved(Me, New DockControlEventArgs(control))
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso mTabs IsNot Nothing Then
                mTabs.Dispose()
                mTabs = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

#End Region

End Namespace
