Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxHexeditorLab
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxHexeditorLab))
        Me.EditorPropertyGrid = New System.Windows.Forms.PropertyGrid()
        Me.TabControl1 = New Bridalio.Windows.Forms.BxWinFormsTabcontrol()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.ToolStrip3 = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.RefreshDeltaListBtn = New System.Windows.Forms.ToolStripButton()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.PcInfoTextBox = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.RefreshPcInfoBtn = New System.Windows.Forms.ToolStripButton()
        Me.TabControl2 = New Bridalio.Windows.Forms.BxWinFormsTabcontrol()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TraceRtb = New System.Windows.Forms.RichTextBox()
        Me.ToolStrip2 = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.EnableTraceBtn = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearTraceBtn = New System.Windows.Forms.ToolStripButton()
        Me.AutomaticScroll = New System.Windows.Forms.ToolStripButton()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.ExcludeCheckBox = New System.Windows.Forms.CheckBox()
        Me.IncludeComboBox = New System.Windows.Forms.CheckBox()
        Me.ExcludePattern = New System.Windows.Forms.TextBox()
        Me.IncludePattern = New System.Windows.Forms.TextBox()
        Me.DeltaView = New Bridalio.Windows.Forms.BxHexeditorDeltaView()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.SuspendLayout()
        '
        'EditorPropertyGrid
        '
        Me.EditorPropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditorPropertyGrid.Location = New System.Drawing.Point(3, 3)
        Me.EditorPropertyGrid.Name = "EditorPropertyGrid"
        Me.EditorPropertyGrid.Size = New System.Drawing.Size(530, 424)
        Me.EditorPropertyGrid.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(544, 456)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.EditorPropertyGrid)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(536, 430)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Eigenschaften"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TabControl2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(536, 430)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Trace"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.DeltaView)
        Me.TabPage6.Controls.Add(Me.ToolStrip3)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(536, 430)
        Me.TabPage6.TabIndex = 3
        Me.TabPage6.Text = "Deltas"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'ToolStrip3
        '
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshDeltaListBtn})
        Me.ToolStrip3.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(530, 25)
        Me.ToolStrip3.TabIndex = 1
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'RefreshDeltaListBtn
        '
        Me.RefreshDeltaListBtn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RefreshDeltaListBtn.Image = Global.Bridalio.My.Resources.Resources.refresh_16x16_32
        Me.RefreshDeltaListBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RefreshDeltaListBtn.Name = "RefreshDeltaListBtn"
        Me.RefreshDeltaListBtn.Size = New System.Drawing.Size(23, 22)
        Me.RefreshDeltaListBtn.Text = "Refresh"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.PcInfoTextBox)
        Me.TabPage2.Controls.Add(Me.ToolStrip1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(536, 430)
        Me.TabPage2.TabIndex = 4
        Me.TabPage2.Text = "PC Info"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'PcInfoTextBox
        '
        Me.PcInfoTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PcInfoTextBox.Location = New System.Drawing.Point(3, 3)
        Me.PcInfoTextBox.Multiline = True
        Me.PcInfoTextBox.Name = "PcInfoTextBox"
        Me.PcInfoTextBox.ReadOnly = True
        Me.PcInfoTextBox.Size = New System.Drawing.Size(530, 424)
        Me.PcInfoTextBox.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshPcInfoBtn})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(530, 25)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        Me.ToolStrip1.Visible = False
        '
        'RefreshPcInfoBtn
        '
        Me.RefreshPcInfoBtn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RefreshPcInfoBtn.Image = Global.Bridalio.My.Resources.Resources.refresh_16x16_32
        Me.RefreshPcInfoBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RefreshPcInfoBtn.Name = "RefreshPcInfoBtn"
        Me.RefreshPcInfoBtn.Size = New System.Drawing.Size(23, 22)
        Me.RefreshPcInfoBtn.Text = "Refresh"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(3, 3)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(530, 424)
        Me.TabControl2.TabIndex = 2
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.TraceRtb)
        Me.TabPage4.Controls.Add(Me.ToolStrip2)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(522, 395)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Nachrichten"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TraceRtb
        '
        Me.TraceRtb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TraceRtb.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TraceRtb.Location = New System.Drawing.Point(3, 28)
        Me.TraceRtb.Name = "TraceRtb"
        Me.TraceRtb.Size = New System.Drawing.Size(516, 364)
        Me.TraceRtb.TabIndex = 0
        Me.TraceRtb.Text = ""
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnableTraceBtn, Me.ToolStripSeparator1, Me.ClearTraceBtn, Me.AutomaticScroll})
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(516, 25)
        Me.ToolStrip2.TabIndex = 1
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'EnableTraceBtn
        '
        Me.EnableTraceBtn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EnableTraceBtn.Image = Global.Bridalio.My.Resources.Resources.bullet_ball_glass_grey_16x16_32
        Me.EnableTraceBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EnableTraceBtn.Name = "EnableTraceBtn"
        Me.EnableTraceBtn.Size = New System.Drawing.Size(23, 22)
        Me.EnableTraceBtn.Text = "An- und Ausschalten"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ClearTraceBtn
        '
        Me.ClearTraceBtn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ClearTraceBtn.Image = Global.Bridalio.My.Resources.Resources.delete_16x16_32
        Me.ClearTraceBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ClearTraceBtn.Name = "ClearTraceBtn"
        Me.ClearTraceBtn.Size = New System.Drawing.Size(23, 22)
        Me.ClearTraceBtn.Text = "Alle Trace Meldungen löschen"
        '
        'AutomaticScroll
        '
        Me.AutomaticScroll.Checked = True
        Me.AutomaticScroll.CheckOnClick = True
        Me.AutomaticScroll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AutomaticScroll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AutomaticScroll.Image = Global.Bridalio.My.Resources.Resources.JR_restrained_auto_down_16x16
        Me.AutomaticScroll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AutomaticScroll.Name = "AutomaticScroll"
        Me.AutomaticScroll.Size = New System.Drawing.Size(23, 22)
        Me.AutomaticScroll.Text = "AutoScroll"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.ExcludeCheckBox)
        Me.TabPage5.Controls.Add(Me.IncludeComboBox)
        Me.TabPage5.Controls.Add(Me.ExcludePattern)
        Me.TabPage5.Controls.Add(Me.IncludePattern)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(522, 395)
        Me.TabPage5.TabIndex = 1
        Me.TabPage5.Text = "RegEx Filter"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'ExcludeCheckBox
        '
        Me.ExcludeCheckBox.AutoSize = True
        Me.ExcludeCheckBox.Location = New System.Drawing.Point(6, 74)
        Me.ExcludeCheckBox.Name = "ExcludeCheckBox"
        Me.ExcludeCheckBox.Size = New System.Drawing.Size(394, 17)
        Me.ExcludeCheckBox.TabIndex = 3
        Me.ExcludeCheckBox.Text = "Nachrichten auf dem folgenden regulären Ausdruck »matchen« ausschließen:"
        Me.ExcludeCheckBox.UseVisualStyleBackColor = True
        '
        'IncludeComboBox
        '
        Me.IncludeComboBox.AutoSize = True
        Me.IncludeComboBox.Location = New System.Drawing.Point(9, 16)
        Me.IncludeComboBox.Name = "IncludeComboBox"
        Me.IncludeComboBox.Size = New System.Drawing.Size(405, 17)
        Me.IncludeComboBox.TabIndex = 2
        Me.IncludeComboBox.Text = "Nachrichten dir auf dem folgenden regulären Ausdruck »matchen« einschließen:"
        Me.IncludeComboBox.UseVisualStyleBackColor = True
        '
        'ExcludePattern
        '
        Me.ExcludePattern.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExcludePattern.Location = New System.Drawing.Point(6, 97)
        Me.ExcludePattern.Name = "ExcludePattern"
        Me.ExcludePattern.Size = New System.Drawing.Size(507, 20)
        Me.ExcludePattern.TabIndex = 1
        '
        'IncludePattern
        '
        Me.IncludePattern.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IncludePattern.Location = New System.Drawing.Point(6, 39)
        Me.IncludePattern.Name = "IncludePattern"
        Me.IncludePattern.Size = New System.Drawing.Size(507, 20)
        Me.IncludePattern.TabIndex = 1
        Me.IncludePattern.Text = "*"
        '
        'DeltaView
        '
        Me.DeltaView.AutoScroll = True
        Me.DeltaView.AutoScrollMinSize = New System.Drawing.Size(500, 20)
        Me.DeltaView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DeltaView.Location = New System.Drawing.Point(3, 28)
        Me.DeltaView.Name = "DeltaView"
        Me.DeltaView.Size = New System.Drawing.Size(530, 399)
        Me.DeltaView.TabIndex = 0
        '
        'BxHexeditorLab
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 456)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "BxHexeditorLab"
        Me.Text = "Hexeditor Lab"
        Me.TopMost = True
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents EditorPropertyGrid As PropertyGrid
    Friend WithEvents TabControl1 As BxWinFormsTabcontrol
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TraceRtb As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolStrip2 As BxWindowsFormsToolbar
    Friend WithEvents ClearTraceBtn As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl2 As BxWinFormsTabcontrol
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents ExcludePattern As System.Windows.Forms.TextBox
    Friend WithEvents IncludePattern As System.Windows.Forms.TextBox
    Friend WithEvents ExcludeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents IncludeComboBox As System.Windows.Forms.CheckBox
    Friend WithEvents AutomaticScroll As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents DeltaView As BxHexeditorDeltaView
    Friend WithEvents ToolStrip3 As BxWindowsFormsToolbar
    Friend WithEvents RefreshDeltaListBtn As System.Windows.Forms.ToolStripButton
    Friend WithEvents EnableTraceBtn As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents PcInfoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As BxWindowsFormsToolbar
    Friend WithEvents RefreshPcInfoBtn As System.Windows.Forms.ToolStripButton
End Class
End Namespace
