Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxISPControl
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.grpBuffer = New Bridalio.Windows.Forms.BxGroupBox
        Me.chkIspPowerTargetSystemByProgrammerRemainsAfterAccess = New Bridalio.Windows.Forms.BxCheckBox
        Me.chkIspAdditionallyWaitAfterResetOn = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxLabel13 = New Bridalio.Windows.Forms.BxLabel
        Me.numIspAdditionallyWaitAfterResetOn_ms = New System.Windows.Forms.NumericUpDown
        Me.BxLabel10 = New Bridalio.Windows.Forms.BxLabel
        Me.BxLabel11 = New Bridalio.Windows.Forms.BxLabel
        Me.numIspCheckPowerVoltage_mV = New System.Windows.Forms.NumericUpDown
        Me.chkIspCheckPowerBeforeAccess = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxLabel6 = New Bridalio.Windows.Forms.BxLabel
        Me.BxLabel7 = New Bridalio.Windows.Forms.BxLabel
        Me.numIspBeforePowerDownWaitTime_ms = New System.Windows.Forms.NumericUpDown
        Me.BxLabel4 = New Bridalio.Windows.Forms.BxLabel
        Me.BxLabel5 = New Bridalio.Windows.Forms.BxLabel
        Me.numIspPowerDownWaitTime_ms = New System.Windows.Forms.NumericUpDown
        Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel
        Me.BxLabel3 = New Bridalio.Windows.Forms.BxLabel
        Me.numIspPowerUpWaitTime_ms = New System.Windows.Forms.NumericUpDown
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
        Me.chkIspPowerTargetSystemByProgrammer = New Bridalio.Windows.Forms.BxCheckBox
        Me.lblPowerSupplyVoltage = New Bridalio.Windows.Forms.BxLabel
        Me.numIspPowerVoltage_mV = New System.Windows.Forms.NumericUpDown
        Me.grpBuffer.SuspendLayout()
        CType(Me.numIspAdditionallyWaitAfterResetOn_ms, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIspCheckPowerVoltage_mV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIspBeforePowerDownWaitTime_ms, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIspPowerDownWaitTime_ms, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIspPowerUpWaitTime_ms, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIspPowerVoltage_mV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpBuffer
        '
        Me.grpBuffer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grpBuffer.BackColor = System.Drawing.Color.Transparent
        Me.grpBuffer.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.grpBuffer.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.grpBuffer.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Standard
        Me.grpBuffer.Controls.Add(Me.chkIspPowerTargetSystemByProgrammerRemainsAfterAccess)
        Me.grpBuffer.Controls.Add(Me.chkIspAdditionallyWaitAfterResetOn)
        Me.grpBuffer.Controls.Add(Me.BxLabel13)
        Me.grpBuffer.Controls.Add(Me.numIspAdditionallyWaitAfterResetOn_ms)
        Me.grpBuffer.Controls.Add(Me.BxLabel10)
        Me.grpBuffer.Controls.Add(Me.BxLabel11)
        Me.grpBuffer.Controls.Add(Me.numIspCheckPowerVoltage_mV)
        Me.grpBuffer.Controls.Add(Me.chkIspCheckPowerBeforeAccess)
        Me.grpBuffer.Controls.Add(Me.BxLabel6)
        Me.grpBuffer.Controls.Add(Me.BxLabel7)
        Me.grpBuffer.Controls.Add(Me.numIspBeforePowerDownWaitTime_ms)
        Me.grpBuffer.Controls.Add(Me.BxLabel4)
        Me.grpBuffer.Controls.Add(Me.BxLabel5)
        Me.grpBuffer.Controls.Add(Me.numIspPowerDownWaitTime_ms)
        Me.grpBuffer.Controls.Add(Me.BxLabel2)
        Me.grpBuffer.Controls.Add(Me.BxLabel3)
        Me.grpBuffer.Controls.Add(Me.numIspPowerUpWaitTime_ms)
        Me.grpBuffer.Controls.Add(Me.BxLabel1)
        Me.grpBuffer.Controls.Add(Me.chkIspPowerTargetSystemByProgrammer)
        Me.grpBuffer.Controls.Add(Me.lblPowerSupplyVoltage)
        Me.grpBuffer.Controls.Add(Me.numIspPowerVoltage_mV)
        Me.grpBuffer.Location = New System.Drawing.Point(3, 3)
        Me.grpBuffer.Name = "grpBuffer"
        Me.grpBuffer.Size = New System.Drawing.Size(554, 323)
        Me.grpBuffer.TabIndex = 17
        Me.grpBuffer.TabStop = False
        Me.grpBuffer.Tag = ""
        Me.grpBuffer.Text = "ISP Optionen"
        Me.grpBuffer.TextStringID = 1858
        Me.grpBuffer.TextWithColon = False
        '
        'chkIspPowerTargetSystemByProgrammerRemainsAfterAccess
        '
        Me.chkIspPowerTargetSystemByProgrammerRemainsAfterAccess.AutoSize = True
        Me.chkIspPowerTargetSystemByProgrammerRemainsAfterAccess.Location = New System.Drawing.Point(9, 146)
        Me.chkIspPowerTargetSystemByProgrammerRemainsAfterAccess.Name = "chkIspPowerTargetSystemByProgrammerRemainsAfterAccess"
        Me.chkIspPowerTargetSystemByProgrammerRemainsAfterAccess.Size = New System.Drawing.Size(307, 17)
        Me.chkIspPowerTargetSystemByProgrammerRemainsAfterAccess.TabIndex = 61
        Me.chkIspPowerTargetSystemByProgrammerRemainsAfterAccess.Text = "Spannungsversorgung nach dem Zugriff wieder einschalten"
        Me.chkIspPowerTargetSystemByProgrammerRemainsAfterAccess.TextStringID = 1865
        Me.chkIspPowerTargetSystemByProgrammerRemainsAfterAccess.UseVisualStyleBackColor = True
        '
        'chkIspAdditionallyWaitAfterResetOn
        '
        Me.chkIspAdditionallyWaitAfterResetOn.AutoSize = True
        Me.chkIspAdditionallyWaitAfterResetOn.Location = New System.Drawing.Point(9, 218)
        Me.chkIspAdditionallyWaitAfterResetOn.Name = "chkIspAdditionallyWaitAfterResetOn"
        Me.chkIspAdditionallyWaitAfterResetOn.Size = New System.Drawing.Size(209, 17)
        Me.chkIspAdditionallyWaitAfterResetOn.TabIndex = 60
        Me.chkIspAdditionallyWaitAfterResetOn.Text = "Zusätzliche Wartezeit nach dem Reset"
        Me.chkIspAdditionallyWaitAfterResetOn.TextStringID = 1867
        Me.chkIspAdditionallyWaitAfterResetOn.UseVisualStyleBackColor = True
        '
        'BxLabel13
        '
        Me.BxLabel13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel13.AutoSize = True
        Me.BxLabel13.Location = New System.Drawing.Point(350, 238)
        Me.BxLabel13.Name = "BxLabel13"
        Me.BxLabel13.Size = New System.Drawing.Size(20, 13)
        Me.BxLabel13.SkipEvents = False
        Me.BxLabel13.TabIndex = 59
        Me.BxLabel13.Tag = ""
        Me.BxLabel13.Text = "ms"
        '
        'numIspAdditionallyWaitAfterResetOn_ms
        '
        Me.numIspAdditionallyWaitAfterResetOn_ms.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numIspAdditionallyWaitAfterResetOn_ms.Location = New System.Drawing.Point(271, 236)
        Me.numIspAdditionallyWaitAfterResetOn_ms.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.numIspAdditionallyWaitAfterResetOn_ms.Name = "numIspAdditionallyWaitAfterResetOn_ms"
        Me.numIspAdditionallyWaitAfterResetOn_ms.Size = New System.Drawing.Size(73, 20)
        Me.numIspAdditionallyWaitAfterResetOn_ms.TabIndex = 57
        Me.numIspAdditionallyWaitAfterResetOn_ms.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'BxLabel10
        '
        Me.BxLabel10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel10.AutoSize = True
        Me.BxLabel10.Location = New System.Drawing.Point(350, 194)
        Me.BxLabel10.Name = "BxLabel10"
        Me.BxLabel10.Size = New System.Drawing.Size(22, 13)
        Me.BxLabel10.SkipEvents = False
        Me.BxLabel10.TabIndex = 56
        Me.BxLabel10.Tag = ""
        Me.BxLabel10.Text = "mV"
        '
        'BxLabel11
        '
        Me.BxLabel11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel11.AutoSize = True
        Me.BxLabel11.Location = New System.Drawing.Point(30, 194)
        Me.BxLabel11.Name = "BxLabel11"
        Me.BxLabel11.Size = New System.Drawing.Size(80, 13)
        Me.BxLabel11.SkipEvents = False
        Me.BxLabel11.TabIndex = 55
        Me.BxLabel11.Tag = ""
        Me.BxLabel11.Text = "Spannung VCC"
        Me.BxLabel11.TextStringID = 1860
        '
        'numIspCheckPowerVoltage_mV
        '
        Me.numIspCheckPowerVoltage_mV.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numIspCheckPowerVoltage_mV.Location = New System.Drawing.Point(271, 192)
        Me.numIspCheckPowerVoltage_mV.Maximum = New Decimal(New Integer() {6000, 0, 0, 0})
        Me.numIspCheckPowerVoltage_mV.Minimum = New Decimal(New Integer() {900, 0, 0, 0})
        Me.numIspCheckPowerVoltage_mV.Name = "numIspCheckPowerVoltage_mV"
        Me.numIspCheckPowerVoltage_mV.Size = New System.Drawing.Size(73, 20)
        Me.numIspCheckPowerVoltage_mV.TabIndex = 54
        Me.numIspCheckPowerVoltage_mV.Value = New Decimal(New Integer() {3300, 0, 0, 0})
        '
        'chkIspCheckPowerBeforeAccess
        '
        Me.chkIspCheckPowerBeforeAccess.AutoSize = True
        Me.chkIspCheckPowerBeforeAccess.Location = New System.Drawing.Point(9, 169)
        Me.chkIspCheckPowerBeforeAccess.Name = "chkIspCheckPowerBeforeAccess"
        Me.chkIspCheckPowerBeforeAccess.Size = New System.Drawing.Size(265, 17)
        Me.chkIspCheckPowerBeforeAccess.TabIndex = 53
        Me.chkIspCheckPowerBeforeAccess.Text = "Prüfe Spannungsversorgung (VCC) vor dem Zugriff"
        Me.chkIspCheckPowerBeforeAccess.TextStringID = 1866
        Me.chkIspCheckPowerBeforeAccess.UseVisualStyleBackColor = True
        '
        'BxLabel6
        '
        Me.BxLabel6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel6.AutoSize = True
        Me.BxLabel6.Location = New System.Drawing.Point(350, 96)
        Me.BxLabel6.Name = "BxLabel6"
        Me.BxLabel6.Size = New System.Drawing.Size(20, 13)
        Me.BxLabel6.SkipEvents = False
        Me.BxLabel6.TabIndex = 52
        Me.BxLabel6.Tag = ""
        Me.BxLabel6.Text = "ms"
        '
        'BxLabel7
        '
        Me.BxLabel7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel7.AutoSize = True
        Me.BxLabel7.Location = New System.Drawing.Point(30, 96)
        Me.BxLabel7.Name = "BxLabel7"
        Me.BxLabel7.Size = New System.Drawing.Size(149, 13)
        Me.BxLabel7.SkipEvents = False
        Me.BxLabel7.TabIndex = 51
        Me.BxLabel7.Tag = ""
        Me.BxLabel7.Text = "Wartezeit vor dem Abschalten"
        Me.BxLabel7.TextStringID = 1938
        '
        'numIspBeforePowerDownWaitTime_ms
        '
        Me.numIspBeforePowerDownWaitTime_ms.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numIspBeforePowerDownWaitTime_ms.Location = New System.Drawing.Point(271, 94)
        Me.numIspBeforePowerDownWaitTime_ms.Maximum = New Decimal(New Integer() {5000000, 0, 0, 0})
        Me.numIspBeforePowerDownWaitTime_ms.Name = "numIspBeforePowerDownWaitTime_ms"
        Me.numIspBeforePowerDownWaitTime_ms.Size = New System.Drawing.Size(73, 20)
        Me.numIspBeforePowerDownWaitTime_ms.TabIndex = 50
        Me.numIspBeforePowerDownWaitTime_ms.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'BxLabel4
        '
        Me.BxLabel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel4.AutoSize = True
        Me.BxLabel4.Location = New System.Drawing.Point(350, 122)
        Me.BxLabel4.Name = "BxLabel4"
        Me.BxLabel4.Size = New System.Drawing.Size(20, 13)
        Me.BxLabel4.SkipEvents = False
        Me.BxLabel4.TabIndex = 46
        Me.BxLabel4.Tag = ""
        Me.BxLabel4.Text = "ms"
        '
        'BxLabel5
        '
        Me.BxLabel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel5.AutoSize = True
        Me.BxLabel5.Location = New System.Drawing.Point(30, 122)
        Me.BxLabel5.Name = "BxLabel5"
        Me.BxLabel5.Size = New System.Drawing.Size(158, 13)
        Me.BxLabel5.SkipEvents = False
        Me.BxLabel5.TabIndex = 45
        Me.BxLabel5.Tag = ""
        Me.BxLabel5.Text = "Wartezeit nach dem Abschalten"
        Me.BxLabel5.TextStringID = 1864
        '
        'numIspPowerDownWaitTime_ms
        '
        Me.numIspPowerDownWaitTime_ms.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numIspPowerDownWaitTime_ms.Location = New System.Drawing.Point(271, 120)
        Me.numIspPowerDownWaitTime_ms.Maximum = New Decimal(New Integer() {5000000, 0, 0, 0})
        Me.numIspPowerDownWaitTime_ms.Name = "numIspPowerDownWaitTime_ms"
        Me.numIspPowerDownWaitTime_ms.Size = New System.Drawing.Size(73, 20)
        Me.numIspPowerDownWaitTime_ms.TabIndex = 44
        Me.numIspPowerDownWaitTime_ms.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'BxLabel2
        '
        Me.BxLabel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel2.AutoSize = True
        Me.BxLabel2.Location = New System.Drawing.Point(350, 70)
        Me.BxLabel2.Name = "BxLabel2"
        Me.BxLabel2.Size = New System.Drawing.Size(20, 13)
        Me.BxLabel2.SkipEvents = False
        Me.BxLabel2.TabIndex = 43
        Me.BxLabel2.Tag = ""
        Me.BxLabel2.Text = "ms"
        '
        'BxLabel3
        '
        Me.BxLabel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel3.AutoSize = True
        Me.BxLabel3.Location = New System.Drawing.Point(30, 70)
        Me.BxLabel3.Name = "BxLabel3"
        Me.BxLabel3.Size = New System.Drawing.Size(160, 13)
        Me.BxLabel3.SkipEvents = False
        Me.BxLabel3.TabIndex = 42
        Me.BxLabel3.Tag = ""
        Me.BxLabel3.Text = "Wartezeit nach dem Einschalten"
        Me.BxLabel3.TextStringID = 1862
        '
        'numIspPowerUpWaitTime_ms
        '
        Me.numIspPowerUpWaitTime_ms.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numIspPowerUpWaitTime_ms.Location = New System.Drawing.Point(271, 68)
        Me.numIspPowerUpWaitTime_ms.Maximum = New Decimal(New Integer() {5000000, 0, 0, 0})
        Me.numIspPowerUpWaitTime_ms.Name = "numIspPowerUpWaitTime_ms"
        Me.numIspPowerUpWaitTime_ms.Size = New System.Drawing.Size(73, 20)
        Me.numIspPowerUpWaitTime_ms.TabIndex = 41
        Me.numIspPowerUpWaitTime_ms.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'BxLabel1
        '
        Me.BxLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Location = New System.Drawing.Point(350, 44)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(22, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 40
        Me.BxLabel1.Tag = ""
        Me.BxLabel1.Text = "mV"
        '
        'chkIspPowerTargetSystemByProgrammer
        '
        Me.chkIspPowerTargetSystemByProgrammer.AutoSize = True
        Me.chkIspPowerTargetSystemByProgrammer.Location = New System.Drawing.Point(9, 19)
        Me.chkIspPowerTargetSystemByProgrammer.Name = "chkIspPowerTargetSystemByProgrammer"
        Me.chkIspPowerTargetSystemByProgrammer.Size = New System.Drawing.Size(298, 17)
        Me.chkIspPowerTargetSystemByProgrammer.TabIndex = 39
        Me.chkIspPowerTargetSystemByProgrammer.Text = "Spannungsversorgung (VCC) durch das Programmiergerät"
        Me.chkIspPowerTargetSystemByProgrammer.TextStringID = 1859
        Me.chkIspPowerTargetSystemByProgrammer.UseVisualStyleBackColor = True
        '
        'lblPowerSupplyVoltage
        '
        Me.lblPowerSupplyVoltage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPowerSupplyVoltage.AutoSize = True
        Me.lblPowerSupplyVoltage.Location = New System.Drawing.Point(30, 44)
        Me.lblPowerSupplyVoltage.Name = "lblPowerSupplyVoltage"
        Me.lblPowerSupplyVoltage.Size = New System.Drawing.Size(80, 13)
        Me.lblPowerSupplyVoltage.SkipEvents = False
        Me.lblPowerSupplyVoltage.TabIndex = 25
        Me.lblPowerSupplyVoltage.Tag = ""
        Me.lblPowerSupplyVoltage.Text = "Spannung VCC"
        Me.lblPowerSupplyVoltage.TextStringID = 1860
        '
        'numIspPowerVoltage_mV
        '
        Me.numIspPowerVoltage_mV.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numIspPowerVoltage_mV.Location = New System.Drawing.Point(271, 42)
        Me.numIspPowerVoltage_mV.Maximum = New Decimal(New Integer() {6000, 0, 0, 0})
        Me.numIspPowerVoltage_mV.Minimum = New Decimal(New Integer() {900, 0, 0, 0})
        Me.numIspPowerVoltage_mV.Name = "numIspPowerVoltage_mV"
        Me.numIspPowerVoltage_mV.Size = New System.Drawing.Size(73, 20)
        Me.numIspPowerVoltage_mV.TabIndex = 24
        Me.numIspPowerVoltage_mV.Value = New Decimal(New Integer() {3300, 0, 0, 0})
        '
        'BxISPControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpBuffer)
        Me.Name = "BxISPControl"
        Me.Size = New System.Drawing.Size(560, 329)
        Me.grpBuffer.ResumeLayout(False)
        Me.grpBuffer.PerformLayout()
        CType(Me.numIspAdditionallyWaitAfterResetOn_ms, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIspCheckPowerVoltage_mV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIspBeforePowerDownWaitTime_ms, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIspPowerDownWaitTime_ms, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIspPowerUpWaitTime_ms, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIspPowerVoltage_mV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpBuffer As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents lblPowerSupplyVoltage As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents numIspPowerVoltage_mV As System.Windows.Forms.NumericUpDown
    Friend WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel3 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents numIspPowerUpWaitTime_ms As System.Windows.Forms.NumericUpDown
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents chkIspPowerTargetSystemByProgrammer As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxLabel4 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel5 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents numIspPowerDownWaitTime_ms As System.Windows.Forms.NumericUpDown
    Friend WithEvents BxLabel6 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel7 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents numIspBeforePowerDownWaitTime_ms As System.Windows.Forms.NumericUpDown
    Friend WithEvents BxLabel10 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel11 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents numIspCheckPowerVoltage_mV As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkIspCheckPowerBeforeAccess As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents numIspAdditionallyWaitAfterResetOn_ms As System.Windows.Forms.NumericUpDown
    Friend WithEvents BxLabel13 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents chkIspAdditionallyWaitAfterResetOn As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents chkIspPowerTargetSystemByProgrammerRemainsAfterAccess As Bridalio.Windows.Forms.BxCheckBox

End Class
End Namespace
