Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CopySelectionDialog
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
        Me.Groupbox1 = New Bridalio.Windows.Forms.BxGroupBox
        Me.RadioInsert = New Bridalio.Windows.Forms.BxRadioButton
        Me.RadioOverride = New Bridalio.Windows.Forms.BxRadioButton
        Me.GroupBox2 = New Bridalio.Windows.Forms.BxGroupBox
        Me.BxNumberBox1 = New Bridalio.Windows.Forms.BxNumberBox
        Me.BxRibbonButton1 = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
        Me.BxRibbonButton2 = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
        Me.Groupbox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblRange
        '
        Me.LblRange.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblRange.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRange.Location = New System.Drawing.Point(0, 0)
        Me.LblRange.Name = "LblRange"
        Me.LblRange.Size = New System.Drawing.Size(312, 35)
        Me.LblRange.TabIndex = 1
        Me.LblRange.Text = "RANGE"
        Me.LblRange.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Groupbox1
        '
        Me.Groupbox1.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Groupbox1.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Groupbox1.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Standard
        Me.Groupbox1.Controls.Add(Me.RadioInsert)
        Me.Groupbox1.Controls.Add(Me.RadioOverride)
        Me.Groupbox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Groupbox1.Location = New System.Drawing.Point(0, 35)
        Me.Groupbox1.Name = "Groupbox1"
        Me.Groupbox1.Size = New System.Drawing.Size(312, 55)
        Me.Groupbox1.TabIndex = 2
        Me.Groupbox1.TabStop = False
        Me.Groupbox1.Text = "Methode"
        Me.Groupbox1.TextStringID = 461
        Me.Groupbox1.TextWithColon = False
        '
        'RadioInsert
        '
        Me.RadioInsert.AutoSize = True
        Me.RadioInsert.Location = New System.Drawing.Point(144, 23)
        Me.RadioInsert.Name = "RadioInsert"
        Me.RadioInsert.Size = New System.Drawing.Size(67, 17)
        Me.RadioInsert.TabIndex = 2
        Me.RadioInsert.Text = "Einfügen"
        Me.RadioInsert.TextStringID = 468
        Me.RadioInsert.TextWithColon = False
        Me.RadioInsert.UseVisualStyleBackColor = True
        '
        'RadioOverride
        '
        Me.RadioOverride.AutoSize = True
        Me.RadioOverride.Checked = True
        Me.RadioOverride.Location = New System.Drawing.Point(12, 23)
        Me.RadioOverride.Name = "RadioOverride"
        Me.RadioOverride.Size = New System.Drawing.Size(94, 17)
        Me.RadioOverride.TabIndex = 1
        Me.RadioOverride.TabStop = True
        Me.RadioOverride.Text = "Überschreiben"
        Me.RadioOverride.TextStringID = 471
        Me.RadioOverride.TextWithColon = False
        Me.RadioOverride.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GroupBox2.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox2.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Standard
        Me.GroupBox2.Controls.Add(Me.BxNumberBox1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 90)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(312, 55)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Adresse"
        Me.GroupBox2.TextStringID = 948
        Me.GroupBox2.TextWithColon = False
        '
        'BxNumberBox1
        '
        Me.BxNumberBox1.AbsolutMinimum = CType(0, ULong)
        Me.BxNumberBox1.AllowMinus = False
        Me.BxNumberBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxNumberBox1.BackColor = System.Drawing.SystemColors.Window
        Me.BxNumberBox1.IntegerValue = 0
        Me.BxNumberBox1.Location = New System.Drawing.Point(12, 19)
        Me.BxNumberBox1.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.BxNumberBox1.Minimum = CType(0, Long)
        Me.BxNumberBox1.MinimumIsNegative = False
        Me.BxNumberBox1.MinimumSize = New System.Drawing.Size(100, 20)
        Me.BxNumberBox1.Name = "BxNumberBox1"
        Me.BxNumberBox1.NumberText = "0"
        Me.BxNumberBox1.SelectionLength = 0
        Me.BxNumberBox1.SelectionStart = 0
        Me.BxNumberBox1.Size = New System.Drawing.Size(288, 20)
        Me.BxNumberBox1.TabIndex = 0
        Me.BxNumberBox1.Value = CType(0, ULong)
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
        Me.BxRibbonButton1.Location = New System.Drawing.Point(144, 159)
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
        Me.BxRibbonButton1.TabIndex = 4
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
        Me.BxRibbonButton2.Location = New System.Drawing.Point(225, 159)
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
        Me.BxRibbonButton2.TabIndex = 5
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
        'CopySelectionDialog
        '
        Me.AcceptButton = Me.BxRibbonButton1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BxRibbonButton2
        Me.ClientSize = New System.Drawing.Size(312, 194)
        Me.Controls.Add(Me.BxRibbonButton2)
        Me.Controls.Add(Me.BxRibbonButton1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Groupbox1)
        Me.Controls.Add(Me.LblRange)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CopySelectionDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Copy Selection ..."
        Me.Groupbox1.ResumeLayout(False)
        Me.Groupbox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblRange As System.Windows.Forms.Label
    Friend WithEvents Groupbox1 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents RadioInsert As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents RadioOverride As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents GroupBox2 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents BxNumberBox1 As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents BxRibbonButton1 As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents BxRibbonButton2 As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
End Class
End Namespace
