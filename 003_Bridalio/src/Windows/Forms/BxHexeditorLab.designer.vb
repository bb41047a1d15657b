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
        Me.MainTabControl = New Bridalio.Windows.Forms.BxWinFormsTabcontrol()
        Me.PropertiesTabPage = New System.Windows.Forms.TabPage()
        Me.TraceTabPage = New System.Windows.Forms.TabPage()
        Me.DeltasTabPage = New System.Windows.Forms.TabPage()
        Me.DeltasToolStrip = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.RefreshDeltaListBtn = New System.Windows.Forms.ToolStripButton()
        Me.PcInfoTabPage = New System.Windows.Forms.TabPage()
        Me.PcInfoTextBox = New System.Windows.Forms.TextBox()
        Me.PcInfoToolStrip = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.RefreshPcInfoBtn = New System.Windows.Forms.ToolStripButton()
        Me.TraceTabControl = New Bridalio.Windows.Forms.BxWinFormsTabcontrol()
        Me.MessagesTabPage = New System.Windows.Forms.TabPage()
        Me.TraceRtb = New System.Windows.Forms.RichTextBox()
        Me.TraceToolStrip = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.EnableTraceBtn = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearTraceBtn = New System.Windows.Forms.ToolStripButton()
        Me.AutomaticScroll = New System.Windows.Forms.ToolStripButton()
        Me.RegExFilterTabPage = New System.Windows.Forms.TabPage()
        Me.ExcludeCheckBox = New System.Windows.Forms.CheckBox()
        Me.IncludeComboBox = New System.Windows.Forms.CheckBox()
        Me.ExcludePattern = New System.Windows.Forms.TextBox()
        Me.IncludePattern = New System.Windows.Forms.TextBox()
        Me.DeltaView = New Bridalio.Windows.Forms.BxHexeditorDeltaView()
        Me.MainTabControl.SuspendLayout()
        Me.PropertiesTabPage.SuspendLayout()
        Me.TraceTabPage.SuspendLayout()
        Me.DeltasTabPage.SuspendLayout()
        Me.DeltasToolStrip.SuspendLayout()
        Me.PcInfoTabPage.SuspendLayout()
        Me.PcInfoToolStrip.SuspendLayout()
        Me.TraceTabControl.SuspendLayout()
        Me.MessagesTabPage.SuspendLayout()
        Me.TraceToolStrip.SuspendLayout()
        Me.RegExFilterTabPage.SuspendLayout()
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
        'MainTabControl
        '
        Me.MainTabControl.Controls.Add(Me.PropertiesTabPage)
        Me.MainTabControl.Controls.Add(Me.TraceTabPage)
        Me.MainTabControl.Controls.Add(Me.DeltasTabPage)
        Me.MainTabControl.Controls.Add(Me.PcInfoTabPage)
        Me.MainTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTabControl.Location = New System.Drawing.Point(0, 0)
        Me.MainTabControl.Name = "MainTabControl"
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(544, 456)
        Me.MainTabControl.TabIndex = 1
        '
        'PropertiesTabPage
        '
        Me.PropertiesTabPage.Controls.Add(Me.EditorPropertyGrid)
        Me.PropertiesTabPage.Location = New System.Drawing.Point(4, 22)
        Me.PropertiesTabPage.Name = "PropertiesTabPage"
        Me.PropertiesTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.PropertiesTabPage.Size = New System.Drawing.Size(536, 430)
        Me.PropertiesTabPage.TabIndex = 0
        Me.PropertiesTabPage.Text = "Eigenschaften"
        Me.PropertiesTabPage.UseVisualStyleBackColor = True
        '
        'TraceTabPage
        '
        Me.TraceTabPage.Controls.Add(Me.TraceTabControl)
        Me.TraceTabPage.Location = New System.Drawing.Point(4, 22)
        Me.TraceTabPage.Name = "TraceTabPage"
        Me.TraceTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.TraceTabPage.Size = New System.Drawing.Size(536, 430)
        Me.TraceTabPage.TabIndex = 2
        Me.TraceTabPage.Text = "Trace"
        Me.TraceTabPage.UseVisualStyleBackColor = True
        '
        'DeltasTabPage
        '
        Me.DeltasTabPage.Controls.Add(Me.DeltaView)
        Me.DeltasTabPage.Controls.Add(Me.DeltasToolStrip)
        Me.DeltasTabPage.Location = New System.Drawing.Point(4, 22)
        Me.DeltasTabPage.Name = "DeltasTabPage"
        Me.DeltasTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.DeltasTabPage.Size = New System.Drawing.Size(536, 430)
        Me.DeltasTabPage.TabIndex = 3
        Me.DeltasTabPage.Text = "Deltas"
        Me.DeltasTabPage.UseVisualStyleBackColor = True
        '
        'DeltasToolStrip
        '
        Me.DeltasToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.DeltasToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshDeltaListBtn})
        Me.DeltasToolStrip.Location = New System.Drawing.Point(3, 3)
        Me.DeltasToolStrip.Name = "DeltasToolStrip"
        Me.DeltasToolStrip.Size = New System.Drawing.Size(530, 25)
        Me.DeltasToolStrip.TabIndex = 1
        Me.DeltasToolStrip.Text = "ToolStrip3"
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
        'PcInfoTabPage
        '
        Me.PcInfoTabPage.Controls.Add(Me.PcInfoTextBox)
        Me.PcInfoTabPage.Controls.Add(Me.PcInfoToolStrip)
        Me.PcInfoTabPage.Location = New System.Drawing.Point(4, 22)
        Me.PcInfoTabPage.Name = "PcInfoTabPage"
        Me.PcInfoTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.PcInfoTabPage.Size = New System.Drawing.Size(536, 430)
        Me.PcInfoTabPage.TabIndex = 4
        Me.PcInfoTabPage.Text = "PC Info"
        Me.PcInfoTabPage.UseVisualStyleBackColor = True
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
        'PcInfoToolStrip
        '
        Me.PcInfoToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.PcInfoToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshPcInfoBtn})
        Me.PcInfoToolStrip.Location = New System.Drawing.Point(3, 3)
        Me.PcInfoToolStrip.Name = "PcInfoToolStrip"
        Me.PcInfoToolStrip.Size = New System.Drawing.Size(530, 25)
        Me.PcInfoToolStrip.TabIndex = 2
        Me.PcInfoToolStrip.Text = "ToolStrip1"
        Me.PcInfoToolStrip.Visible = False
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
        'TraceTabControl
        '
        Me.TraceTabControl.Controls.Add(Me.MessagesTabPage)
        Me.TraceTabControl.Controls.Add(Me.RegExFilterTabPage)
        Me.TraceTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TraceTabControl.Location = New System.Drawing.Point(3, 3)
        Me.TraceTabControl.Name = "TraceTabControl"
        Me.TraceTabControl.SelectedIndex = 0
        Me.TraceTabControl.Size = New System.Drawing.Size(530, 424)
        Me.TraceTabControl.TabIndex = 2
        '
        'MessagesTabPage
        '
        Me.MessagesTabPage.Controls.Add(Me.TraceRtb)
        Me.MessagesTabPage.Controls.Add(Me.TraceToolStrip)
        Me.MessagesTabPage.Location = New System.Drawing.Point(4, 25)
        Me.MessagesTabPage.Name = "MessagesTabPage"
        Me.MessagesTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.MessagesTabPage.Size = New System.Drawing.Size(522, 395)
        Me.MessagesTabPage.TabIndex = 0
        Me.MessagesTabPage.Text = "Nachrichten"
        Me.MessagesTabPage.UseVisualStyleBackColor = True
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
        'TraceToolStrip
        '
        Me.TraceToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TraceToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnableTraceBtn, Me.ToolStripSeparator1, Me.ClearTraceBtn, Me.AutomaticScroll})
        Me.TraceToolStrip.Location = New System.Drawing.Point(3, 3)
        Me.TraceToolStrip.Name = "TraceToolStrip"
        Me.TraceToolStrip.Size = New System.Drawing.Size(516, 25)
        Me.TraceToolStrip.TabIndex = 1
        Me.TraceToolStrip.Text = "ToolStrip2"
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
        'RegExFilterTabPage
        '
        Me.RegExFilterTabPage.Controls.Add(Me.ExcludeCheckBox)
        Me.RegExFilterTabPage.Controls.Add(Me.IncludeComboBox)
        Me.RegExFilterTabPage.Controls.Add(Me.ExcludePattern)
        Me.RegExFilterTabPage.Controls.Add(Me.IncludePattern)
        Me.RegExFilterTabPage.Location = New System.Drawing.Point(4, 25)
        Me.RegExFilterTabPage.Name = "RegExFilterTabPage"
        Me.RegExFilterTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.RegExFilterTabPage.Size = New System.Drawing.Size(522, 395)
        Me.RegExFilterTabPage.TabIndex = 1
        Me.RegExFilterTabPage.Text = "RegEx Filter"
        Me.RegExFilterTabPage.UseVisualStyleBackColor = True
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
        Me.Controls.Add(Me.MainTabControl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "BxHexeditorLab"
        Me.Text = "Hexeditor Lab"
        Me.TopMost = True
        Me.MainTabControl.ResumeLayout(False)
        Me.PropertiesTabPage.ResumeLayout(False)
        Me.TraceTabPage.ResumeLayout(False)
        Me.DeltasTabPage.ResumeLayout(False)
        Me.DeltasTabPage.PerformLayout()
        Me.DeltasToolStrip.ResumeLayout(False)
        Me.DeltasToolStrip.PerformLayout()
        Me.PcInfoTabPage.ResumeLayout(False)
        Me.PcInfoTabPage.PerformLayout()
        Me.PcInfoToolStrip.ResumeLayout(False)
        Me.PcInfoToolStrip.PerformLayout()
        Me.TraceTabControl.ResumeLayout(False)
        Me.MessagesTabPage.ResumeLayout(False)
        Me.MessagesTabPage.PerformLayout()
        Me.TraceToolStrip.ResumeLayout(False)
        Me.TraceToolStrip.PerformLayout()
        Me.RegExFilterTabPage.ResumeLayout(False)
        Me.RegExFilterTabPage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents EditorPropertyGrid As PropertyGrid
    Friend WithEvents MainTabControl As BxWinFormsTabcontrol
    Friend WithEvents PropertiesTabPage As TabPage
    Friend WithEvents TraceTabPage As System.Windows.Forms.TabPage
    Friend WithEvents TraceRtb As System.Windows.Forms.RichTextBox
    Friend WithEvents TraceToolStrip As BxWindowsFormsToolbar
    Friend WithEvents ClearTraceBtn As System.Windows.Forms.ToolStripButton
    Friend WithEvents TraceTabControl As BxWinFormsTabcontrol
    Friend WithEvents MessagesTabPage As System.Windows.Forms.TabPage
    Friend WithEvents RegExFilterTabPage As System.Windows.Forms.TabPage
    Friend WithEvents ExcludePattern As System.Windows.Forms.TextBox
    Friend WithEvents IncludePattern As System.Windows.Forms.TextBox
    Friend WithEvents ExcludeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents IncludeComboBox As System.Windows.Forms.CheckBox
    Friend WithEvents AutomaticScroll As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeltasTabPage As System.Windows.Forms.TabPage
    Friend WithEvents DeltaView As BxHexeditorDeltaView
    Friend WithEvents DeltasToolStrip As BxWindowsFormsToolbar
    Friend WithEvents RefreshDeltaListBtn As System.Windows.Forms.ToolStripButton
    Friend WithEvents EnableTraceBtn As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PcInfoTabPage As System.Windows.Forms.TabPage
    Friend WithEvents PcInfoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PcInfoToolStrip As BxWindowsFormsToolbar
    Friend WithEvents RefreshPcInfoBtn As System.Windows.Forms.ToolStripButton
End Class
End Namespace
