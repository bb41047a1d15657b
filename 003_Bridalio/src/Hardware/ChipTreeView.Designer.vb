Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChipTreeView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TV_Chips = New System.Windows.Forms.TreeView()
        Me.ChipEditorToolbar = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.NewButton = New System.Windows.Forms.ToolStripButton()
        Me.CopyButton = New System.Windows.Forms.ToolStripButton()
        Me.DeleteButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveAllButton = New System.Windows.Forms.ToolStripButton()
        Me.RefreshButton = New System.Windows.Forms.ToolStripButton()
        Me.ChipVariantListButton = New System.Windows.Forms.ToolStripButton()
        Me.SetToNewestFirmwareVersionButton = New System.Windows.Forms.ToolStripButton()
        Me.StandardToolbar = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.TechnologyButton = New System.Windows.Forms.ToolStripButton()
        Me.ManufacturerButton = New System.Windows.Forms.ToolStripButton()
        Me.FilterCombobox = New System.Windows.Forms.ToolStripComboBox()
        Me.FilterButton = New System.Windows.Forms.ToolStripButton()
        Me.ChipEditorToolbar.SuspendLayout()
        Me.StandardToolbar.SuspendLayout()
        Me.SuspendLayout()
        '
        'TV_Chips
        '
        Me.TV_Chips.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TV_Chips.HideSelection = False
        Me.TV_Chips.Location = New System.Drawing.Point(0, 50)
        Me.TV_Chips.Name = "TV_Chips"
        Me.TV_Chips.Size = New System.Drawing.Size(289, 302)
        Me.TV_Chips.TabIndex = 0
        '
        'ChipEditorToolbar
        '
        Me.ChipEditorToolbar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ChipEditorToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewButton, Me.CopyButton, Me.DeleteButton, Me.SaveButton, Me.SaveAllButton, Me.RefreshButton, Me.ChipVariantListButton, Me.SetToNewestFirmwareVersionButton})
        Me.ChipEditorToolbar.Location = New System.Drawing.Point(0, 0)
        Me.ChipEditorToolbar.Name = "ChipEditorToolbar"
        Me.ChipEditorToolbar.Size = New System.Drawing.Size(289, 25)
        Me.ChipEditorToolbar.TabIndex = 6
        Me.ChipEditorToolbar.Text = "Chip Editor Toolbar"
        '
        'NewButton
        '
        Me.NewButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewButton.Image = My.Resources.Resources.document_new_16x16_32
        Me.NewButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewButton.Name = "NewButton"
        Me.NewButton.Size = New System.Drawing.Size(23, 22)
        Me.NewButton.Text = "New"
        '
        'CopyButton
        '
        Me.CopyButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyButton.Image = My.Resources.Resources.copy_16x16_32
        Me.CopyButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyButton.Name = "CopyButton"
        Me.CopyButton.Size = New System.Drawing.Size(23, 22)
        Me.CopyButton.Text = "Copy"
        '
        'DeleteButton
        '
        Me.DeleteButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteButton.Image = My.Resources.Resources.delete_16x16_32
        Me.DeleteButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(23, 22)
        Me.DeleteButton.Text = "Delete"
        '
        'SaveButton
        '
        Me.SaveButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveButton.Image = My.Resources.Resources.floppy_disk_16x16_32
        Me.SaveButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveButton.Text = "Save"
        '
        'SaveAllButton
        '
        Me.SaveAllButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveAllButton.Image = My.Resources.Resources.floppy_disks_16x16_32
        Me.SaveAllButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveAllButton.Name = "SaveAllButton"
        Me.SaveAllButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveAllButton.Text = "Save All"
        '
        'RefreshButton
        '
        Me.RefreshButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RefreshButton.Image = My.Resources.Resources.refresh_16x16_32
        Me.RefreshButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RefreshButton.Name = "RefreshButton"
        Me.RefreshButton.Size = New System.Drawing.Size(23, 22)
        Me.RefreshButton.Text = "Refresh"
        '
        'ChipVariantListButton
        '
        Me.ChipVariantListButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ChipVariantListButton.Image = My.Resources.Resources.cpu_16x16_32
        Me.ChipVariantListButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChipVariantListButton.Name = "ChipVariantListButton"
        Me.ChipVariantListButton.Size = New System.Drawing.Size(23, 22)
        Me.ChipVariantListButton.Text = "Chip Variant List"
        '
        'SetToNewestFirmwareVersionButton
        '
        Me.SetToNewestFirmwareVersionButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SetToNewestFirmwareVersionButton.Image = My.Resources.Resources.nav_up_red_16x16_32
        Me.SetToNewestFirmwareVersionButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SetToNewestFirmwareVersionButton.Name = "SetToNewestFirmwareVersionButton"
        Me.SetToNewestFirmwareVersionButton.Size = New System.Drawing.Size(23, 22)
        Me.SetToNewestFirmwareVersionButton.Text = "Set to Newest Firmware"
        '
        'StandardToolbar
        '
        Me.StandardToolbar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.StandardToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TechnologyButton, Me.ManufacturerButton, Me.FilterCombobox, Me.FilterButton})
        Me.StandardToolbar.Location = New System.Drawing.Point(0, 25)
        Me.StandardToolbar.Name = "StandardToolbar"
        Me.StandardToolbar.Size = New System.Drawing.Size(289, 25)
        Me.StandardToolbar.TabIndex = 7
        Me.StandardToolbar.Text = "Standard Toolbar"
        '
        'TechnologyButton
        '
        Me.TechnologyButton.Checked = True
        Me.TechnologyButton.CheckOnClick = True
        Me.TechnologyButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TechnologyButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TechnologyButton.Image = My.Resources.Resources.cube_molecule_16x16_32
        Me.TechnologyButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TechnologyButton.Name = "TechnologyButton"
        Me.TechnologyButton.Size = New System.Drawing.Size(23, 22)
        Me.TechnologyButton.Text = "Technology"
        '
        'ManufacturerButton
        '
        Me.ManufacturerButton.Checked = True
        Me.ManufacturerButton.CheckOnClick = True
        Me.ManufacturerButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ManufacturerButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ManufacturerButton.Image = My.Resources.Resources.factory_16x16_32
        Me.ManufacturerButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ManufacturerButton.Name = "ManufacturerButton"
        Me.ManufacturerButton.Size = New System.Drawing.Size(23, 22)
        Me.ManufacturerButton.Text = "Manufacturer"
        '
        'FilterCombobox
        '
        Me.FilterCombobox.Name = "FilterCombobox"
        Me.FilterCombobox.Size = New System.Drawing.Size(121, 25)
        '
        'FilterButton
        '
        Me.FilterButton.CheckOnClick = True
        Me.FilterButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FilterButton.Image = My.Resources.Resources.funnel_16x16
        Me.FilterButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FilterButton.Name = "FilterButton"
        Me.FilterButton.Size = New System.Drawing.Size(23, 22)
        Me.FilterButton.Text = "Filter"
        '
        'ChipTreeView
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.TV_Chips)
        Me.Controls.Add(Me.StandardToolbar)
        Me.Controls.Add(Me.ChipEditorToolbar)
        Me.Name = "ChipTreeView"
        Me.Size = New System.Drawing.Size(289, 352)
        Me.ChipEditorToolbar.ResumeLayout(False)
        Me.ChipEditorToolbar.PerformLayout()
        Me.StandardToolbar.ResumeLayout(False)
        Me.StandardToolbar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TV_Chips As System.Windows.Forms.TreeView
    Friend WithEvents ChipEditorToolbar As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents NewButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveAllButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RefreshButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ChipVariantListButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SetToNewestFirmwareVersionButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents StandardToolbar As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents TechnologyButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ManufacturerButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FilterCombobox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents FilterButton As System.Windows.Forms.ToolStripButton
End Class
End Namespace
