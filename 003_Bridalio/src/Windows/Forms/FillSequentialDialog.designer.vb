Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisible(True)> _
Partial Class FillSequentialDialog
    Inherits BxCustomForm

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
        Me.LblRange = New System.Windows.Forms.Label
        Me.GroupBox2 = New Bridalio.Windows.Forms.BxGroupBox
        Me.BxCheckBox1 = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxNumberBox3 = New Bridalio.Windows.Forms.BxNumberBox
        Me.Label3 = New Bridalio.Windows.Forms.BxLabel
        Me.BxNumberBox2 = New Bridalio.Windows.Forms.BxNumberBox
        Me.Label2 = New Bridalio.Windows.Forms.BxLabel
        Me.BxNumberBox1 = New Bridalio.Windows.Forms.BxNumberBox
        Me.ChkAllowOverflow = New Bridalio.Windows.Forms.BxCheckBox
        Me.Label1 = New Bridalio.Windows.Forms.BxLabel
        Me.BxRibbonButton2 = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
        Me.BxRibbonButton1 = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblRange
        '
        Me.LblRange.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblRange.Location = New System.Drawing.Point(0, 0)
        Me.LblRange.Name = "LblRange"
        Me.LblRange.Size = New System.Drawing.Size(312, 35)
        Me.LblRange.TabIndex = 1
        Me.LblRange.Text = "RANGE"
        Me.LblRange.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GroupBox2.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox2.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Standard
        Me.GroupBox2.Controls.Add(Me.BxCheckBox1)
        Me.GroupBox2.Controls.Add(Me.BxNumberBox3)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.BxNumberBox2)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.BxNumberBox1)
        Me.GroupBox2.Controls.Add(Me.ChkAllowOverflow)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 35)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(312, 225)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sequenz Einstellungen"
        Me.GroupBox2.TextStringID = 475
        Me.GroupBox2.TextWithColon = False
        '
        'BxCheckBox1
        '
        Me.BxCheckBox1.Location = New System.Drawing.Point(9, 160)
        Me.BxCheckBox1.Name = "BxCheckBox1"
        Me.BxCheckBox1.Size = New System.Drawing.Size(293, 23)
        Me.BxCheckBox1.TabIndex = 19
        Me.BxCheckBox1.Text = "Count down"
        Me.BxCheckBox1.TextStringID = 1608
        Me.BxCheckBox1.UseVisualStyleBackColor = True
        '
        'BxNumberBox3
        '
        Me.BxNumberBox3.AbsolutMinimum = CType(0, ULong)
        Me.BxNumberBox3.AllowedBases = CType((Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal), Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.BxNumberBox3.AllowMinus = False
        Me.BxNumberBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxNumberBox3.BackColor = System.Drawing.SystemColors.Window
        Me.BxNumberBox3.CurrentBase = Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal
        Me.BxNumberBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxNumberBox3.Location = New System.Drawing.Point(9, 121)
        Me.BxNumberBox3.LongValue = CType(1, Long)
        Me.BxNumberBox3.Maximum = CType(2147483647, ULong)
        Me.BxNumberBox3.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.BxNumberBox3.MinimumSize = New System.Drawing.Size(100, 20)
        Me.BxNumberBox3.Name = "BxNumberBox3"
        Me.BxNumberBox3.NumberText = "1"
        Me.BxNumberBox3.SelectionLength = 0
        Me.BxNumberBox3.SelectionStart = 0
        Me.BxNumberBox3.Size = New System.Drawing.Size(291, 20)
        Me.BxNumberBox3.TabIndex = 18
        Me.BxNumberBox3.Value = CType(1, ULong)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 105)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.SkipEvents = False
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Schrittweite"
        Me.Label3.TextStringID = 477
        '
        'BxNumberBox2
        '
        Me.BxNumberBox2.AbsolutMinimum = CType(0, ULong)
        Me.BxNumberBox2.AllowedBases = CType(((Bridalio.Windows.Forms.BxAllowedNumberBase.Binary Or Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal) _
                Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal), Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.BxNumberBox2.AllowMinus = False
        Me.BxNumberBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxNumberBox2.BackColor = System.Drawing.SystemColors.Window
        Me.BxNumberBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxNumberBox2.Location = New System.Drawing.Point(9, 78)
        Me.BxNumberBox2.LongValue = CType(255, Long)
        Me.BxNumberBox2.Maximum = CType(255, ULong)
        Me.BxNumberBox2.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.BxNumberBox2.MinimumSize = New System.Drawing.Size(100, 20)
        Me.BxNumberBox2.Name = "BxNumberBox2"
        Me.BxNumberBox2.NumberText = "FF"
        Me.BxNumberBox2.SelectionLength = 0
        Me.BxNumberBox2.SelectionStart = 0
        Me.BxNumberBox2.Size = New System.Drawing.Size(291, 20)
        Me.BxNumberBox2.TabIndex = 17
        Me.BxNumberBox2.Value = CType(255, ULong)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 13)
        Me.Label2.SkipEvents = False
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Bis"
        Me.Label2.TextStringID = 478
        '
        'BxNumberBox1
        '
        Me.BxNumberBox1.AbsolutMinimum = CType(0, ULong)
        Me.BxNumberBox1.AllowedBases = CType(((Bridalio.Windows.Forms.BxAllowedNumberBase.Binary Or Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal) _
                Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal), Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.BxNumberBox1.AllowMinus = False
        Me.BxNumberBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxNumberBox1.BackColor = System.Drawing.SystemColors.Window
        Me.BxNumberBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxNumberBox1.Location = New System.Drawing.Point(9, 35)
        Me.BxNumberBox1.Maximum = CType(255, ULong)
        Me.BxNumberBox1.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.BxNumberBox1.MinimumSize = New System.Drawing.Size(100, 20)
        Me.BxNumberBox1.Name = "BxNumberBox1"
        Me.BxNumberBox1.NumberText = "0"
        Me.BxNumberBox1.SelectionLength = 0
        Me.BxNumberBox1.SelectionStart = 0
        Me.BxNumberBox1.Size = New System.Drawing.Size(291, 20)
        Me.BxNumberBox1.TabIndex = 16
        Me.BxNumberBox1.Value = CType(0, ULong)
        '
        'ChkAllowOverflow
        '
        Me.ChkAllowOverflow.AutoSize = True
        Me.ChkAllowOverflow.Checked = True
        Me.ChkAllowOverflow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkAllowOverflow.Location = New System.Drawing.Point(9, 189)
        Me.ChkAllowOverflow.Name = "ChkAllowOverflow"
        Me.ChkAllowOverflow.Size = New System.Drawing.Size(110, 17)
        Me.ChkAllowOverflow.TabIndex = 11
        Me.ChkAllowOverflow.Text = "Überlauf erlauben"
        Me.ChkAllowOverflow.TextStringID = 436
        Me.ChkAllowOverflow.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 13)
        Me.Label1.SkipEvents = False
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Von"
        Me.Label1.TextStringID = 466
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
        Me.BxRibbonButton2.Location = New System.Drawing.Point(225, 276)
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
        Me.BxRibbonButton2.TabIndex = 21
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
        Me.BxRibbonButton1.Location = New System.Drawing.Point(144, 276)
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
        Me.BxRibbonButton1.TabIndex = 20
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
        'FillSequentialDialog
        '
        Me.AcceptButton = Me.BxRibbonButton1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BxRibbonButton2
        Me.ClientSize = New System.Drawing.Size(312, 311)
        Me.Controls.Add(Me.BxRibbonButton2)
        Me.Controls.Add(Me.BxRibbonButton1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.LblRange)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FillSequentialDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Fill Selection Sequential ..."
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblRange As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents Label1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents Label3 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents Label2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ChkAllowOverflow As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxNumberBox1 As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents BxNumberBox2 As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents BxNumberBox3 As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents BxCheckBox1 As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxRibbonButton2 As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents BxRibbonButton1 As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
End Class
End Namespace
