Imports Bridalio.Windows.Forms.WordLengthComboBox
Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), _
Global.System.Runtime.InteropServices.ComVisible(True)> _
Partial Class IncreaseDecreaseDialog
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
        Me.LblRange = New System.Windows.Forms.Label
        Me.GroupBox1 = New Bridalio.Windows.Forms.BxGroupBox
        Me.RadioPercent = New Bridalio.Windows.Forms.BxRadioButton
        Me.RadioValue = New Bridalio.Windows.Forms.BxRadioButton
        Me.GroupBox2 = New Bridalio.Windows.Forms.BxGroupBox
        Me.BxNumberBox1 = New Bridalio.Windows.Forms.BxNumberBox
        Me.GroupBox3 = New Bridalio.Windows.Forms.BxGroupBox
        Me.RadioCeiling = New Bridalio.Windows.Forms.BxRadioButton
        Me.RadioExact = New Bridalio.Windows.Forms.BxRadioButton
        Me.RadioFloor = New Bridalio.Windows.Forms.BxRadioButton
        Me.BxGroupBox1 = New Bridalio.Windows.Forms.BxGroupBox
        Me.ComboBox1 = New Bridalio.Windows.Forms.WordLengthComboBox
        Me.BxRibbonButton2 = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
        Me.BxRibbonButton1 = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.BxGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblRange
        '
        Me.LblRange.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblRange.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRange.Location = New System.Drawing.Point(0, 0)
        Me.LblRange.Name = "LblRange"
        Me.LblRange.Size = New System.Drawing.Size(333, 35)
        Me.LblRange.TabIndex = 1
        Me.LblRange.Text = "RANGE"
        Me.LblRange.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GroupBox1.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox1.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Standard
        Me.GroupBox1.Controls.Add(Me.RadioPercent)
        Me.GroupBox1.Controls.Add(Me.RadioValue)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 35)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(333, 55)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Methode"
        Me.GroupBox1.TextStringID = 469
        Me.GroupBox1.TextWithColon = False
        '
        'RadioPercent
        '
        Me.RadioPercent.AutoSize = True
        Me.RadioPercent.Location = New System.Drawing.Point(115, 24)
        Me.RadioPercent.Name = "RadioPercent"
        Me.RadioPercent.Size = New System.Drawing.Size(75, 17)
        Me.RadioPercent.TabIndex = 5
        Me.RadioPercent.Text = "Prozentual"
        Me.RadioPercent.TextStringID = 458
        Me.RadioPercent.TextWithColon = False
        Me.RadioPercent.UseVisualStyleBackColor = True
        '
        'RadioValue
        '
        Me.RadioValue.AutoSize = True
        Me.RadioValue.Checked = True
        Me.RadioValue.Location = New System.Drawing.Point(9, 24)
        Me.RadioValue.Name = "RadioValue"
        Me.RadioValue.Size = New System.Drawing.Size(48, 17)
        Me.RadioValue.TabIndex = 4
        Me.RadioValue.TabStop = True
        Me.RadioValue.Text = "Wert"
        Me.RadioValue.TextStringID = 459
        Me.RadioValue.TextWithColon = False
        Me.RadioValue.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GroupBox2.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox2.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Standard
        Me.GroupBox2.Controls.Add(Me.BxNumberBox1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 145)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(333, 55)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Wert / Prozent"
        Me.GroupBox2.TextStringID = 480
        Me.GroupBox2.TextWithColon = False
        '
        'BxNumberBox1
        '
        Me.BxNumberBox1.BackColor = System.Drawing.SystemColors.Window
        Me.BxNumberBox1.CurrentBase = Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal
        Me.BxNumberBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxNumberBox1.Location = New System.Drawing.Point(9, 19)
        Me.BxNumberBox1.Maximum = 2147483647UL
        Me.BxNumberBox1.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.BxNumberBox1.MinimumSize = New System.Drawing.Size(100, 20)
        Me.BxNumberBox1.Name = "BxNumberBox1"
        Me.BxNumberBox1.NumberText = "0"
        Me.BxNumberBox1.SelectionLength = 0
        Me.BxNumberBox1.SelectionStart = 0
        Me.BxNumberBox1.Size = New System.Drawing.Size(309, 20)
        Me.BxNumberBox1.TabIndex = 0
        Me.BxNumberBox1.Value = CType(0, ULong)
        '
        'GroupBox3
        '
        Me.GroupBox3.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GroupBox3.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox3.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Standard
        Me.GroupBox3.Controls.Add(Me.RadioCeiling)
        Me.GroupBox3.Controls.Add(Me.RadioExact)
        Me.GroupBox3.Controls.Add(Me.RadioFloor)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 200)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(333, 99)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Rundungsmethode"
        Me.GroupBox3.TextStringID = 473
        Me.GroupBox3.TextWithColon = False
        '
        'RadioCeiling
        '
        Me.RadioCeiling.AutoSize = True
        Me.RadioCeiling.Location = New System.Drawing.Point(12, 70)
        Me.RadioCeiling.Name = "RadioCeiling"
        Me.RadioCeiling.Size = New System.Drawing.Size(74, 17)
        Me.RadioCeiling.TabIndex = 2
        Me.RadioCeiling.TabStop = True
        Me.RadioCeiling.Text = "Aufrunden"
        Me.RadioCeiling.TextStringID = 460
        Me.RadioCeiling.TextWithColon = False
        Me.RadioCeiling.UseVisualStyleBackColor = True
        '
        'RadioExact
        '
        Me.RadioExact.AutoSize = True
        Me.RadioExact.Checked = True
        Me.RadioExact.Location = New System.Drawing.Point(12, 47)
        Me.RadioExact.Name = "RadioExact"
        Me.RadioExact.Size = New System.Drawing.Size(52, 17)
        Me.RadioExact.TabIndex = 1
        Me.RadioExact.TabStop = True
        Me.RadioExact.Text = "Exakt"
        Me.RadioExact.TextStringID = 464
        Me.RadioExact.TextWithColon = False
        Me.RadioExact.UseVisualStyleBackColor = True
        '
        'RadioFloor
        '
        Me.RadioFloor.AutoSize = True
        Me.RadioFloor.Location = New System.Drawing.Point(12, 24)
        Me.RadioFloor.Name = "RadioFloor"
        Me.RadioFloor.Size = New System.Drawing.Size(71, 17)
        Me.RadioFloor.TabIndex = 0
        Me.RadioFloor.TabStop = True
        Me.RadioFloor.Text = "Abrunden"
        Me.RadioFloor.TextStringID = 465
        Me.RadioFloor.TextWithColon = False
        Me.RadioFloor.UseVisualStyleBackColor = True
        '
        'BxGroupBox1
        '
        Me.BxGroupBox1.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BxGroupBox1.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxGroupBox1.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Standard
        Me.BxGroupBox1.Controls.Add(Me.ComboBox1)
        Me.BxGroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.BxGroupBox1.Location = New System.Drawing.Point(0, 90)
        Me.BxGroupBox1.Name = "BxGroupBox1"
        Me.BxGroupBox1.Size = New System.Drawing.Size(333, 55)
        Me.BxGroupBox1.TabIndex = 5
        Me.BxGroupBox1.TabStop = False
        Me.BxGroupBox1.Text = "Wortlänge"
        Me.BxGroupBox1.TextStringID = 1320
        Me.BxGroupBox1.TextWithColon = False
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(9, 22)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(163, 21)
        Me.ComboBox1.TabIndex = 0
        Me.ComboBox1.WordLength = Bridalio.Shared.BxTypes.BxWordLength.Int8
        '
        'BxRibbonButton2
        '
        Me.BxRibbonButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxRibbonButton2.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.BxRibbonButton2.BackColor = System.Drawing.Color.Transparent
        Me.BxRibbonButton2.ColorBase = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BxRibbonButton2.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.BxRibbonButton2.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.BxRibbonButton2.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.BxRibbonButton2.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton2.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BxRibbonButton2.DisableFadeOut = False
        Me.BxRibbonButton2.FadingSpeed = 35
        Me.BxRibbonButton2.FlatAppearance.BorderSize = 0
        Me.BxRibbonButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BxRibbonButton2.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.None
        Me.BxRibbonButton2.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Top
        Me.BxRibbonButton2.ImageOffset = 0
        Me.BxRibbonButton2.ImageResizeToFit = False
        Me.BxRibbonButton2.IsPressed = False
        Me.BxRibbonButton2.KeepPress = False
        Me.BxRibbonButton2.Location = New System.Drawing.Point(246, 305)
        Me.BxRibbonButton2.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton2.MenuPos = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton2.Name = "BxRibbonButton2"
        Me.BxRibbonButton2.OffsetImageAndText = 0
        Me.BxRibbonButton2.Radius = 6
        Me.BxRibbonButton2.ReservedWidthForButton = 0
        Me.BxRibbonButton2.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.Yes
        Me.BxRibbonButton2.Size = New System.Drawing.Size(75, 23)
        Me.BxRibbonButton2.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.No
        Me.BxRibbonButton2.SplitDistance = 0
        Me.BxRibbonButton2.TabIndex = 23
        Me.BxRibbonButton2.Text = "Abbrechen"
        Me.BxRibbonButton2.TextColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton2.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxRibbonButton2.TextStringID = 544
        Me.BxRibbonButton2.TextWithColon = False
        Me.BxRibbonButton2.Title = ""
        Me.BxRibbonButton2.TitleColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton2.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BxRibbonButton2.UseVisualStyleBackColor = True
        '
        'BxRibbonButton1
        '
        Me.BxRibbonButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxRibbonButton1.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.BxRibbonButton1.BackColor = System.Drawing.Color.Transparent
        Me.BxRibbonButton1.ColorBase = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BxRibbonButton1.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.BxRibbonButton1.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.BxRibbonButton1.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.BxRibbonButton1.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton1.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton1.DisableFadeOut = False
        Me.BxRibbonButton1.FadingSpeed = 35
        Me.BxRibbonButton1.FlatAppearance.BorderSize = 0
        Me.BxRibbonButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BxRibbonButton1.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.None
        Me.BxRibbonButton1.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Top
        Me.BxRibbonButton1.ImageOffset = 0
        Me.BxRibbonButton1.ImageResizeToFit = False
        Me.BxRibbonButton1.IsPressed = False
        Me.BxRibbonButton1.KeepPress = False
        Me.BxRibbonButton1.Location = New System.Drawing.Point(165, 305)
        Me.BxRibbonButton1.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton1.MenuPos = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton1.Name = "BxRibbonButton1"
        Me.BxRibbonButton1.OffsetImageAndText = 0
        Me.BxRibbonButton1.Radius = 6
        Me.BxRibbonButton1.ReservedWidthForButton = 0
        Me.BxRibbonButton1.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.Yes
        Me.BxRibbonButton1.Size = New System.Drawing.Size(75, 23)
        Me.BxRibbonButton1.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.No
        Me.BxRibbonButton1.SplitDistance = 0
        Me.BxRibbonButton1.TabIndex = 22
        Me.BxRibbonButton1.Text = "OK"
        Me.BxRibbonButton1.TextColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton1.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxRibbonButton1.TextStringID = 148
        Me.BxRibbonButton1.TextWithColon = False
        Me.BxRibbonButton1.Title = ""
        Me.BxRibbonButton1.TitleColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton1.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BxRibbonButton1.UseVisualStyleBackColor = True
        '
        'IncreaseDecreaseDialog
        '
        Me.AcceptButton = Me.BxRibbonButton1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BxRibbonButton2
        Me.ClientSize = New System.Drawing.Size(333, 340)
        Me.Controls.Add(Me.BxRibbonButton2)
        Me.Controls.Add(Me.BxRibbonButton1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.BxGroupBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LblRange)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "IncreaseDecreaseDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Increase / Decrease ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.BxGroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblRange As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents RadioPercent As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents RadioValue As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents GroupBox2 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents GroupBox3 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents RadioFloor As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents RadioCeiling As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents RadioExact As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents BxGroupBox1 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents ComboBox1 As Bridalio.Windows.Forms.WordLengthComboBox
    Friend WithEvents BxNumberBox1 As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents BxRibbonButton2 As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents BxRibbonButton1 As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
End Class
End Namespace
