Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BXT1HardwareTest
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnMeasureADC = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.numAMPPin = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numDacValue = New System.Windows.Forms.NumericUpDown()
        Me.btnDacSend = New System.Windows.Forms.Button()
        Me.cboDacChannel = New System.Windows.Forms.ComboBox()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.btnBootloader = New System.Windows.Forms.Button()
        Me.btnFunctionTest = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numAMPPin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDacValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnMeasureADC)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.numAMPPin)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.numDacValue)
        Me.GroupBox1.Controls.Add(Me.btnDacSend)
        Me.GroupBox1.Controls.Add(Me.cboDacChannel)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(323, 96)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "DAC, ADC, AMP"
        '
        'btnMeasureADC
        '
        Me.btnMeasureADC.Location = New System.Drawing.Point(6, 66)
        Me.btnMeasureADC.Name = "btnMeasureADC"
        Me.btnMeasureADC.Size = New System.Drawing.Size(113, 21)
        Me.btnMeasureADC.TabIndex = 10
        Me.btnMeasureADC.Text = "Messen"
        Me.btnMeasureADC.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(184, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "AMP-Pin"
        '
        'numAMPPin
        '
        Me.numAMPPin.Location = New System.Drawing.Point(184, 39)
        Me.numAMPPin.Maximum = New Decimal(New Integer() {48, 0, 0, 0})
        Me.numAMPPin.Name = "numAMPPin"
        Me.numAMPPin.Size = New System.Drawing.Size(48, 20)
        Me.numAMPPin.TabIndex = 8
        Me.numAMPPin.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(123, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "mV/mA"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "DAC-Kanal"
        '
        'numDacValue
        '
        Me.numDacValue.Location = New System.Drawing.Point(126, 39)
        Me.numDacValue.Maximum = New Decimal(New Integer() {30000, 0, 0, 0})
        Me.numDacValue.Name = "numDacValue"
        Me.numDacValue.Size = New System.Drawing.Size(52, 20)
        Me.numDacValue.TabIndex = 5
        Me.numDacValue.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'btnDacSend
        '
        Me.btnDacSend.Location = New System.Drawing.Point(238, 38)
        Me.btnDacSend.Name = "btnDacSend"
        Me.btnDacSend.Size = New System.Drawing.Size(79, 21)
        Me.btnDacSend.TabIndex = 4
        Me.btnDacSend.Text = "Senden"
        Me.btnDacSend.UseVisualStyleBackColor = True
        '
        'cboDacChannel
        '
        Me.cboDacChannel.FormattingEnabled = True
        Me.cboDacChannel.Items.AddRange(New Object() {"VCC", "VCCIO", "V1", "V2", "NotUsed", "VPPref", "VHHref", "NotUsed"})
        Me.cboDacChannel.Location = New System.Drawing.Point(6, 39)
        Me.cboDacChannel.Name = "cboDacChannel"
        Me.cboDacChannel.Size = New System.Drawing.Size(114, 21)
        Me.cboDacChannel.TabIndex = 3
        '
        'txtLog
        '
        Me.txtLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtLog.Location = New System.Drawing.Point(332, 3)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(280, 671)
        Me.txtLog.TabIndex = 13
        '
        'btnBootloader
        '
        Me.btnBootloader.Location = New System.Drawing.Point(9, 105)
        Me.btnBootloader.Name = "btnBootloader"
        Me.btnBootloader.Size = New System.Drawing.Size(113, 21)
        Me.btnBootloader.TabIndex = 14
        Me.btnBootloader.Text = "Bootloader starten"
        Me.btnBootloader.UseVisualStyleBackColor = True
        '
        'btnFunctionTest
        '
        Me.btnFunctionTest.Location = New System.Drawing.Point(9, 132)
        Me.btnFunctionTest.Name = "btnFunctionTest"
        Me.btnFunctionTest.Size = New System.Drawing.Size(113, 21)
        Me.btnFunctionTest.TabIndex = 15
        Me.btnFunctionTest.Text = "Test"
        Me.btnFunctionTest.UseVisualStyleBackColor = True
        '
        'BXT1HardwareTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnFunctionTest)
        Me.Controls.Add(Me.btnBootloader)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "BXT1HardwareTest"
        Me.Size = New System.Drawing.Size(615, 677)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numAMPPin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDacValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numDacValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnDacSend As System.Windows.Forms.Button
    Friend WithEvents cboDacChannel As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents numAMPPin As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents btnMeasureADC As System.Windows.Forms.Button
    Friend WithEvents btnBootloader As System.Windows.Forms.Button
    Friend WithEvents btnFunctionTest As System.Windows.Forms.Button

End Class
End Namespace
