Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxNumericRange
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
        Me.BxHexDecBox1 = New BxHexDecBox
        Me.BxHexDecBox2 = New BxHexDecBox
        Me.BaseRibbonButton = New RibbonStyle.BxRibbonButton
        Me.SuspendLayout()
        '
        'BxHexDecBox1
        '
        Me.BxHexDecBox1.BackColor = System.Drawing.SystemColors.Window
        Me.BxHexDecBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.BxHexDecBox1.DisplayMode = Bridalio.Shared.BxTypes.BxNumberBase.Decimal
        Me.BxHexDecBox1.Location = New System.Drawing.Point(50, 5)
        Me.BxHexDecBox1.Name = "BxHexDecBox1"
        Me.BxHexDecBox1.NumberRange = BxHexDecBox.NumberRangeEnum.UnsignedIntegerNumber
        Me.BxHexDecBox1.PreferedHexPreOrPostfix = BxHexDecBox.HexPreAndPostfixesEnum.None
        Me.BxHexDecBox1.Size = New System.Drawing.Size(100, 13)
        Me.BxHexDecBox1.TabIndex = 0
        Me.BxHexDecBox1.Text = "0"
        '
        'BxHexDecBox2
        '
        Me.BxHexDecBox2.BackColor = System.Drawing.SystemColors.Window
        Me.BxHexDecBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.BxHexDecBox2.DisplayMode = Bridalio.Shared.BxTypes.BxNumberBase.Decimal
        Me.BxHexDecBox2.Location = New System.Drawing.Point(191, 5)
        Me.BxHexDecBox2.Name = "BxHexDecBox2"
        Me.BxHexDecBox2.NumberRange = BxHexDecBox.NumberRangeEnum.UnsignedIntegerNumber
        Me.BxHexDecBox2.PreferedHexPreOrPostfix = BxHexDecBox.HexPreAndPostfixesEnum.None
        Me.BxHexDecBox2.Size = New System.Drawing.Size(100, 13)
        Me.BxHexDecBox2.TabIndex = 1
        Me.BxHexDecBox2.Text = "0"
        '
        'BaseRibbonButton
        '
        Me.BaseRibbonButton.Arrow = RibbonStyle.BxRibbonButton.e_arrow.None
        Me.BaseRibbonButton.BackColor = System.Drawing.Color.Transparent
        Me.BaseRibbonButton.ColorBase = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BaseRibbonButton.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.BaseRibbonButton.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.BaseRibbonButton.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.BaseRibbonButton.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BaseRibbonButton.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BaseRibbonButton.DisableFadeOut = False
        Me.BaseRibbonButton.FadingSpeed = 35
        Me.BaseRibbonButton.FlatAppearance.BorderSize = 0
        Me.BaseRibbonButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BaseRibbonButton.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BaseRibbonButton.TextColor = System.Drawing.SystemColors.ControlText
        Me.BaseRibbonButton.GroupPos = RibbonStyle.BxRibbonButton.e_groupPos.None
        Me.BaseRibbonButton.ImageLocation = RibbonStyle.BxRibbonButton.e_imagelocation.Top
        Me.BaseRibbonButton.ImageOffset = 0
        Me.BaseRibbonButton.ImageResizeToFit = False
        Me.BaseRibbonButton.IsPressed = False
        Me.BaseRibbonButton.KeepPress = False
        Me.BaseRibbonButton.Location = New System.Drawing.Point(3, 0)
        Me.BaseRibbonButton.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.BaseRibbonButton.MenuPos = New System.Drawing.Point(0, 0)
        Me.BaseRibbonButton.Name = "BaseRibbonButton"
        Me.BaseRibbonButton.OffsetImageAndText = 0
        Me.BaseRibbonButton.Radius = 6
        Me.BaseRibbonButton.ShowBase = RibbonStyle.BxRibbonButton.e_showbase.Yes
        Me.BaseRibbonButton.Size = New System.Drawing.Size(41, 23)
        Me.BaseRibbonButton.SplitButton = RibbonStyle.BxRibbonButton.e_splitbutton.No
        Me.BaseRibbonButton.SplitDistance = 0
        Me.BaseRibbonButton.TabIndex = 2
        Me.BaseRibbonButton.Text = "Hex"
        Me.BaseRibbonButton.TextStringID = -1
        Me.BaseRibbonButton.TextWithColon = False
        Me.BaseRibbonButton.Title = ""
        Me.BaseRibbonButton.UseVisualStyleBackColor = True
        '
        'BxNumericRange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BaseRibbonButton)
        Me.Controls.Add(Me.BxHexDecBox2)
        Me.Controls.Add(Me.BxHexDecBox1)
        Me.Name = "BxNumericRange"
        Me.Size = New System.Drawing.Size(294, 24)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BxHexDecBox1 As BxHexDecBox
    Friend WithEvents BxHexDecBox2 As BxHexDecBox
    Friend WithEvents BaseRibbonButton As RibbonStyle.BxRibbonButton
End Class
End Namespace
