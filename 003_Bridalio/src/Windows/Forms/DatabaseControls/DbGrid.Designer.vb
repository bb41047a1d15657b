Namespace Windows.Forms.DatabaseControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisible(True)> _
Partial Class DbGrid
    Inherits System.Windows.Forms.UserControl

    'UserControl1 überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DbGrid))
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolBar1 = New SOLNOZO.SandBar.ToolBar
        Me.NewButton = New SOLNOZO.SandBar.ButtonItem
        Me.CopyButton = New SOLNOZO.SandBar.ButtonItem
        Me.DeleteButton = New SOLNOZO.SandBar.ButtonItem
        Me.NewFolderButton = New SOLNOZO.SandBar.ButtonItem
        Me.SaveButton = New SOLNOZO.SandBar.ButtonItem
        Me.SaveAllButton = New SOLNOZO.SandBar.ButtonItem
        Me.AddFilterButton = New SOLNOZO.SandBar.ButtonItem
        Me.SourceCodeToClipboardButton = New SOLNOZO.SandBar.ButtonItem
        Me.CheckButton = New SOLNOZO.SandBar.ButtonItem
        Me.RefreshButton = New SOLNOZO.SandBar.ButtonItem
        Me.ComboBoxItem1 = New Bridalio.Windows.Forms.BxSandbarCombobox
        Me.ToolBar2 = New SOLNOZO.SandBar.ToolBar
        Me.BxTreeView = New Bridalio.Windows.Forms.BxDragDropTreeview
        Me.SuspendLayout()
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "folder")
        Me.ImageList.Images.SetKeyName(1, "form_green")
        '
        'ToolBar1
        '
        Me.ToolBar1.Guid = New System.Guid("fb5c08df-8738-4be0-b1f0-e11f09d8628f")
        Me.ToolBar1.Items.AddRange(New SOLNOZO.SandBar.ToolbarItemBase() {Me.NewButton, Me.CopyButton, Me.DeleteButton, Me.NewFolderButton, Me.SaveButton, Me.SaveAllButton, Me.AddFilterButton, Me.SourceCodeToClipboardButton, Me.CheckButton, Me.RefreshButton})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 24)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Overflow = SOLNOZO.SandBar.ToolBarOverflow.Wrap
        Me.ToolBar1.Size = New System.Drawing.Size(529, 24)
        Me.ToolBar1.TabIndex = 3
        Me.ToolBar1.Text = "ToolBar1"
        '
        'NewButton
        '
        Me.NewButton.Image = Global.Bridalio.My.Resources.Resources.document_new_16x16_32
        Me.NewButton.ToolTipText = "Neues Element erstellen"
        '
        'CopyButton
        '
        Me.CopyButton.Image = Global.Bridalio.My.Resources.Resources.copy_16x16_32
        Me.CopyButton.ToolTipText = "Kopieren"
        '
        'DeleteButton
        '
        Me.DeleteButton.Image = Global.Bridalio.My.Resources.Resources.delete_16x16_32
        Me.DeleteButton.ToolTipText = "Löschen"
        '
        'NewFolderButton
        '
        Me.NewFolderButton.Image = Global.Bridalio.My.Resources.Resources.vista_folder_add_16x161
        Me.NewFolderButton.ToolTipText = "Neuer Ordner"
        '
        'SaveButton
        '
        Me.SaveButton.Image = Global.Bridalio.My.Resources.Resources.disk_blue_16x16
        Me.SaveButton.ToolTipText = "Speichern"
        '
        'SaveAllButton
        '
        Me.SaveAllButton.Image = Global.Bridalio.My.Resources.Resources.disks_16x16
        Me.SaveAllButton.ToolTipText = "Alles Speichern"
        '
        'AddFilterButton
        '
        Me.AddFilterButton.Image = Global.Bridalio.My.Resources.Resources.filter_add_16x16
        Me.AddFilterButton.ToolTipText = "Filter hinzufügen"
        '
        'SourceCodeToClipboardButton
        '
        Me.SourceCodeToClipboardButton.Image = Global.Bridalio.My.Resources.Resources.clipboard_16x16_32
        Me.SourceCodeToClipboardButton.ToolTipText = "Sourcecode Aufruf ins Clipboard"
        '
        'CheckButton
        '
        Me.CheckButton.Image = Global.Bridalio.My.Resources.Resources.check_16x16_32
        Me.CheckButton.ToolTipText = "ID ins Clipboard"
        '
        'RefreshButton
        '
        Me.RefreshButton.Image = Global.Bridalio.My.Resources.Resources.refresh
        Me.RefreshButton.ToolTipText = "Quelle neu einlesen"
        '
        'ComboBoxItem1
        '
        Me.ComboBoxItem1.ControlHeight = 21
        Me.ComboBoxItem1.MinimumControlWidth = 120
        Me.ComboBoxItem1.Stretch = True
        '
        'ToolBar2
        '
        Me.ToolBar2.Guid = New System.Guid("8b6e6d88-e306-4218-8b58-e9ae8ca516da")
        Me.ToolBar2.Items.AddRange(New SOLNOZO.SandBar.ToolbarItemBase() {Me.ComboBoxItem1})
        Me.ToolBar2.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar2.Name = "ToolBar2"
        Me.ToolBar2.Size = New System.Drawing.Size(529, 24)
        Me.ToolBar2.TabIndex = 4
        Me.ToolBar2.Text = "ToolBar2"
        '
        'BxTreeView
        '
        Me.BxTreeView.AllowDrop = True
        Me.BxTreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BxTreeView.FullRowSelect = True
        Me.BxTreeView.ImageIndex = 0
        Me.BxTreeView.ImageList = Me.ImageList
        Me.BxTreeView.LabelEdit = True
        Me.BxTreeView.Location = New System.Drawing.Point(0, 48)
        Me.BxTreeView.Name = "BxTreeView"
        Me.BxTreeView.SelectedImageIndex = 0
        Me.BxTreeView.SelectedNode = Nothing
        Me.BxTreeView.Size = New System.Drawing.Size(529, 373)
        Me.BxTreeView.TabIndex = 2
        Me.BxTreeView.TopNode = Nothing
        '
        'DbGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BxTreeView)
        Me.Controls.Add(Me.ToolBar1)
        Me.Controls.Add(Me.ToolBar2)
        Me.DoubleBuffered = True
        Me.Name = "DbGrid"
        Me.Size = New System.Drawing.Size(529, 421)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents BxTreeView As BxDragDropTreeview
    Friend WithEvents ToolBar1 As SOLNOZO.SandBar.ToolBar
    Friend WithEvents ComboBoxItem1 As BxSandbarCombobox
    Friend WithEvents NewButton As SOLNOZO.SandBar.ButtonItem
    Friend WithEvents CopyButton As SOLNOZO.SandBar.ButtonItem
    Friend WithEvents DeleteButton As SOLNOZO.SandBar.ButtonItem
    Friend WithEvents NewFolderButton As SOLNOZO.SandBar.ButtonItem
    Friend WithEvents SaveButton As SOLNOZO.SandBar.ButtonItem
    Friend WithEvents SaveAllButton As SOLNOZO.SandBar.ButtonItem
    Friend WithEvents AddFilterButton As SOLNOZO.SandBar.ButtonItem
    Friend WithEvents SourceCodeToClipboardButton As SOLNOZO.SandBar.ButtonItem
    Friend WithEvents CheckButton As SOLNOZO.SandBar.ButtonItem
    Friend WithEvents RefreshButton As SOLNOZO.SandBar.ButtonItem
    Friend WithEvents ToolBar2 As SOLNOZO.SandBar.ToolBar

End Class
End Namespace
