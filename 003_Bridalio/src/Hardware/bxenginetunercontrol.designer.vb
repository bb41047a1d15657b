Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxEngineTunerControl
    Inherits System.Windows.Forms.UserControl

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
        Me.grdEngineMaps = New Bridalio.Windows.Forms.FastGrid
        Me.BxHeaderControl1 = New Bridalio.Windows.Forms.BxPanel
        Me.BxGroupBox1 = New Bridalio.Windows.Forms.BxGroupBox
        Me.btnChecksumAnalysing = New Bridalio.Windows.Forms.BxGdiButton
        Me.btnSearchEngineMaps = New Bridalio.Windows.Forms.BxGdiButton
        Me.numMinProbability = New System.Windows.Forms.NumericUpDown
        Me.pbrProgress = New Bridalio.Windows.Forms.BxPercentProgressBar
        Me.chk8Bit = New Bridalio.Windows.Forms.BxCheckBox
        Me.chk16BitLH = New Bridalio.Windows.Forms.BxCheckBox
        Me.chk16BitHL = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxHeaderControl1.SuspendLayout()
        Me.BxGroupBox1.SuspendLayout()
        CType(Me.numMinProbability, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdEngineMaps
        '
        Me.grdEngineMaps.BackColor = System.Drawing.SystemColors.Window
        Me.grdEngineMaps.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.grdEngineMaps.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdEngineMaps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdEngineMaps.DragBox = New System.Drawing.Rectangle(0, 0, 0, 0)
        Me.grdEngineMaps.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.grdEngineMaps.HotColumn = Nothing
        Me.grdEngineMaps.Location = New System.Drawing.Point(0, 158)
        Me.grdEngineMaps.Name = "grdEngineMaps"
        Me.grdEngineMaps.RowHeaderWidth = 0
        Me.grdEngineMaps.ShowFullGrid = False
        Me.grdEngineMaps.ShowRowHeaders = False
        Me.grdEngineMaps.Size = New System.Drawing.Size(323, 258)
        Me.grdEngineMaps.TabIndex = 132
        Me.grdEngineMaps.TopRow = Nothing
        Me.grdEngineMaps.UserDragDrop = True
        '
        'BxHeaderControl1
        '
        Me.BxHeaderControl1.BackColor = System.Drawing.Color.Transparent
        Me.BxHeaderControl1.Controls.Add(Me.BxGroupBox1)
        Me.BxHeaderControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.BxHeaderControl1.Location = New System.Drawing.Point(0, 0)
        Me.BxHeaderControl1.Name = "BxHeaderControl1"
        Me.BxHeaderControl1.Padding = New System.Windows.Forms.Padding(1, 26, 1, 1)
        Me.BxHeaderControl1.PaintTopBorder = False
        Me.BxHeaderControl1.Size = New System.Drawing.Size(323, 158)
        Me.BxHeaderControl1.TabIndex = 135
        '
        'BxGroupBox1
        '
        Me.BxGroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGroupBox1.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BxGroupBox1.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxGroupBox1.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.LineOnly
        Me.BxGroupBox1.Controls.Add(Me.btnChecksumAnalysing)
        Me.BxGroupBox1.Controls.Add(Me.btnSearchEngineMaps)
        Me.BxGroupBox1.Controls.Add(Me.numMinProbability)
        Me.BxGroupBox1.Controls.Add(Me.pbrProgress)
        Me.BxGroupBox1.Controls.Add(Me.chk8Bit)
        Me.BxGroupBox1.Controls.Add(Me.chk16BitLH)
        Me.BxGroupBox1.Controls.Add(Me.chk16BitHL)
        Me.BxGroupBox1.Location = New System.Drawing.Point(3, 5)
        Me.BxGroupBox1.Name = "BxGroupBox1"
        Me.BxGroupBox1.Size = New System.Drawing.Size(316, 144)
        Me.BxGroupBox1.TabIndex = 134
        Me.BxGroupBox1.TabStop = False
        Me.BxGroupBox1.Text = "Automatische Kennfeldsuche"
        Me.BxGroupBox1.TextStringID = 1618
        Me.BxGroupBox1.TextWithColon = False
        '
        'btnChecksumAnalysing
        '
        Me.btnChecksumAnalysing.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChecksumAnalysing.BackColor = System.Drawing.Color.Transparent
        Me.btnChecksumAnalysing.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnChecksumAnalysing.FakeEnabled = False
        Me.btnChecksumAnalysing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnChecksumAnalysing.Image = Nothing
        Me.btnChecksumAnalysing.Location = New System.Drawing.Point(171, 59)
        Me.btnChecksumAnalysing.Name = "btnChecksumAnalysing"
        Me.btnChecksumAnalysing.RaiseClickedOnButtonClicked = False
        Me.btnChecksumAnalysing.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.btnChecksumAnalysing.Size = New System.Drawing.Size(139, 23)
        Me.btnChecksumAnalysing.TabIndex = 135
        Me.btnChecksumAnalysing.Tag = "start"
        Me.btnChecksumAnalysing.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnChecksumAnalysing.TextWithColon = False
        Me.btnChecksumAnalysing.Title = Nothing
        Me.btnChecksumAnalysing.TitleColor = System.Drawing.SystemColors.ControlText
        Me.btnChecksumAnalysing.Visible = False
        '
        'btnSearchEngineMaps
        '
        Me.btnSearchEngineMaps.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearchEngineMaps.BackColor = System.Drawing.Color.Transparent
        Me.btnSearchEngineMaps.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSearchEngineMaps.FakeEnabled = False
        Me.btnSearchEngineMaps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSearchEngineMaps.Image = Nothing
        Me.btnSearchEngineMaps.Location = New System.Drawing.Point(6, 85)
        Me.btnSearchEngineMaps.Name = "btnSearchEngineMaps"
        Me.btnSearchEngineMaps.RaiseClickedOnButtonClicked = False
        Me.btnSearchEngineMaps.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.btnSearchEngineMaps.Size = New System.Drawing.Size(304, 23)
        Me.btnSearchEngineMaps.TabIndex = 134
        Me.btnSearchEngineMaps.Tag = "start"
        Me.btnSearchEngineMaps.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnSearchEngineMaps.TextStringID = 1622
        Me.btnSearchEngineMaps.TextWithColon = False
        Me.btnSearchEngineMaps.Title = Nothing
        Me.btnSearchEngineMaps.TitleColor = System.Drawing.SystemColors.ControlText
        '
        'numMinProbability
        '
        Me.numMinProbability.Location = New System.Drawing.Point(194, 39)
        Me.numMinProbability.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numMinProbability.Name = "numMinProbability"
        Me.numMinProbability.Size = New System.Drawing.Size(88, 20)
        Me.numMinProbability.TabIndex = 103
        Me.numMinProbability.Value = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.numMinProbability.Visible = False
        '
        'pbrProgress
        '
        Me.pbrProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbrProgress.GrowOnly = True
        Me.pbrProgress.Location = New System.Drawing.Point(6, 114)
        Me.pbrProgress.Name = "pbrProgress"
        Me.pbrProgress.Size = New System.Drawing.Size(304, 23)
        Me.pbrProgress.TabIndex = 104
        Me.pbrProgress.Value = 0
        Me.pbrProgress.Visible = False
        '
        'chk8Bit
        '
        Me.chk8Bit.AutoSize = True
        Me.chk8Bit.Checked = True
        Me.chk8Bit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk8Bit.Enabled = False
        Me.chk8Bit.Location = New System.Drawing.Point(6, 19)
        Me.chk8Bit.Name = "chk8Bit"
        Me.chk8Bit.Size = New System.Drawing.Size(101, 17)
        Me.chk8Bit.TabIndex = 0
        Me.chk8Bit.Text = "8 Bit Kennfelder"
        Me.chk8Bit.TextStringID = 1619
        Me.chk8Bit.UseVisualStyleBackColor = True
        '
        'chk16BitLH
        '
        Me.chk16BitLH.AutoSize = True
        Me.chk16BitLH.Checked = True
        Me.chk16BitLH.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk16BitLH.Enabled = False
        Me.chk16BitLH.Location = New System.Drawing.Point(6, 42)
        Me.chk16BitLH.Name = "chk16BitLH"
        Me.chk16BitLH.Size = New System.Drawing.Size(162, 17)
        Me.chk16BitLH.TabIndex = 1
        Me.chk16BitLH.Text = "16 Bit Kennfelder (LSB-MSB)"
        Me.chk16BitLH.TextStringID = 1620
        Me.chk16BitLH.UseVisualStyleBackColor = True
        '
        'chk16BitHL
        '
        Me.chk16BitHL.AutoSize = True
        Me.chk16BitHL.Checked = True
        Me.chk16BitHL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk16BitHL.Enabled = False
        Me.chk16BitHL.Location = New System.Drawing.Point(6, 65)
        Me.chk16BitHL.Name = "chk16BitHL"
        Me.chk16BitHL.Size = New System.Drawing.Size(162, 17)
        Me.chk16BitHL.TabIndex = 2
        Me.chk16BitHL.Text = "16 Bit Kennfelder (MSB-LSB)"
        Me.chk16BitHL.TextStringID = 1621
        Me.chk16BitHL.UseVisualStyleBackColor = True
        '
        'BxEngineTunerControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grdEngineMaps)
        Me.Controls.Add(Me.BxHeaderControl1)
        Me.Name = "BxEngineTunerControl"
        Me.Size = New System.Drawing.Size(323, 416)
        Me.BxHeaderControl1.ResumeLayout(False)
        Me.BxGroupBox1.ResumeLayout(False)
        Me.BxGroupBox1.PerformLayout()
        CType(Me.numMinProbability, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chk8Bit As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents chk16BitLH As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents chk16BitHL As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents numMinProbability As System.Windows.Forms.NumericUpDown
    Friend WithEvents pbrProgress As Bridalio.Windows.Forms.BxPercentProgressBar
    Friend WithEvents grdEngineMaps As Bridalio.Windows.Forms.FastGrid
    Friend WithEvents BxGroupBox1 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents BxHeaderControl1 As Bridalio.Windows.Forms.BxPanel
    Private WithEvents btnSearchEngineMaps As Bridalio.Windows.Forms.BxGdiButton
    Private WithEvents btnChecksumAnalysing As Bridalio.Windows.Forms.BxGdiButton

End Class
End Namespace
