Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxChipOptions
    Inherits Bridalio.Windows.Forms.BxCustomForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SplitOptionsGroupBox = New Bridalio.Windows.Forms.BxGroupBox()
        Me.picSplitAll = New System.Windows.Forms.PictureBox()
        Me.R_Fourth = New Bridalio.Windows.Forms.BxRadioButton()
        Me.R_Even = New Bridalio.Windows.Forms.BxRadioButton()
        Me.R_Odd = New Bridalio.Windows.Forms.BxRadioButton()
        Me.picSplit32Bit = New System.Windows.Forms.PictureBox()
        Me.R_All = New Bridalio.Windows.Forms.BxRadioButton()
        Me.picSplit16Bit = New System.Windows.Forms.PictureBox()
        Me.R_First = New Bridalio.Windows.Forms.BxRadioButton()
        Me.R_Third = New Bridalio.Windows.Forms.BxRadioButton()
        Me.R_Second = New Bridalio.Windows.Forms.BxRadioButton()
        Me.ChipOptionsPanel = New System.Windows.Forms.Panel()
        Me.OptionsTabControl = New Bridalio.Windows.Forms.BxWinFormsTabcontrol()
        Me.TabPageChipOptions = New Bridalio.Windows.Forms.BxTabPageWinForms()
        Me.TabPageISP = New Bridalio.Windows.Forms.BxTabPageWinForms()
        Me.IspChipControl = New Bridalio.Hardware.BxISPControl()
        Me.TabPageSplit = New Bridalio.Windows.Forms.BxTabPageWinForms()
        Me.btnAbort = New Bridalio.Windows.Forms.BxGdiButton()
        Me.btnOK = New Bridalio.Windows.Forms.BxGdiButton()
        Me.btnReset = New Bridalio.Windows.Forms.BxGdiButton()
        Me.ButtonPanel = New Bridalio.Windows.Forms.BxPanel()
        Me.SplitOptionsGroupBox.SuspendLayout()
        CType(Me.picSplitAll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSplit32Bit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSplit16Bit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OptionsTabControl.SuspendLayout()
        Me.TabPageChipOptions.SuspendLayout()
        Me.TabPageISP.SuspendLayout()
        Me.TabPageSplit.SuspendLayout()
        Me.ButtonPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitOptionsGroupBox
        '
        Me.SplitOptionsGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SplitOptionsGroupBox.BackColor = System.Drawing.SystemColors.Window
        Me.SplitOptionsGroupBox.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.SplitOptionsGroupBox.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SplitOptionsGroupBox.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Standard
        Me.SplitOptionsGroupBox.Controls.Add(Me.picSplitAll)
        Me.SplitOptionsGroupBox.Controls.Add(Me.R_Fourth)
        Me.SplitOptionsGroupBox.Controls.Add(Me.R_Even)
        Me.SplitOptionsGroupBox.Controls.Add(Me.R_Odd)
        Me.SplitOptionsGroupBox.Controls.Add(Me.picSplit32Bit)
        Me.SplitOptionsGroupBox.Controls.Add(Me.R_All)
        Me.SplitOptionsGroupBox.Controls.Add(Me.picSplit16Bit)
        Me.SplitOptionsGroupBox.Controls.Add(Me.R_First)
        Me.SplitOptionsGroupBox.Controls.Add(Me.R_Third)
        Me.SplitOptionsGroupBox.Controls.Add(Me.R_Second)
        Me.SplitOptionsGroupBox.Location = New System.Drawing.Point(0, 0)
        Me.SplitOptionsGroupBox.Name = "SplitOptionsGroupBox"
        Me.SplitOptionsGroupBox.Size = New System.Drawing.Size(560, 317)
        Me.SplitOptionsGroupBox.TabIndex = 11
        Me.SplitOptionsGroupBox.TabStop = False
        Me.SplitOptionsGroupBox.Text = "Split Optionen"
        Me.SplitOptionsGroupBox.TextStringID = 200
        Me.SplitOptionsGroupBox.TextWithColon = False
        '
        'picSplitAll
        '
        Me.picSplitAll.Image = My.Resources.Images.Split_All
        Me.picSplitAll.Location = New System.Drawing.Point(6, 19)
        Me.picSplitAll.Name = "picSplitAll"
        Me.picSplitAll.Size = New System.Drawing.Size(108, 71)
        Me.picSplitAll.TabIndex = 3
        Me.picSplitAll.TabStop = False
        '
        'R_Fourth
        '
        Me.R_Fourth.AutoSize = True
        Me.R_Fourth.Location = New System.Drawing.Point(120, 221)
        Me.R_Fourth.Name = "R_Fourth"
        Me.R_Fourth.Size = New System.Drawing.Size(147, 17)
        Me.R_Fourth.TabIndex = 26
        Me.R_Fourth.Tag = ""
        Me.R_Fourth.Text = "Vierte von vier (3, 7, 11...)"
        Me.R_Fourth.TextStringID = 104
        Me.R_Fourth.TextWithColon = False
        Me.R_Fourth.UseVisualStyleBackColor = True
        '
        'R_Even
        '
        Me.R_Even.AutoSize = True
        Me.R_Even.Location = New System.Drawing.Point(120, 98)
        Me.R_Even.Name = "R_Even"
        Me.R_Even.Size = New System.Drawing.Size(108, 17)
        Me.R_Even.TabIndex = 21
        Me.R_Even.Tag = ""
        Me.R_Even.Text = "Gerade (0, 2, 4...)"
        Me.R_Even.TextStringID = 100
        Me.R_Even.TextWithColon = False
        Me.R_Even.UseVisualStyleBackColor = True
        '
        'R_Odd
        '
        Me.R_Odd.AutoSize = True
        Me.R_Odd.Location = New System.Drawing.Point(120, 140)
        Me.R_Odd.Name = "R_Odd"
        Me.R_Odd.Size = New System.Drawing.Size(120, 17)
        Me.R_Odd.TabIndex = 22
        Me.R_Odd.Tag = ""
        Me.R_Odd.Text = "Ungerade (1, 3, 5...)"
        Me.R_Odd.TextStringID = 146
        Me.R_Odd.TextWithColon = False
        Me.R_Odd.UseVisualStyleBackColor = True
        '
        'picSplit32Bit
        '
        Me.picSplit32Bit.Image = My.Resources.Images.Split_32Bit
        Me.picSplit32Bit.Location = New System.Drawing.Point(6, 173)
        Me.picSplit32Bit.Name = "picSplit32Bit"
        Me.picSplit32Bit.Size = New System.Drawing.Size(108, 71)
        Me.picSplit32Bit.TabIndex = 4
        Me.picSplit32Bit.TabStop = False
        '
        'R_All
        '
        Me.R_All.AutoSize = True
        Me.R_All.Checked = True
        Me.R_All.Location = New System.Drawing.Point(120, 19)
        Me.R_All.Name = "R_All"
        Me.R_All.Size = New System.Drawing.Size(131, 17)
        Me.R_All.TabIndex = 20
        Me.R_All.TabStop = True
        Me.R_All.Tag = ""
        Me.R_All.Text = "Alle Bytes (0, 1, 2, 3...)"
        Me.R_All.TextStringID = 50
        Me.R_All.TextWithColon = False
        Me.R_All.UseVisualStyleBackColor = True
        '
        'picSplit16Bit
        '
        Me.picSplit16Bit.Image = My.Resources.Images.Split_16Bit
        Me.picSplit16Bit.Location = New System.Drawing.Point(6, 96)
        Me.picSplit16Bit.Name = "picSplit16Bit"
        Me.picSplit16Bit.Size = New System.Drawing.Size(108, 71)
        Me.picSplit16Bit.TabIndex = 5
        Me.picSplit16Bit.TabStop = False
        '
        'R_First
        '
        Me.R_First.AutoSize = True
        Me.R_First.Location = New System.Drawing.Point(120, 173)
        Me.R_First.Name = "R_First"
        Me.R_First.Size = New System.Drawing.Size(138, 17)
        Me.R_First.TabIndex = 23
        Me.R_First.Tag = ""
        Me.R_First.Text = "Erste von vier (0, 4, 8...)"
        Me.R_First.TextStringID = 103
        Me.R_First.TextWithColon = False
        Me.R_First.UseVisualStyleBackColor = True
        '
        'R_Third
        '
        Me.R_Third.AutoSize = True
        Me.R_Third.Location = New System.Drawing.Point(120, 205)
        Me.R_Third.Name = "R_Third"
        Me.R_Third.Size = New System.Drawing.Size(145, 17)
        Me.R_Third.TabIndex = 25
        Me.R_Third.Tag = ""
        Me.R_Third.Text = "Dritte von vier (2, 6, 10...)"
        Me.R_Third.TextStringID = 207
        Me.R_Third.TextWithColon = False
        Me.R_Third.UseVisualStyleBackColor = True
        '
        'R_Second
        '
        Me.R_Second.AutoSize = True
        Me.R_Second.Location = New System.Drawing.Point(120, 189)
        Me.R_Second.Name = "R_Second"
        Me.R_Second.Size = New System.Drawing.Size(146, 17)
        Me.R_Second.TabIndex = 24
        Me.R_Second.Tag = ""
        Me.R_Second.Text = "Zweite von vier (1, 5, 9...)"
        Me.R_Second.TextStringID = 186
        Me.R_Second.TextWithColon = False
        Me.R_Second.UseVisualStyleBackColor = True
        '
        'ChipOptionsPanel
        '
        Me.ChipOptionsPanel.AutoScroll = True
        Me.ChipOptionsPanel.BackColor = System.Drawing.SystemColors.Window
        Me.ChipOptionsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChipOptionsPanel.Location = New System.Drawing.Point(3, 3)
        Me.ChipOptionsPanel.Name = "ChipOptionsPanel"
        Me.ChipOptionsPanel.Size = New System.Drawing.Size(560, 317)
        Me.ChipOptionsPanel.TabIndex = 0
        '
        'OptionsTabControl
        '
        Me.OptionsTabControl.Controls.Add(Me.TabPageChipOptions)
        Me.OptionsTabControl.Controls.Add(Me.TabPageISP)
        Me.OptionsTabControl.Controls.Add(Me.TabPageSplit)
        Me.OptionsTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OptionsTabControl.Location = New System.Drawing.Point(0, 0)
        Me.OptionsTabControl.Name = "OptionsTabControl"
        Me.OptionsTabControl.SelectedIndex = 0
        Me.OptionsTabControl.Size = New System.Drawing.Size(574, 352)
        Me.OptionsTabControl.TabIndex = 0
        '
        'TabPageChipOptions
        '
        Me.TabPageChipOptions.Controls.Add(Me.ChipOptionsPanel)
        Me.TabPageChipOptions.Location = New System.Drawing.Point(4, 25)
        Me.TabPageChipOptions.Name = "TabPageChipOptions"
        Me.TabPageChipOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageChipOptions.Size = New System.Drawing.Size(566, 323)
        Me.TabPageChipOptions.TabIndex = 0
        Me.TabPageChipOptions.Text = "Chip spezifische Optionen"
        Me.TabPageChipOptions.TextStringID = 1166
        Me.TabPageChipOptions.UseVisualStyleBackColor = True
        '
        'TabPageISP
        '
        Me.TabPageISP.Controls.Add(Me.IspChipControl)
        Me.TabPageISP.Location = New System.Drawing.Point(4, 25)
        Me.TabPageISP.Name = "TabPageISP"
        Me.TabPageISP.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageISP.Size = New System.Drawing.Size(566, 323)
        Me.TabPageISP.TabIndex = 1
        Me.TabPageISP.Text = "ISP Optionen"
        Me.TabPageISP.TextStringID = 1858
        Me.TabPageISP.UseVisualStyleBackColor = True
        '
        'IspChipControl
        '
        Me.IspChipControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IspChipControl.Location = New System.Drawing.Point(3, 3)
        Me.IspChipControl.Name = "IspChipControl"
        Me.IspChipControl.Size = New System.Drawing.Size(560, 317)
        Me.IspChipControl.TabIndex = 0
        '
        'TabPageSplit
        '
        Me.TabPageSplit.Controls.Add(Me.SplitOptionsGroupBox)
        Me.TabPageSplit.Location = New System.Drawing.Point(4, 25)
        Me.TabPageSplit.Name = "TabPageSplit"
        Me.TabPageSplit.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSplit.Size = New System.Drawing.Size(566, 323)
        Me.TabPageSplit.TabIndex = 2
        Me.TabPageSplit.Text = "Split Optionen"
        Me.TabPageSplit.TextStringID = 200
        Me.TabPageSplit.UseVisualStyleBackColor = True
        '
        'btnAbort
        '
        Me.btnAbort.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAbort.BackColor = System.Drawing.Color.Transparent
        Me.btnAbort.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAbort.FakeEnabled = False
        Me.btnAbort.Image = Nothing
        Me.btnAbort.Location = New System.Drawing.Point(457, 13)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.RaiseClickedOnButtonClicked = False
        Me.btnAbort.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.btnAbort.Size = New System.Drawing.Size(105, 30)
        Me.btnAbort.TabIndex = 202
        Me.btnAbort.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnAbort.TextStringID = 544
        Me.btnAbort.TextWithColon = False
        Me.btnAbort.Title = Nothing
        Me.btnAbort.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.Transparent
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOK.FakeEnabled = False
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Image = Nothing
        Me.btnOK.Location = New System.Drawing.Point(346, 13)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RaiseClickedOnButtonClicked = False
        Me.btnOK.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.btnOK.Size = New System.Drawing.Size(105, 30)
        Me.btnOK.TabIndex = 201
        Me.btnOK.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnOK.TextStringID = 148
        Me.btnOK.TextWithColon = False
        Me.btnOK.Title = Nothing
        Me.btnOK.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'btnReset
        '
        Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnReset.BackColor = System.Drawing.Color.Transparent
        Me.btnReset.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnReset.FakeEnabled = False
        Me.btnReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReset.Image = Nothing
        Me.btnReset.Location = New System.Drawing.Point(12, 13)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.RaiseClickedOnButtonClicked = False
        Me.btnReset.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.btnReset.Size = New System.Drawing.Size(105, 30)
        Me.btnReset.TabIndex = 203
        Me.btnReset.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnReset.TextStringID = 1838
        Me.btnReset.TextWithColon = False
        Me.btnReset.Title = Nothing
        Me.btnReset.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'ButtonPanel
        '
        Me.ButtonPanel.Controls.Add(Me.btnReset)
        Me.ButtonPanel.Controls.Add(Me.btnAbort)
        Me.ButtonPanel.Controls.Add(Me.btnOK)
        Me.ButtonPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ButtonPanel.Location = New System.Drawing.Point(0, 352)
        Me.ButtonPanel.Name = "ButtonPanel"
        Me.ButtonPanel.PaintBackgroundGradient = False
        Me.ButtonPanel.PaintTopBorder = True
        Me.ButtonPanel.Size = New System.Drawing.Size(574, 55)
        Me.ButtonPanel.TabIndex = 0
        '
        'BxChipOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnAbort
        Me.ClientSize = New System.Drawing.Size(574, 407)
        Me.Controls.Add(Me.OptionsTabControl)
        Me.Controls.Add(Me.ButtonPanel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BxChipOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Chip Options"
        Me.SplitOptionsGroupBox.ResumeLayout(False)
        Me.SplitOptionsGroupBox.PerformLayout()
        CType(Me.picSplitAll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSplit32Bit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSplit16Bit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OptionsTabControl.ResumeLayout(False)
        Me.TabPageChipOptions.ResumeLayout(False)
        Me.TabPageISP.ResumeLayout(False)
        Me.TabPageSplit.ResumeLayout(False)
        Me.ButtonPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitOptionsGroupBox As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents picSplitAll As System.Windows.Forms.PictureBox
    Private WithEvents R_Fourth As Bridalio.Windows.Forms.BxRadioButton
    Private WithEvents R_Even As Bridalio.Windows.Forms.BxRadioButton
    Private WithEvents R_Odd As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents picSplit32Bit As System.Windows.Forms.PictureBox
    Private WithEvents R_All As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents picSplit16Bit As System.Windows.Forms.PictureBox
    Private WithEvents R_First As Bridalio.Windows.Forms.BxRadioButton
    Private WithEvents R_Third As Bridalio.Windows.Forms.BxRadioButton
    Private WithEvents R_Second As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents ChipOptionsPanel As System.Windows.Forms.Panel
    Friend WithEvents btnAbort As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents btnOK As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents btnReset As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents IspChipControl As BxISPControl
    Friend WithEvents ButtonPanel As Bridalio.Windows.Forms.BxPanel
    Friend WithEvents OptionsTabControl As Bridalio.Windows.Forms.BxWinFormsTabcontrol
    Friend WithEvents TabPageChipOptions As Bridalio.Windows.Forms.BxTabPageWinForms
    Friend WithEvents TabPageISP As Bridalio.Windows.Forms.BxTabPageWinForms
    Friend WithEvents TabPageSplit As Bridalio.Windows.Forms.BxTabPageWinForms
End Class
End Namespace
