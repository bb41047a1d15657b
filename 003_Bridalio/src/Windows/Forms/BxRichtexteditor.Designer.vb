Namespace Windows.Forms
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class BxRichtexteditor
        Inherits System.Windows.Forms.UserControl

        'UserControl overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container
            Me.EditorTextBox = New MyRichtexteditor
            Me.EditContextMenu = New BxContextMenu(Me.components)
            Me.CutBtn = New BxToolStripMenuItem
            Me.CopyBtn = New BxToolStripMenuItem
            Me.PasteBtn = New BxToolStripMenuItem
            Me.DeleteBtn = New BxToolStripMenuItem
            Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
            Me.SelectAllBtn = New BxToolStripMenuItem
            Me.FontCombobox = New BxSandbarCombobox
            Me.FormatToolBar = New SOLNOZO.SandBar.ToolBar
            Me.FontSizeCombobox = New BxSandbarCombobox
            Me.BoldButton = New SOLNOZO.SandBar.ButtonItem
            Me.ItalicButton = New SOLNOZO.SandBar.ButtonItem
            Me.UnderlineButton = New SOLNOZO.SandBar.ButtonItem
            Me.StrikeoutButton = New SOLNOZO.SandBar.ButtonItem
            Me.LeftAlignmentButton = New SOLNOZO.SandBar.ButtonItem
            Me.CenterAlignmentButton = New SOLNOZO.SandBar.ButtonItem
            Me.RightAlignmentButton = New SOLNOZO.SandBar.ButtonItem
            Me.ForecolorButton = New ColorMenu
            Me.BackcolorButton = New ColorMenu
            Me.BulletsButton = New SOLNOZO.SandBar.ButtonItem
            Me.WordWrapButton = New SOLNOZO.SandBar.ButtonItem
            Me.EditContextMenu.SuspendLayout()
            Me.SuspendLayout()
            '
            'EditorTextBox
            '
            Me.EditorTextBox.AcceptsTab = True
            Me.EditorTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
            Me.EditorTextBox.ContextMenuStrip = Me.EditContextMenu
            Me.EditorTextBox.Dock = System.Windows.Forms.DockStyle.Fill
            Me.EditorTextBox.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.EditorTextBox.HideSelection = False
            Me.EditorTextBox.Location = New System.Drawing.Point(0, 24)
            Me.EditorTextBox.Name = "EditorTextBox"
            Me.EditorTextBox.Size = New System.Drawing.Size(579, 258)
            Me.EditorTextBox.TabIndex = 0
            Me.EditorTextBox.Text = ""
            Me.EditorTextBox.WordWrap = False
            '
            'EditContextMenu
            '
            Me.EditContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutBtn, Me.CopyBtn, Me.PasteBtn, Me.DeleteBtn, Me.ToolStripSeparator1, Me.SelectAllBtn})
            Me.EditContextMenu.Name = "EditContextMenu"
            Me.EditContextMenu.Size = New System.Drawing.Size(203, 120)
            '
            'CutBtn
            '
            Me.CutBtn.Image = My.Resources.Resources.cut_16x16_32
            Me.CutBtn.Name = "CutBtn"
            Me.CutBtn.ShortcutKeyDisplayString = "Strg+X"
            Me.CutBtn.ShortcutKeyDisplayStringID = 1906
            Me.CutBtn.Size = New System.Drawing.Size(202, 22)
            Me.CutBtn.Text = "Ausschneiden"
            Me.CutBtn.TextStringID = 88
            '
            'CopyBtn
            '
            Me.CopyBtn.Image = My.Resources.Resources.copy_16x16_32
            Me.CopyBtn.Name = "CopyBtn"
            Me.CopyBtn.ShortcutKeyDisplayString = "Strg+C"
            Me.CopyBtn.ShortcutKeyDisplayStringID = 1907
            Me.CopyBtn.Size = New System.Drawing.Size(202, 22)
            Me.CopyBtn.Text = "Kopieren"
            Me.CopyBtn.TextStringID = 84
            '
            'PasteBtn
            '
            Me.PasteBtn.Image = My.Resources.Resources.paste_16x16_32
            Me.PasteBtn.Name = "PasteBtn"
            Me.PasteBtn.ShortcutKeyDisplayString = "Strg+V"
            Me.PasteBtn.ShortcutKeyDisplayStringID = 1905
            Me.PasteBtn.Size = New System.Drawing.Size(202, 22)
            Me.PasteBtn.Text = "Einfügen"
            Me.PasteBtn.TextStringID = 156
            '
            'DeleteBtn
            '
            Me.DeleteBtn.Image = My.Resources.Resources.delete_16x16_32
            Me.DeleteBtn.Name = "DeleteBtn"
            Me.DeleteBtn.ShortcutKeyDisplayString = "Entf"
            Me.DeleteBtn.ShortcutKeyDisplayStringID = 1908
            Me.DeleteBtn.Size = New System.Drawing.Size(202, 22)
            Me.DeleteBtn.Text = "Löschen"
            Me.DeleteBtn.TextStringID = 94
            '
            'ToolStripSeparator1
            '
            Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
            Me.ToolStripSeparator1.Size = New System.Drawing.Size(199, 6)
            '
            'SelectAllBtn
            '
            Me.SelectAllBtn.Name = "SelectAllBtn"
            Me.SelectAllBtn.ShortcutKeyDisplayString = "Strg+A"
            Me.SelectAllBtn.ShortcutKeyDisplayStringID = 1909
            Me.SelectAllBtn.Size = New System.Drawing.Size(202, 22)
            Me.SelectAllBtn.Text = "Alles auswählen"
            Me.SelectAllBtn.TextStringID = 187
            '
            'FontCombobox
            '
            Me.FontCombobox.ControlHeight = 21
            Me.FontCombobox.ControlText = "Agency FB"
            Me.FontCombobox.MinimumControlWidth = 150
            Me.FontCombobox.MinimumSize = 5
            '
            'FormatToolBar
            '
            Me.FormatToolBar.Guid = New System.Guid("4e12ad68-f0d5-4fbc-83a9-6cf26e0aeda2")
            Me.FormatToolBar.Items.AddRange(New SOLNOZO.SandBar.ToolbarItemBase() {Me.FontCombobox, Me.FontSizeCombobox, Me.BoldButton, Me.ItalicButton, Me.UnderlineButton, Me.StrikeoutButton, Me.LeftAlignmentButton, Me.CenterAlignmentButton, Me.RightAlignmentButton, Me.ForecolorButton, Me.BackcolorButton, Me.BulletsButton, Me.WordWrapButton})
            Me.FormatToolBar.Location = New System.Drawing.Point(0, 0)
            Me.FormatToolBar.MinimumSize = New System.Drawing.Size(0, 27)
            Me.FormatToolBar.Name = "FormatToolBar"
            Me.FormatToolBar.Size = New System.Drawing.Size(579, 24)
            Me.FormatToolBar.TabIndex = 1
            Me.FormatToolBar.Text = "ToolBar1"
            '
            'FontSizeCombobox
            '
            Me.FontSizeCombobox.ControlHeight = 21
            Me.FontSizeCombobox.MinimumControlWidth = 50
            '
            'BoldButton
            '
            Me.BoldButton.BeginGroup = True
            Me.BoldButton.Image = My.Resources.Resources.text_bold
            '
            'ItalicButton
            '
            Me.ItalicButton.Image = My.Resources.Resources.text_italics
            '
            'UnderlineButton
            '
            Me.UnderlineButton.Image = My.Resources.Resources.text_underlined
            '
            'StrikeoutButton
            '
            Me.StrikeoutButton.Image = My.Resources.Resources.text_strikeout
            '
            'LeftAlignmentButton
            '
            Me.LeftAlignmentButton.BeginGroup = True
            Me.LeftAlignmentButton.Image = My.Resources.Resources.text_align_left
            '
            'CenterAlignmentButton
            '
            Me.CenterAlignmentButton.Image = My.Resources.Resources.text_align_center
            '
            'RightAlignmentButton
            '
            Me.RightAlignmentButton.Image = My.Resources.Resources.text_align_right
            '
            'ForecolorButton
            '
            Me.ForecolorButton.BeginGroup = True
            Me.ForecolorButton.Image = My.Resources.Resources.text_forecolor
            '
            'BackcolorButton
            '
            Me.BackcolorButton.Image = My.Resources.Resources.text_backcolor
            '
            'BulletsButton
            '
            Me.BulletsButton.Image = My.Resources.Resources.text_bullets
            '
            'WordWrapButton
            '
            Me.WordWrapButton.Image = My.Resources.Resources.WordWrap_16x16
            '
            'BxRichtexteditor
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.EditorTextBox)
            Me.Controls.Add(Me.FormatToolBar)
            Me.Name = "BxRichtexteditor"
            Me.Size = New System.Drawing.Size(579, 282)
            Me.EditContextMenu.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub
        Friend WithEvents EditorTextBox As MyRichtexteditor
        Friend WithEvents FontCombobox As BxSandbarCombobox
        Friend WithEvents FormatToolBar As SOLNOZO.SandBar.ToolBar
        Friend WithEvents FontSizeCombobox As BxSandbarCombobox
        Friend WithEvents BoldButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents ItalicButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents UnderlineButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents LeftAlignmentButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents CenterAlignmentButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents RightAlignmentButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents StrikeoutButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents ForecolorButton As ColorMenu
        Friend WithEvents BackcolorButton As ColorMenu
        Friend WithEvents BulletsButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents WordWrapButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents EditContextMenu As BxContextMenu
        Friend WithEvents CutBtn As BxToolStripMenuItem
        Friend WithEvents CopyBtn As BxToolStripMenuItem
        Friend WithEvents PasteBtn As BxToolStripMenuItem
        Friend WithEvents DeleteBtn As BxToolStripMenuItem
        Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents SelectAllBtn As BxToolStripMenuItem

    End Class

End Namespace
