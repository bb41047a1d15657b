Imports System.ComponentModel
Imports System.ComponentModel.ComponentResourceManager
Imports Bridalio.Windows.Forms

Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChipBrowser
    Inherits BxCustomForm

    'Form overrides dispose to clean up the component list.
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
        Me.btnOK = New Bridalio.Windows.Forms.BxGdiButton
        Me.btnAbort = New Bridalio.Windows.Forms.BxGdiButton
        Me.ChipTreeView = New ChipTreeView
        Me.BxPanel1 = New Bridalio.Windows.Forms.BxPanel
        Me.lblAdapterInfo = New System.Windows.Forms.Label
        Me.lblUserComment = New System.Windows.Forms.Label
        Me.BxPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.Transparent
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOK.FakeEnabled = False
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Image = Nothing
        Me.btnOK.Location = New System.Drawing.Point(138, 59)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RaiseClickedOnButtonClicked = False
        Me.btnOK.Size = New System.Drawing.Size(105, 30)
        Me.btnOK.TabIndex = 62
        Me.btnOK.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnOK.TextStringID = 148
        Me.btnOK.TextWithColon = False
        Me.btnOK.Title = Nothing
        Me.btnOK.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'btnAbort
        '
        Me.btnAbort.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAbort.BackColor = System.Drawing.Color.Transparent
        Me.btnAbort.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAbort.FakeEnabled = False
        Me.btnAbort.Image = Nothing
        Me.btnAbort.Location = New System.Drawing.Point(249, 59)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.RaiseClickedOnButtonClicked = False
        Me.btnAbort.Size = New System.Drawing.Size(105, 30)
        Me.btnAbort.TabIndex = 63
        Me.btnAbort.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnAbort.TextStringID = 544
        Me.btnAbort.TextWithColon = False
        Me.btnAbort.Title = Nothing
        Me.btnAbort.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'ChipTreeView
        '
        Me.ChipTreeView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChipTreeView.BackColor = System.Drawing.SystemColors.Control
        Me.ChipTreeView.ChipEditorMode = False
        Me.ChipTreeView.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChipTreeView.Location = New System.Drawing.Point(0, 0)
        Me.ChipTreeView.MinimumSize = New System.Drawing.Size(100, 0)
        Me.ChipTreeView.Name = "ChipTreeView"
        Me.ChipTreeView.ShowChipsForProgrammerHardwareVersion = Nothing
        Me.ChipTreeView.ShowChipsForProgrammerID = -1
        Me.ChipTreeView.Size = New System.Drawing.Size(366, 267)
        Me.ChipTreeView.TabIndex = 0
        '
        'BxPanel1
        '
        Me.BxPanel1.Controls.Add(Me.lblAdapterInfo)
        Me.BxPanel1.Controls.Add(Me.lblUserComment)
        Me.BxPanel1.Controls.Add(Me.btnAbort)
        Me.BxPanel1.Controls.Add(Me.btnOK)
        Me.BxPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BxPanel1.Location = New System.Drawing.Point(0, 273)
        Me.BxPanel1.Name = "BxPanel1"
        Me.BxPanel1.PaintBackgroundGradient = False
        Me.BxPanel1.PaintTopBorder = True
        Me.BxPanel1.Size = New System.Drawing.Size(366, 101)
        Me.BxPanel1.TabIndex = 64
        '
        'lblAdapterInfo
        '
        Me.lblAdapterInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAdapterInfo.AutoEllipsis = True
        Me.lblAdapterInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdapterInfo.Location = New System.Drawing.Point(7, 12)
        Me.lblAdapterInfo.Name = "lblAdapterInfo"
        Me.lblAdapterInfo.Size = New System.Drawing.Size(347, 13)
        Me.lblAdapterInfo.TabIndex = 64
        '
        'lblUserComment
        '
        Me.lblUserComment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUserComment.AutoEllipsis = True
        Me.lblUserComment.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserComment.Location = New System.Drawing.Point(7, 25)
        Me.lblUserComment.Name = "lblUserComment"
        Me.lblUserComment.Size = New System.Drawing.Size(347, 31)
        Me.lblUserComment.TabIndex = 65
        '
        'ChipBrowser
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnAbort
        Me.ClientSize = New System.Drawing.Size(366, 374)
        Me.Controls.Add(Me.ChipTreeView)
        Me.Controls.Add(Me.BxPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChipBrowser"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Chip Browser"
        Me.BxPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents btnAbort As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents BxPanel1 As Bridalio.Windows.Forms.BxPanel
    Public WithEvents ChipTreeView As Bridalio.Hardware.ChipTreeView
    Friend WithEvents lblAdapterInfo As System.Windows.Forms.Label
    Friend WithEvents lblUserComment As System.Windows.Forms.Label
End Class
End Namespace
