Namespace Windows.Forms.LocalizerEditor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Editor
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Friend WithEvents SandDockManager As SOLNOZO.SandDock.SandDockManager

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DockContainer1 As SOLNOZO.SandDock.DockContainer
    Friend WithEvents DockableWindow1 As SOLNOZO.SandDock.DockableWindow
    Friend WithEvents DbGrid1 As Bridalio.Windows.Forms.DatabaseControls.DbGrid
    'Hinweis: Die folgenden Prozeduren sind für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DockingRules1 As SOLNOZO.SandDock.DockingRules = New SOLNOZO.SandDock.DockingRules()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Editor))
        Me.SandDockManager = New SOLNOZO.SandDock.SandDockManager()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DockContainer1 = New SOLNOZO.SandDock.DockContainer()
        Me.DockableWindow1 = New SOLNOZO.SandDock.DockableWindow()
        Me.DbGrid1 = New Bridalio.Windows.Forms.DatabaseControls.DbGrid()
        Me.SandBarManager1 = New SOLNOZO.SandBar.SandBarManager(Me.components)
        Me.leftSandBarDock = New SOLNOZO.SandBar.ToolBarContainer()
        Me.rightSandBarDock = New SOLNOZO.SandBar.ToolBarContainer()
        Me.bottomSandBarDock = New SOLNOZO.SandBar.ToolBarContainer()
        Me.topSandBarDock = New SOLNOZO.SandBar.ToolBarContainer()
        Me.MenuBar1 = New SOLNOZO.SandBar.MenuBar()
        Me.MenuBarItem1 = New SOLNOZO.SandBar.MenuBarItem()
        Me.MenuButtonItem1 = New SOLNOZO.SandBar.MenuButtonItem()
        Me.MenuButtonItem2 = New SOLNOZO.SandBar.MenuButtonItem()
        Me.MenuButtonItem3 = New SOLNOZO.SandBar.MenuButtonItem()
        Me.MenuButtonItem4 = New SOLNOZO.SandBar.MenuButtonItem()
        Me.ToolBar1 = New SOLNOZO.SandBar.ToolBar()
        Me.StatusBar1 = New SOLNOZO.SandBar.StatusBar()
        Me.StatusBarItem1 = New SOLNOZO.SandBar.StatusBarItem()
        Me.ExportButton = New SOLNOZO.SandBar.ButtonItem()
        Me.CloseAllButton = New SOLNOZO.SandBar.ButtonItem()
        Me.ExportBxUpdaterLangTable = New SOLNOZO.SandBar.ButtonItem()
        Me.Panel1.SuspendLayout()
        Me.DockContainer1.SuspendLayout()
        Me.DockableWindow1.SuspendLayout()
        Me.topSandBarDock.SuspendLayout()
        Me.SuspendLayout()
        '
        'SandDockManager
        '
        Me.SandDockManager.DockSystemContainer = Me.Panel1
        Me.SandDockManager.OwnerForm = Me
        Me.SandDockManager.Renderer = New SOLNOZO.SandDock.Rendering.Office2007Renderer()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Panel1.Controls.Add(Me.DockContainer1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 65)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(748, 440)
        Me.Panel1.TabIndex = 7
        '
        'DockContainer1
        '
        Me.DockContainer1.ContentSize = 242
        Me.DockContainer1.Controls.Add(Me.DockableWindow1)
        Me.DockContainer1.Dock = System.Windows.Forms.DockStyle.Left
        Me.DockContainer1.LayoutSystem = New SOLNOZO.SandDock.SplitLayoutSystem(New System.Drawing.SizeF(250.0!, 400.0!), System.Windows.Forms.Orientation.Horizontal, New SOLNOZO.SandDock.LayoutSystemBase() {New SOLNOZO.SandDock.ControlLayoutSystem(New System.Drawing.SizeF(250.0!, 400.0!), New SOLNOZO.SandDock.DockControl() {Me.DockableWindow1}, Me.DockableWindow1)})
        Me.DockContainer1.Location = New System.Drawing.Point(0, 0)
        Me.DockContainer1.Manager = Me.SandDockManager
        Me.DockContainer1.Name = "DockContainer1"
        Me.DockContainer1.Size = New System.Drawing.Size(246, 440)
        Me.DockContainer1.TabIndex = 6
        '
        'DockableWindow1
        '
        Me.DockableWindow1.AllowClose = False
        Me.DockableWindow1.Controls.Add(Me.DbGrid1)
        DockingRules1.AllowDockBottom = True
        DockingRules1.AllowDockLeft = True
        DockingRules1.AllowDockRight = True
        DockingRules1.AllowDockTop = True
        DockingRules1.AllowFloat = False
        DockingRules1.AllowTab = False
        Me.DockableWindow1.DockingRules = DockingRules1
        Me.DockableWindow1.Guid = New System.Guid("fa9e40dc-ef8e-4a35-9be3-11403fe9807a")
        Me.DockableWindow1.Location = New System.Drawing.Point(0, 21)
        Me.DockableWindow1.Name = "DockableWindow1"
        Me.DockableWindow1.ShowOptions = False
        Me.DockableWindow1.Size = New System.Drawing.Size(242, 395)
        Me.DockableWindow1.TabIndex = 0
        Me.DockableWindow1.Text = "Browser"
        '
        'DbGrid1
        '
        Me.DbGrid1.ActivGridSet = Nothing
        Me.DbGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DbGrid1.Location = New System.Drawing.Point(0, 0)
        Me.DbGrid1.Name = "DbGrid1"
        Me.DbGrid1.SandDockManager = Me.SandDockManager
        Me.DbGrid1.Size = New System.Drawing.Size(242, 395)
        Me.DbGrid1.TabIndex = 2
        '
        'SandBarManager1
        '
        Me.SandBarManager1.OwnerForm = Me
        Me.SandBarManager1.Renderer = New SOLNOZO.SandBar.Office2007Renderer()
        '
        'leftSandBarDock
        '
        Me.leftSandBarDock.Dock = System.Windows.Forms.DockStyle.Left
        Me.leftSandBarDock.Guid = New System.Guid("45002957-2287-44de-8aea-696544927a52")
        Me.leftSandBarDock.Location = New System.Drawing.Point(0, 65)
        Me.leftSandBarDock.Manager = Me.SandBarManager1
        Me.leftSandBarDock.Name = "leftSandBarDock"
        Me.leftSandBarDock.Size = New System.Drawing.Size(0, 440)
        Me.leftSandBarDock.TabIndex = 8
        '
        'rightSandBarDock
        '
        Me.rightSandBarDock.Dock = System.Windows.Forms.DockStyle.Right
        Me.rightSandBarDock.Guid = New System.Guid("3f34902e-d8a1-404c-bcb1-e6e7f08aaa46")
        Me.rightSandBarDock.Location = New System.Drawing.Point(748, 65)
        Me.rightSandBarDock.Manager = Me.SandBarManager1
        Me.rightSandBarDock.Name = "rightSandBarDock"
        Me.rightSandBarDock.Size = New System.Drawing.Size(0, 440)
        Me.rightSandBarDock.TabIndex = 9
        '
        'bottomSandBarDock
        '
        Me.bottomSandBarDock.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.bottomSandBarDock.Guid = New System.Guid("ad2dd3ed-1059-47b9-8b8e-cc50eab9e528")
        Me.bottomSandBarDock.Location = New System.Drawing.Point(0, 505)
        Me.bottomSandBarDock.Manager = Me.SandBarManager1
        Me.bottomSandBarDock.Name = "bottomSandBarDock"
        Me.bottomSandBarDock.Size = New System.Drawing.Size(748, 0)
        Me.bottomSandBarDock.TabIndex = 10
        '
        'topSandBarDock
        '
        Me.topSandBarDock.Controls.Add(Me.MenuBar1)
        Me.topSandBarDock.Controls.Add(Me.ToolBar1)
        Me.topSandBarDock.Dock = System.Windows.Forms.DockStyle.Top
        Me.topSandBarDock.Guid = New System.Guid("f825b740-90d9-4ac0-a18f-7a07b5dbf4a5")
        Me.topSandBarDock.Location = New System.Drawing.Point(0, 0)
        Me.topSandBarDock.Manager = Me.SandBarManager1
        Me.topSandBarDock.Name = "topSandBarDock"
        Me.topSandBarDock.Size = New System.Drawing.Size(748, 65)
        Me.topSandBarDock.TabIndex = 11
        '
        'MenuBar1
        '
        Me.MenuBar1.Guid = New System.Guid("2bfb28a7-909b-438d-b10a-d968f0f816ad")
        Me.MenuBar1.Items.AddRange(New SOLNOZO.SandBar.ToolbarItemBase() {Me.MenuBarItem1})
        Me.MenuBar1.Location = New System.Drawing.Point(2, 0)
        Me.MenuBar1.Movable = False
        Me.MenuBar1.Name = "MenuBar1"
        Me.MenuBar1.OwnerForm = Me
        Me.MenuBar1.Size = New System.Drawing.Size(746, 23)
        Me.MenuBar1.TabIndex = 0
        Me.MenuBar1.Text = "MenuBar1"
        '
        'MenuBarItem1
        '
        Me.MenuBarItem1.Items.AddRange(New SOLNOZO.SandBar.ToolbarItemBase() {Me.MenuButtonItem1, Me.MenuButtonItem2, Me.MenuButtonItem3, Me.MenuButtonItem4})
        Me.MenuBarItem1.Text = "&Werkzeuge"
        '
        'MenuButtonItem1
        '
        Me.MenuButtonItem1.Text = "Importieren aus einer Tabelle"
        '
        'MenuButtonItem2
        '
        Me.MenuButtonItem2.Text = "Intellisense Quellcode erstellen"
        '
        'MenuButtonItem3
        '
        Me.MenuButtonItem3.Text = "Lokalisierungen exportieren"
        '
        'MenuButtonItem4
        '
        Me.MenuButtonItem4.Text = "Inhalt der Datenbank verifizieren und validieren"
        '
        'ToolBar1
        '
        Me.ToolBar1.DockLine = 1
        Me.ToolBar1.DrawActionsButton = False
        Me.ToolBar1.Guid = New System.Guid("302c9cd9-6ae4-4de0-a4d2-54b6070a0d94")
        Me.ToolBar1.Items.AddRange(New SOLNOZO.SandBar.ToolbarItemBase() {Me.ExportButton, Me.CloseAllButton, Me.ExportBxUpdaterLangTable})
        Me.ToolBar1.Location = New System.Drawing.Point(2, 23)
        Me.ToolBar1.Movable = False
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(746, 42)
        Me.ToolBar1.Stretch = True
        Me.ToolBar1.TabIndex = 1
        Me.ToolBar1.Text = "ToolBar1"
        '
        'StatusBar1
        '
        Me.StatusBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusBar1.Guid = New System.Guid("b5626b15-af0d-4260-989b-a87007653b0d")
        Me.StatusBar1.Items.AddRange(New SOLNOZO.SandBar.ToolbarItemBase() {Me.StatusBarItem1})
        Me.StatusBar1.Location = New System.Drawing.Point(0, 505)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.OwnerForm = Me
        Me.StatusBar1.Renderer = New SOLNOZO.SandBar.Office2007Renderer()
        Me.StatusBar1.Size = New System.Drawing.Size(748, 19)
        Me.StatusBar1.TabIndex = 12
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarItem1
        '
        Me.StatusBarItem1.Stretch = True
        Me.StatusBarItem1.Text = "Intellisense Pfad ändern"
        '
        'ExportButton
        '
        Me.ExportButton.Image = My.Resources.Resources.export2
        '
        'CloseAllButton
        '
        Me.CloseAllButton.Enabled = False
        Me.CloseAllButton.Image = My.Resources.Resources.folder_into
        '
        'ExportBxUpdaterLangTable
        '
        Me.ExportBxUpdaterLangTable.Image = My.Resources.Resources.system_software_update_32x32
        Me.ExportBxUpdaterLangTable.ToolTipText = "Exportiert den Language Table für den BxUpdater"
        '
        'Editor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(748, 524)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.leftSandBarDock)
        Me.Controls.Add(Me.rightSandBarDock)
        Me.Controls.Add(Me.bottomSandBarDock)
        Me.Controls.Add(Me.topSandBarDock)
        Me.Controls.Add(Me.StatusBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Editor"
        Me.Text = "Bridalio Localizer"
        Me.Panel1.ResumeLayout(False)
        Me.DockContainer1.ResumeLayout(False)
        Me.DockableWindow1.ResumeLayout(False)
        Me.topSandBarDock.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents leftSandBarDock As SOLNOZO.SandBar.ToolBarContainer
    Friend WithEvents SandBarManager1 As SOLNOZO.SandBar.SandBarManager
    Friend WithEvents rightSandBarDock As SOLNOZO.SandBar.ToolBarContainer
    Friend WithEvents bottomSandBarDock As SOLNOZO.SandBar.ToolBarContainer
    Friend WithEvents topSandBarDock As SOLNOZO.SandBar.ToolBarContainer
    Friend WithEvents MenuBar1 As SOLNOZO.SandBar.MenuBar
    Friend WithEvents MenuBarItem1 As SOLNOZO.SandBar.MenuBarItem
    Friend WithEvents MenuButtonItem1 As SOLNOZO.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem2 As SOLNOZO.SandBar.MenuButtonItem
    Friend WithEvents ToolBar1 As SOLNOZO.SandBar.ToolBar
    Friend WithEvents StatusBar1 As SOLNOZO.SandBar.StatusBar
    Friend WithEvents MenuButtonItem3 As SOLNOZO.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem4 As SOLNOZO.SandBar.MenuButtonItem
    Friend WithEvents ExportButton As SOLNOZO.SandBar.ButtonItem
    Friend WithEvents CloseAllButton As SOLNOZO.SandBar.ButtonItem
    Friend WithEvents StatusBarItem1 As SOLNOZO.SandBar.StatusBarItem
    Friend WithEvents ExportBxUpdaterLangTable As SOLNOZO.SandBar.ButtonItem


End Class
End Namespace
