Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxTimeKeeperOptionControl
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
        Me.rbnUseSourceOrHexEditorData = New Bridalio.Windows.Forms.BxRadioButton
        Me.lblBufferLastAddress = New Bridalio.Windows.Forms.BxLabel
        Me.nboCalibration = New System.Windows.Forms.NumericUpDown
        Me.rbnSetSpecificDateTime = New Bridalio.Windows.Forms.BxRadioButton
        Me.dtpDateTime = New System.Windows.Forms.DateTimePicker
        Me.rbnSetSystemDateTime = New Bridalio.Windows.Forms.BxRadioButton
        Me.rbnDontSetDateTime = New Bridalio.Windows.Forms.BxRadioButton
        Me.grpBuffer.SuspendLayout()
        CType(Me.nboCalibration, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.grpBuffer.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.LineOnly
        Me.grpBuffer.Controls.Add(Me.rbnUseSourceOrHexEditorData)
        Me.grpBuffer.Controls.Add(Me.lblBufferLastAddress)
        Me.grpBuffer.Controls.Add(Me.nboCalibration)
        Me.grpBuffer.Controls.Add(Me.rbnSetSpecificDateTime)
        Me.grpBuffer.Controls.Add(Me.dtpDateTime)
        Me.grpBuffer.Controls.Add(Me.rbnSetSystemDateTime)
        Me.grpBuffer.Controls.Add(Me.rbnDontSetDateTime)
        Me.grpBuffer.Location = New System.Drawing.Point(3, 3)
        Me.grpBuffer.Name = "grpBuffer"
        Me.grpBuffer.Size = New System.Drawing.Size(501, 182)
        Me.grpBuffer.TabIndex = 16
        Me.grpBuffer.TabStop = False
        Me.grpBuffer.Tag = ""
        Me.grpBuffer.Text = "Real Time Clock Optionen"
        Me.grpBuffer.TextStringID = 1454
        Me.grpBuffer.TextWithColon = False
        '
        'rbnUseSourceOrHexEditorData
        '
        Me.rbnUseSourceOrHexEditorData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbnUseSourceOrHexEditorData.Checked = True
        Me.rbnUseSourceOrHexEditorData.Location = New System.Drawing.Point(9, 28)
        Me.rbnUseSourceOrHexEditorData.Name = "rbnUseSourceOrHexEditorData"
        Me.rbnUseSourceOrHexEditorData.Size = New System.Drawing.Size(240, 17)
        Me.rbnUseSourceOrHexEditorData.TabIndex = 26
        Me.rbnUseSourceOrHexEditorData.TabStop = True
        Me.rbnUseSourceOrHexEditorData.Tag = ""
        Me.rbnUseSourceOrHexEditorData.TextStringID = 1943
        Me.rbnUseSourceOrHexEditorData.TextWithColon = False
        Me.rbnUseSourceOrHexEditorData.UseVisualStyleBackColor = True
        '
        'lblBufferLastAddress
        '
        Me.lblBufferLastAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBufferLastAddress.AutoSize = True
        Me.lblBufferLastAddress.Location = New System.Drawing.Point(27, 148)
        Me.lblBufferLastAddress.Name = "lblBufferLastAddress"
        Me.lblBufferLastAddress.Size = New System.Drawing.Size(87, 13)
        Me.lblBufferLastAddress.SkipEvents = False
        Me.lblBufferLastAddress.TabIndex = 25
        Me.lblBufferLastAddress.Tag = ""
        Me.lblBufferLastAddress.Text = "Kalibrierungswert"
        Me.lblBufferLastAddress.TextStringID = 1458
        '
        'nboCalibration
        '
        Me.nboCalibration.Location = New System.Drawing.Point(120, 146)
        Me.nboCalibration.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.nboCalibration.Minimum = New Decimal(New Integer() {127, 0, 0, -2147483648})
        Me.nboCalibration.Name = "nboCalibration"
        Me.nboCalibration.Size = New System.Drawing.Size(73, 20)
        Me.nboCalibration.TabIndex = 24
        '
        'rbnSetSpecificDateTime
        '
        Me.rbnSetSpecificDateTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbnSetSpecificDateTime.Location = New System.Drawing.Point(9, 97)
        Me.rbnSetSpecificDateTime.Name = "rbnSetSpecificDateTime"
        Me.rbnSetSpecificDateTime.Size = New System.Drawing.Size(495, 17)
        Me.rbnSetSpecificDateTime.TabIndex = 23
        Me.rbnSetSpecificDateTime.TabStop = True
        Me.rbnSetSpecificDateTime.Tag = ""
        Me.rbnSetSpecificDateTime.Text = "Folgendes Datum und Uhrzeit einstellen"
        Me.rbnSetSpecificDateTime.TextStringID = 1455
        Me.rbnSetSpecificDateTime.TextWithColon = True
        Me.rbnSetSpecificDateTime.UseVisualStyleBackColor = True
        '
        'dtpDateTime
        '
        Me.dtpDateTime.CustomFormat = "dddd dd.MMM.yyyy     HH:mm:ss"
        Me.dtpDateTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateTime.Location = New System.Drawing.Point(30, 120)
        Me.dtpDateTime.Name = "dtpDateTime"
        Me.dtpDateTime.Size = New System.Drawing.Size(235, 20)
        Me.dtpDateTime.TabIndex = 22
        '
        'rbnSetSystemDateTime
        '
        Me.rbnSetSystemDateTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbnSetSystemDateTime.Location = New System.Drawing.Point(9, 74)
        Me.rbnSetSystemDateTime.Name = "rbnSetSystemDateTime"
        Me.rbnSetSystemDateTime.Size = New System.Drawing.Size(495, 17)
        Me.rbnSetSystemDateTime.TabIndex = 4
        Me.rbnSetSystemDateTime.TabStop = True
        Me.rbnSetSystemDateTime.Tag = ""
        Me.rbnSetSystemDateTime.Text = "Aktuelles Datum und aktuelle Uhrzeit einstellen"
        Me.rbnSetSystemDateTime.TextStringID = 1456
        Me.rbnSetSystemDateTime.TextWithColon = True
        Me.rbnSetSystemDateTime.UseVisualStyleBackColor = True
        '
        'rbnDontSetDateTime
        '
        Me.rbnDontSetDateTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbnDontSetDateTime.Checked = True
        Me.rbnDontSetDateTime.Location = New System.Drawing.Point(9, 51)
        Me.rbnDontSetDateTime.Name = "rbnDontSetDateTime"
        Me.rbnDontSetDateTime.Size = New System.Drawing.Size(495, 17)
        Me.rbnDontSetDateTime.TabIndex = 3
        Me.rbnDontSetDateTime.TabStop = True
        Me.rbnDontSetDateTime.Tag = ""
        Me.rbnDontSetDateTime.Text = "Datum und Uhrzeit nicht neu setzen"
        Me.rbnDontSetDateTime.TextStringID = 1457
        Me.rbnDontSetDateTime.TextWithColon = False
        Me.rbnDontSetDateTime.UseVisualStyleBackColor = True
        '
        'BxTimeKeeperOptionControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpBuffer)
        Me.Name = "BxTimeKeeperOptionControl"
        Me.Size = New System.Drawing.Size(507, 188)
        Me.grpBuffer.ResumeLayout(False)
        Me.grpBuffer.PerformLayout()
        CType(Me.nboCalibration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpBuffer As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents rbnSetSystemDateTime As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents rbnDontSetDateTime As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents rbnSetSpecificDateTime As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents dtpDateTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents nboCalibration As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBufferLastAddress As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents rbnUseSourceOrHexEditorData As Bridalio.Windows.Forms.BxRadioButton

End Class
End Namespace
