Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SwapSelectionContentDialog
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
        Me.LblRange = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxRibbonButton2 = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.BxRibbonButton1 = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblRange
        '
        Me.LblRange.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblRange.Location = New System.Drawing.Point(0, 0)
        Me.LblRange.Name = "LblRange"
        Me.LblRange.Size = New System.Drawing.Size(312, 55)
        Me.LblRange.TabIndex = 1
        Me.LblRange.Text = "RANGE"
        Me.LblRange.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Image = My.Resources.Resources.SwapWords3
        Me.PictureBox1.Location = New System.Drawing.Point(0, 68)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(312, 83)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'BxLabel1
        '
        Me.BxLabel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.BxLabel1.Location = New System.Drawing.Point(0, 55)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(312, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 3
        Me.BxLabel1.Text = "Beispiel"
        Me.BxLabel1.TextStringID = 1211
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
        Me.BxRibbonButton2.Location = New System.Drawing.Point(225, 167)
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
        Me.BxRibbonButton2.TabIndex = 7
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
        Me.BxRibbonButton1.Location = New System.Drawing.Point(144, 167)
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
        Me.BxRibbonButton1.TabIndex = 6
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
        'SwapSelectionContentDialog
        '
        Me.AcceptButton = Me.BxRibbonButton1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BxRibbonButton2
        Me.ClientSize = New System.Drawing.Size(312, 202)
        Me.Controls.Add(Me.BxRibbonButton2)
        Me.Controls.Add(Me.BxRibbonButton1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.BxLabel1)
        Me.Controls.Add(Me.LblRange)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SwapSelectionContentDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Swap Data ..."
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblRange As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxRibbonButton2 As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents BxRibbonButton1 As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton

End Class
End Namespace
