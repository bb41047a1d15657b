Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxTestGui
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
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

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Me.lblResult = New System.Windows.Forms.Label
    Me.cboMeasurementSpeed = New System.Windows.Forms.ComboBox
    Me.lblMeasurementSpeed = New System.Windows.Forms.Label
    Me.btnSendTest = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
    Me.MeasurementTimer = New System.Windows.Forms.Timer(Me.components)
    Me.Label2 = New System.Windows.Forms.Label
    Me.numMeasurementChannel = New System.Windows.Forms.NumericUpDown
    Me.lblDatenString = New System.Windows.Forms.Label
    CType(Me.numMeasurementChannel, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'lblResult
    '
    Me.lblResult.AutoSize = True
    Me.lblResult.Location = New System.Drawing.Point(6, 172)
    Me.lblResult.Name = "lblResult"
    Me.lblResult.Size = New System.Drawing.Size(39, 13)
    Me.lblResult.TabIndex = 137
    Me.lblResult.Text = "Label1"
    '
    'cboMeasurementSpeed
    '
    Me.cboMeasurementSpeed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cboMeasurementSpeed.FormattingEnabled = True
    Me.cboMeasurementSpeed.Location = New System.Drawing.Point(9, 26)
    Me.cboMeasurementSpeed.Name = "cboMeasurementSpeed"
    Me.cboMeasurementSpeed.Size = New System.Drawing.Size(452, 21)
    Me.cboMeasurementSpeed.TabIndex = 138
    '
    'lblMeasurementSpeed
    '
    Me.lblMeasurementSpeed.AutoSize = True
    Me.lblMeasurementSpeed.Location = New System.Drawing.Point(6, 10)
    Me.lblMeasurementSpeed.Name = "lblMeasurementSpeed"
    Me.lblMeasurementSpeed.Size = New System.Drawing.Size(185, 13)
    Me.lblMeasurementSpeed.TabIndex = 139
    Me.lblMeasurementSpeed.Text = "Messgeschwindigkeit [SPS (SPI Clk)]:"
    '
    'btnSendTest
    '
    Me.btnSendTest.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
    Me.btnSendTest.BackColor = System.Drawing.Color.Transparent
    Me.btnSendTest.ColorBase = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.btnSendTest.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(76, Byte), Integer))
    Me.btnSendTest.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
    Me.btnSendTest.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
    Me.btnSendTest.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.btnSendTest.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.btnSendTest.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.btnSendTest.DisableFadeOut = False
    Me.btnSendTest.FadingSpeed = 50
    Me.btnSendTest.FlatAppearance.BorderSize = 0
    Me.btnSendTest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnSendTest.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnSendTest.ForeColor = System.Drawing.SystemColors.ControlText
    Me.btnSendTest.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.None
    Me.btnSendTest.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Top
    Me.btnSendTest.ImageOffset = 0
    Me.btnSendTest.ImageResizeToFit = False
    Me.btnSendTest.IsPressed = False
    Me.btnSendTest.KeepPress = False
    Me.btnSendTest.Location = New System.Drawing.Point(6, 99)
    Me.btnSendTest.MaxImageSize = New System.Drawing.Point(0, 0)
    Me.btnSendTest.MenuPos = New System.Drawing.Point(0, 0)
    Me.btnSendTest.Name = "btnSendTest"
    Me.btnSendTest.OffsetImageAndText = 0
    Me.btnSendTest.Radius = 2
    Me.btnSendTest.ReservedWidthForButton = 0
    Me.btnSendTest.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.Yes
    Me.btnSendTest.Size = New System.Drawing.Size(132, 20)
    Me.btnSendTest.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.No
    Me.btnSendTest.SplitDistance = 0
    Me.btnSendTest.TabIndex = 136
    Me.btnSendTest.Text = "Starte Messungen"
    Me.btnSendTest.TextColor = System.Drawing.SystemColors.ControlText
    Me.btnSendTest.TextFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnSendTest.TextStringID = -1
    Me.btnSendTest.TextWithColon = False
    Me.btnSendTest.Title = ""
    Me.btnSendTest.TitleColor = System.Drawing.SystemColors.ControlText
    Me.btnSendTest.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
    Me.btnSendTest.UseVisualStyleBackColor = True
    '
    'MeasurementTimer
    '
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(6, 50)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(85, 13)
    Me.Label2.TabIndex = 144
    Me.Label2.Text = "Messkanal [Pin]:"
    '
    'numMeasurementChannel
    '
    Me.numMeasurementChannel.Location = New System.Drawing.Point(9, 66)
    Me.numMeasurementChannel.Maximum = New Decimal(New Integer() {48, 0, 0, 0})
    Me.numMeasurementChannel.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.numMeasurementChannel.Name = "numMeasurementChannel"
    Me.numMeasurementChannel.Size = New System.Drawing.Size(120, 20)
    Me.numMeasurementChannel.TabIndex = 145
    Me.numMeasurementChannel.Value = New Decimal(New Integer() {1, 0, 0, 0})
    '
    'lblDatenString
    '
    Me.lblDatenString.AutoSize = True
    Me.lblDatenString.Location = New System.Drawing.Point(6, 122)
    Me.lblDatenString.Name = "lblDatenString"
    Me.lblDatenString.Size = New System.Drawing.Size(39, 13)
    Me.lblDatenString.TabIndex = 146
    Me.lblDatenString.Text = "Label1"
    '
    'BxTestGui
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.lblDatenString)
    Me.Controls.Add(Me.numMeasurementChannel)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.lblMeasurementSpeed)
    Me.Controls.Add(Me.cboMeasurementSpeed)
    Me.Controls.Add(Me.lblResult)
    Me.Controls.Add(Me.btnSendTest)
    Me.Name = "BxTestGui"
    Me.Size = New System.Drawing.Size(464, 594)
    CType(Me.numMeasurementChannel, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents lblResult As System.Windows.Forms.Label
  Friend WithEvents cboMeasurementSpeed As System.Windows.Forms.ComboBox
  Friend WithEvents lblMeasurementSpeed As System.Windows.Forms.Label
  Friend WithEvents btnSendTest As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
  Friend WithEvents MeasurementTimer As System.Windows.Forms.Timer
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents numMeasurementChannel As System.Windows.Forms.NumericUpDown
  Friend WithEvents lblDatenString As System.Windows.Forms.Label

End Class
End Namespace
