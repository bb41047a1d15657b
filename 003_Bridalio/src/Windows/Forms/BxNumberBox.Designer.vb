Namespace Windows.Forms
    Partial Class BxNumberBox

        Friend WithEvents ValueToolTip As System.Windows.Forms.ToolTip
        Private components As System.ComponentModel.IContainer
        Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
        Friend WithEvents ErrorTooltipTimer As System.Windows.Forms.Timer
        Friend WithEvents EditContextMenuStrip As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents CutBtn As BxToolStripMenuItem
        Friend WithEvents CopyBtn As BxToolStripMenuItem
        Friend WithEvents PasteBtn As BxToolStripMenuItem
        Friend WithEvents DeleteBtn As BxToolStripMenuItem

        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Me.ValueToolTip = New System.Windows.Forms.ToolTip(Me.components)
            Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
            Me.ErrorTooltipTimer = New System.Windows.Forms.Timer(Me.components)
            Me.EditContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
            Me.CutBtn = New Bridalio.Windows.Forms.BxToolStripMenuItem()
            Me.CopyBtn = New Bridalio.Windows.Forms.BxToolStripMenuItem()
            Me.PasteBtn = New Bridalio.Windows.Forms.BxToolStripMenuItem()
            Me.DeleteBtn = New Bridalio.Windows.Forms.BxToolStripMenuItem()
            Me.EditContextMenuStrip.SuspendLayout()
            Me.SuspendLayout()
            '
            'ValueToolTip
            '
            Me.ValueToolTip.ShowAlways = True
            '
            'ToolTip2
            '
            Me.ToolTip2.IsBalloon = True
            '
            'ErrorTooltipTimer
            '
            Me.ErrorTooltipTimer.Interval = 2000
            '
            'EditContextMenuStrip
            '
            Me.EditContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutBtn, Me.CopyBtn, Me.PasteBtn, Me.DeleteBtn})
            Me.EditContextMenuStrip.Name = "EditContextMenuStrip"
            Me.EditContextMenuStrip.Size = New System.Drawing.Size(192, 92)
            '
            'CutBtn
            '
            Me.CutBtn.Image = My.Resources.Resources.cut_16x16_32
            Me.CutBtn.Name = "CutBtn"
            Me.CutBtn.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
            Me.CutBtn.Size = New System.Drawing.Size(191, 22)
            Me.CutBtn.Text = "Ausschneiden"
            Me.CutBtn.TextStringID = 88
            '
            'CopyBtn
            '
            Me.CopyBtn.Image = My.Resources.Resources.copy_16x16_32
            Me.CopyBtn.Name = "CopyBtn"
            Me.CopyBtn.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
            Me.CopyBtn.Size = New System.Drawing.Size(191, 22)
            Me.CopyBtn.Text = "Kopieren"
            Me.CopyBtn.TextStringID = 84
            '
            'PasteBtn
            '
            Me.PasteBtn.Image = My.Resources.Resources.paste_16x16_32
            Me.PasteBtn.Name = "PasteBtn"
            Me.PasteBtn.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
            Me.PasteBtn.Size = New System.Drawing.Size(191, 22)
            Me.PasteBtn.Text = "Einfügen"
            Me.PasteBtn.TextStringID = 156
            '
            'DeleteBtn
            '
            Me.DeleteBtn.Image = My.Resources.Resources.delete_16x16_32
            Me.DeleteBtn.Name = "DeleteBtn"
            Me.DeleteBtn.ShortcutKeys = System.Windows.Forms.Keys.Delete
            Me.DeleteBtn.Size = New System.Drawing.Size(191, 22)
            Me.DeleteBtn.Text = "Löschen"
            Me.DeleteBtn.TextStringID = 94
            '
            'BxNumberBox
            '
            Me.ContextMenuStrip = Me.EditContextMenuStrip
            Me.Name = "BxNumberBox"
            Me.Size = New System.Drawing.Size(200, 20)
            Me.EditContextMenuStrip.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub

    End Class
End Namespace
