Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxCollectionEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ToolBar1 = New SOLNOZO.SandBar.ToolBar()
        Me.FastGrid1 = New Bridalio.Windows.Forms.FastGrid()
        Me.ButtonItem1 = New SOLNOZO.SandBar.ButtonItem()
        Me.ButtonItem2 = New SOLNOZO.SandBar.ButtonItem()
        Me.ButtonItem3 = New SOLNOZO.SandBar.ButtonItem()
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ToolBar1.Flow = SOLNOZO.SandBar.ToolBarLayout.Vertical
        Me.ToolBar1.Guid = New System.Guid("8275a17d-ad9a-4fee-98a7-a042fb6bd5d4")
        Me.ToolBar1.Items.AddRange(New SOLNOZO.SandBar.ToolbarItemBase() {Me.ButtonItem1, Me.ButtonItem2, Me.ButtonItem3})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(24, 363)
        Me.ToolBar1.TabIndex = 0
        Me.ToolBar1.Text = "ToolBar1"
        '
        'FastGrid1
        '
        Me.FastGrid1.BackColor = System.Drawing.SystemColors.Window
        Me.FastGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FastGrid1.DragBox = New System.Drawing.Rectangle(0, 0, 0, 0)
        Me.FastGrid1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.FastGrid1.HotColumn = Nothing
        Me.FastGrid1.HotTracking = False
        Me.FastGrid1.ImageList = Nothing
        Me.FastGrid1.Location = New System.Drawing.Point(24, 0)
        Me.FastGrid1.Name = "FastGrid1"
        Me.FastGrid1.RowHeaderWidth = 0
        Me.FastGrid1.RowResizing = False
        Me.FastGrid1.ShowFullGrid = False
        Me.FastGrid1.ShowHorizontalGridLines = False
        Me.FastGrid1.ShowRowHeaders = False
        Me.FastGrid1.ShowVerticalGridLines = False
        Me.FastGrid1.Size = New System.Drawing.Size(526, 363)
        Me.FastGrid1.SortedColumnIndex = -1
        Me.FastGrid1.SortingOrder = System.Windows.Forms.SortOrder.None
        Me.FastGrid1.TabIndex = 1
        Me.FastGrid1.TopRow = Nothing
        Me.FastGrid1.UserDragDrop = False
        '
        'ButtonItem1
        '
        Me.ButtonItem1.Image = My.Resources.Resources.JR_restrained_add_16x16
        '
        'ButtonItem2
        '
        Me.ButtonItem2.Image = My.Resources.Resources.JR_restrained_remove_16x16
        '
        'ButtonItem3
        '
        Me.ButtonItem3.Image = My.Resources.Resources.JR_restrained_edit_16x161
        '
        'BxCollectionEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FastGrid1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Name = "BxCollectionEditor"
        Me.Size = New System.Drawing.Size(550, 363)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolBar1 As SOLNOZO.SandBar.ToolBar
    Friend WithEvents ButtonItem1 As SOLNOZO.SandBar.ButtonItem
    Friend WithEvents ButtonItem2 As SOLNOZO.SandBar.ButtonItem
    Friend WithEvents ButtonItem3 As SOLNOZO.SandBar.ButtonItem
    Friend WithEvents FastGrid1 As Bridalio.Windows.Forms.FastGrid

End Class
End Namespace
