Imports System.ComponentModel
Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BX48HardwareTest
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnSendPinConnectChipVariant = New System.Windows.Forms.Button()
        Me.numPinConnectChipVariantID = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboPinState = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.numPinNumber = New System.Windows.Forms.NumericUpDown()
        Me.btnPinConnectSend = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.numCurrent = New System.Windows.Forms.NumericUpDown()
        Me.btnMeasureADC = New System.Windows.Forms.Button()
        Me.numLCDBL = New System.Windows.Forms.NumericUpDown()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.numVCCIO = New System.Windows.Forms.NumericUpDown()
        Me.numV2 = New System.Windows.Forms.NumericUpDown()
        Me.numVCC = New System.Windows.Forms.NumericUpDown()
        Me.btnReadCalibration = New System.Windows.Forms.Button()
        Me.cboDacChannel = New System.Windows.Forms.ComboBox()
        Me.numVHH = New System.Windows.Forms.NumericUpDown()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnDacSend = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.numV1 = New System.Windows.Forms.NumericUpDown()
        Me.numAMPPin = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numVPP = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkSetVPPOnA9 = New System.Windows.Forms.CheckBox()
        Me.chkVHH = New System.Windows.Forms.CheckBox()
        Me.chkVPP = New System.Windows.Forms.CheckBox()
        Me.chkWeActiv = New System.Windows.Forms.CheckBox()
        Me.chkOeActiv = New System.Windows.Forms.CheckBox()
        Me.chkCeActiv = New System.Windows.Forms.CheckBox()
        Me.numChipData0 = New System.Windows.Forms.NumericUpDown()
        Me.numChipData1 = New System.Windows.Forms.NumericUpDown()
        Me.numChipData2 = New System.Windows.Forms.NumericUpDown()
        Me.numChipData3 = New System.Windows.Forms.NumericUpDown()
        Me.numChipAddress0 = New System.Windows.Forms.NumericUpDown()
        Me.numChipAddress1 = New System.Windows.Forms.NumericUpDown()
        Me.numChipAddress2 = New System.Windows.Forms.NumericUpDown()
        Me.numChipAddress3 = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnSetChipSignals = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.numSendTestdataBytesPerPaket = New System.Windows.Forms.NumericUpDown()
        Me.numSendTestdataPackets = New System.Windows.Forms.NumericUpDown()
        Me.btnSendTestdata = New System.Windows.Forms.Button()
        Me.btnInBuffer = New System.Windows.Forms.Button()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnCodeSnippetStop = New System.Windows.Forms.Button()
        Me.btnCodeSnippetDefault = New System.Windows.Forms.Button()
        Me.btnCodeSnippetReset = New System.Windows.Forms.Button()
        Me.btnCodeSnippetTest = New System.Windows.Forms.Button()
        Me.btnCodeSnippetRun = New System.Windows.Forms.Button()
        Me.btnCodeSnippetSend = New System.Windows.Forms.Button()
        Me.btnUSBSpeedTest = New System.Windows.Forms.Button()
        Me.cboSoundSelector = New System.Windows.Forms.ComboBox()
        Me.btnBuzzerSound = New System.Windows.Forms.Button()
        Me.btnPinDriverReset = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.numMainMCPortValue = New System.Windows.Forms.NumericUpDown()
        Me.numMainMCPort = New System.Windows.Forms.NumericUpDown()
        Me.btnSetMainMCPort = New System.Windows.Forms.Button()
        Me.btnCodeConverter = New System.Windows.Forms.Button()
        Me.cboSpecialFunction = New System.Windows.Forms.ComboBox()
        Me.btnExecuteSpecialFunction = New System.Windows.Forms.Button()
        Me.btnCheckPinConnections = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btnSetFPGARegister = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.numFPGARegisterValue = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.numFPGARegister = New System.Windows.Forms.NumericUpDown()
        Me.btnSetDirectionToMC = New System.Windows.Forms.Button()
        Me.btnSetDirectionToChip = New System.Windows.Forms.Button()
        Me.btnFPGAClock = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        CType(Me.numPinConnectChipVariantID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPinNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numCurrent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLCDBL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numVCCIO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numV2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numVCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numVHH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numV1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAMPPin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numVPP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.numChipData0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numChipData1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numChipData2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numChipData3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numChipAddress0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numChipAddress1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numChipAddress2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numChipAddress3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSendTestdataBytesPerPaket, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSendTestdataPackets, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.numMainMCPortValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMainMCPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numFPGARegisterValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numFPGARegister, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnSendPinConnectChipVariant)
        Me.GroupBox2.Controls.Add(Me.numPinConnectChipVariantID)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.cboPinState)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.numPinNumber)
        Me.GroupBox2.Controls.Add(Me.btnPinConnectSend)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 145)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(323, 107)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "PinConnect and Sequences"
        '
        'btnSendPinConnectChipVariant
        '
        Me.btnSendPinConnectChipVariant.Location = New System.Drawing.Point(142, 79)
        Me.btnSendPinConnectChipVariant.Name = "btnSendPinConnectChipVariant"
        Me.btnSendPinConnectChipVariant.Size = New System.Drawing.Size(113, 21)
        Me.btnSendPinConnectChipVariant.TabIndex = 11
        Me.btnSendPinConnectChipVariant.Text = "Senden"
        Me.btnSendPinConnectChipVariant.UseVisualStyleBackColor = True
        '
        'numPinConnectChipVariantID
        '
        Me.numPinConnectChipVariantID.Location = New System.Drawing.Point(6, 79)
        Me.numPinConnectChipVariantID.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.numPinConnectChipVariantID.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPinConnectChipVariantID.Name = "numPinConnectChipVariantID"
        Me.numPinConnectChipVariantID.Size = New System.Drawing.Size(129, 20)
        Me.numPinConnectChipVariantID.TabIndex = 10
        Me.numPinConnectChipVariantID.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(209, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "ChipVariantID - PinConnect and Sequence"
        '
        'cboPinState
        '
        Me.cboPinState.FormattingEnabled = True
        Me.cboPinState.Items.AddRange(New Object() {"VCC", "VCCIO", "V1", "V2", "MaxCurrent", "VPPref", "VHHref", "LCDBL"})
        Me.cboPinState.Location = New System.Drawing.Point(56, 39)
        Me.cboPinState.Name = "cboPinState"
        Me.cboPinState.Size = New System.Drawing.Size(79, 21)
        Me.cboPinState.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(54, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Status"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(22, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Pin"
        '
        'numPinNumber
        '
        Me.numPinNumber.Location = New System.Drawing.Point(6, 39)
        Me.numPinNumber.Maximum = New Decimal(New Integer() {48, 0, 0, 0})
        Me.numPinNumber.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPinNumber.Name = "numPinNumber"
        Me.numPinNumber.Size = New System.Drawing.Size(45, 20)
        Me.numPinNumber.TabIndex = 5
        Me.numPinNumber.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnPinConnectSend
        '
        Me.btnPinConnectSend.Location = New System.Drawing.Point(142, 39)
        Me.btnPinConnectSend.Name = "btnPinConnectSend"
        Me.btnPinConnectSend.Size = New System.Drawing.Size(113, 21)
        Me.btnPinConnectSend.TabIndex = 4
        Me.btnPinConnectSend.Text = "Senden"
        Me.btnPinConnectSend.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.numCurrent)
        Me.GroupBox1.Controls.Add(Me.btnMeasureADC)
        Me.GroupBox1.Controls.Add(Me.numLCDBL)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.numVCCIO)
        Me.GroupBox1.Controls.Add(Me.numV2)
        Me.GroupBox1.Controls.Add(Me.numVCC)
        Me.GroupBox1.Controls.Add(Me.btnReadCalibration)
        Me.GroupBox1.Controls.Add(Me.cboDacChannel)
        Me.GroupBox1.Controls.Add(Me.numVHH)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.btnDacSend)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.numV1)
        Me.GroupBox1.Controls.Add(Me.numAMPPin)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.numVPP)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(323, 136)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "DAC, ADC, AMP"
        '
        'numCurrent
        '
        Me.numCurrent.Location = New System.Drawing.Point(254, 19)
        Me.numCurrent.Maximum = New Decimal(New Integer() {30000, 0, 0, 0})
        Me.numCurrent.Name = "numCurrent"
        Me.numCurrent.Size = New System.Drawing.Size(52, 20)
        Me.numCurrent.TabIndex = 179
        Me.numCurrent.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'btnMeasureADC
        '
        Me.btnMeasureADC.Location = New System.Drawing.Point(153, 97)
        Me.btnMeasureADC.Name = "btnMeasureADC"
        Me.btnMeasureADC.Size = New System.Drawing.Size(79, 21)
        Me.btnMeasureADC.TabIndex = 10
        Me.btnMeasureADC.Text = "Messen"
        Me.btnMeasureADC.UseVisualStyleBackColor = True
        '
        'numLCDBL
        '
        Me.numLCDBL.Location = New System.Drawing.Point(254, 45)
        Me.numLCDBL.Maximum = New Decimal(New Integer() {30000, 0, 0, 0})
        Me.numLCDBL.Name = "numLCDBL"
        Me.numLCDBL.Size = New System.Drawing.Size(52, 20)
        Me.numLCDBL.TabIndex = 178
        Me.numLCDBL.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(207, 21)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(41, 13)
        Me.Label22.TabIndex = 177
        Me.Label22.Text = "Current"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Location = New System.Drawing.Point(204, 47)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(44, 13)
        Me.Label23.TabIndex = 176
        Me.Label23.Text = "LCD-BL"
        '
        'numVCCIO
        '
        Me.numVCCIO.Location = New System.Drawing.Point(142, 71)
        Me.numVCCIO.Maximum = New Decimal(New Integer() {30000, 0, 0, 0})
        Me.numVCCIO.Name = "numVCCIO"
        Me.numVCCIO.Size = New System.Drawing.Size(52, 20)
        Me.numVCCIO.TabIndex = 175
        Me.numVCCIO.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'numV2
        '
        Me.numV2.Location = New System.Drawing.Point(142, 19)
        Me.numV2.Maximum = New Decimal(New Integer() {30000, 0, 0, 0})
        Me.numV2.Name = "numV2"
        Me.numV2.Size = New System.Drawing.Size(52, 20)
        Me.numV2.TabIndex = 174
        Me.numV2.Value = New Decimal(New Integer() {7000, 0, 0, 0})
        '
        'numVCC
        '
        Me.numVCC.Location = New System.Drawing.Point(142, 45)
        Me.numVCC.Maximum = New Decimal(New Integer() {30000, 0, 0, 0})
        Me.numVCC.Name = "numVCC"
        Me.numVCC.Size = New System.Drawing.Size(52, 20)
        Me.numVCC.TabIndex = 173
        Me.numVCC.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'btnReadCalibration
        '
        Me.btnReadCalibration.Location = New System.Drawing.Point(39, 97)
        Me.btnReadCalibration.Name = "btnReadCalibration"
        Me.btnReadCalibration.Size = New System.Drawing.Size(108, 21)
        Me.btnReadCalibration.TabIndex = 12
        Me.btnReadCalibration.Text = "Kalibr. Auslesen"
        Me.btnReadCalibration.UseVisualStyleBackColor = True
        '
        'cboDacChannel
        '
        Me.cboDacChannel.FormattingEnabled = True
        Me.cboDacChannel.Items.AddRange(New Object() {"VCC", "VCCIO", "V1", "V2", "MaxCurrent", "VPPref", "VHHref", "LCDBL"})
        Me.cboDacChannel.Location = New System.Drawing.Point(1, 97)
        Me.cboDacChannel.Name = "cboDacChannel"
        Me.cboDacChannel.Size = New System.Drawing.Size(114, 21)
        Me.cboDacChannel.TabIndex = 3
        '
        'numVHH
        '
        Me.numVHH.Location = New System.Drawing.Point(39, 71)
        Me.numVHH.Maximum = New Decimal(New Integer() {30000, 0, 0, 0})
        Me.numVHH.Name = "numVHH"
        Me.numVHH.Size = New System.Drawing.Size(52, 20)
        Me.numVHH.TabIndex = 172
        Me.numVHH.Value = New Decimal(New Integer() {9000, 0, 0, 0})
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(116, 21)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(20, 13)
        Me.Label21.TabIndex = 171
        Me.Label21.Text = "V2"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Location = New System.Drawing.Point(108, 47)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(28, 13)
        Me.Label18.TabIndex = 170
        Me.Label18.Text = "VCC"
        '
        'btnDacSend
        '
        Me.btnDacSend.Location = New System.Drawing.Point(238, 97)
        Me.btnDacSend.Name = "btnDacSend"
        Me.btnDacSend.Size = New System.Drawing.Size(79, 21)
        Me.btnDacSend.TabIndex = 4
        Me.btnDacSend.Text = "Senden"
        Me.btnDacSend.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Location = New System.Drawing.Point(3, 73)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(30, 13)
        Me.Label19.TabIndex = 167
        Me.Label19.Text = "VHH"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Location = New System.Drawing.Point(97, 73)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(39, 13)
        Me.Label20.TabIndex = 168
        Me.Label20.Text = "VCCIO"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Location = New System.Drawing.Point(5, 47)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(28, 13)
        Me.Label24.TabIndex = 169
        Me.Label24.Text = "VPP"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(200, 73)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "AMP-Pin"
        '
        'numV1
        '
        Me.numV1.Location = New System.Drawing.Point(39, 19)
        Me.numV1.Maximum = New Decimal(New Integer() {30000, 0, 0, 0})
        Me.numV1.Name = "numV1"
        Me.numV1.Size = New System.Drawing.Size(52, 20)
        Me.numV1.TabIndex = 13
        Me.numV1.Value = New Decimal(New Integer() {14000, 0, 0, 0})
        '
        'numAMPPin
        '
        Me.numAMPPin.Location = New System.Drawing.Point(254, 71)
        Me.numAMPPin.Maximum = New Decimal(New Integer() {48, 0, 0, 0})
        Me.numAMPPin.Name = "numAMPPin"
        Me.numAMPPin.Size = New System.Drawing.Size(52, 20)
        Me.numAMPPin.TabIndex = 8
        Me.numAMPPin.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "V1"
        '
        'numVPP
        '
        Me.numVPP.Location = New System.Drawing.Point(39, 45)
        Me.numVPP.Maximum = New Decimal(New Integer() {30000, 0, 0, 0})
        Me.numVPP.Name = "numVPP"
        Me.numVPP.Size = New System.Drawing.Size(52, 20)
        Me.numVPP.TabIndex = 5
        Me.numVPP.Value = New Decimal(New Integer() {12000, 0, 0, 0})
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkSetVPPOnA9)
        Me.GroupBox3.Controls.Add(Me.chkVHH)
        Me.GroupBox3.Controls.Add(Me.chkVPP)
        Me.GroupBox3.Controls.Add(Me.chkWeActiv)
        Me.GroupBox3.Controls.Add(Me.chkOeActiv)
        Me.GroupBox3.Controls.Add(Me.chkCeActiv)
        Me.GroupBox3.Controls.Add(Me.numChipData0)
        Me.GroupBox3.Controls.Add(Me.numChipData1)
        Me.GroupBox3.Controls.Add(Me.numChipData2)
        Me.GroupBox3.Controls.Add(Me.numChipData3)
        Me.GroupBox3.Controls.Add(Me.numChipAddress0)
        Me.GroupBox3.Controls.Add(Me.numChipAddress1)
        Me.GroupBox3.Controls.Add(Me.numChipAddress2)
        Me.GroupBox3.Controls.Add(Me.numChipAddress3)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.btnSetChipSignals)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 258)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(323, 130)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Set Chip Signals"
        '
        'chkSetVPPOnA9
        '
        Me.chkSetVPPOnA9.AutoSize = True
        Me.chkSetVPPOnA9.Location = New System.Drawing.Point(252, 73)
        Me.chkSetVPPOnA9.Name = "chkSetVPPOnA9"
        Me.chkSetVPPOnA9.Size = New System.Drawing.Size(66, 17)
        Me.chkSetVPPOnA9.TabIndex = 24
        Me.chkSetVPPOnA9.Text = "A9=VPP"
        Me.chkSetVPPOnA9.UseVisualStyleBackColor = True
        '
        'chkVHH
        '
        Me.chkVHH.AutoSize = True
        Me.chkVHH.Location = New System.Drawing.Point(252, 50)
        Me.chkVHH.Name = "chkVHH"
        Me.chkVHH.Size = New System.Drawing.Size(67, 17)
        Me.chkVHH.TabIndex = 23
        Me.chkVHH.Text = "VHH=on"
        Me.chkVHH.UseVisualStyleBackColor = True
        '
        'chkVPP
        '
        Me.chkVPP.AutoSize = True
        Me.chkVPP.Location = New System.Drawing.Point(252, 28)
        Me.chkVPP.Name = "chkVPP"
        Me.chkVPP.Size = New System.Drawing.Size(65, 17)
        Me.chkVPP.TabIndex = 22
        Me.chkVPP.Text = "VPP=on"
        Me.chkVPP.UseVisualStyleBackColor = True
        '
        'chkWeActiv
        '
        Me.chkWeActiv.AutoSize = True
        Me.chkWeActiv.Location = New System.Drawing.Point(184, 74)
        Me.chkWeActiv.Name = "chkWeActiv"
        Me.chkWeActiv.Size = New System.Drawing.Size(73, 17)
        Me.chkWeActiv.TabIndex = 21
        Me.chkWeActiv.Text = "WE=activ"
        Me.chkWeActiv.UseVisualStyleBackColor = True
        '
        'chkOeActiv
        '
        Me.chkOeActiv.AutoSize = True
        Me.chkOeActiv.Location = New System.Drawing.Point(184, 51)
        Me.chkOeActiv.Name = "chkOeActiv"
        Me.chkOeActiv.Size = New System.Drawing.Size(70, 17)
        Me.chkOeActiv.TabIndex = 20
        Me.chkOeActiv.Text = "OE=activ"
        Me.chkOeActiv.UseVisualStyleBackColor = True
        '
        'chkCeActiv
        '
        Me.chkCeActiv.AutoSize = True
        Me.chkCeActiv.Checked = True
        Me.chkCeActiv.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCeActiv.Location = New System.Drawing.Point(184, 28)
        Me.chkCeActiv.Name = "chkCeActiv"
        Me.chkCeActiv.Size = New System.Drawing.Size(69, 17)
        Me.chkCeActiv.TabIndex = 19
        Me.chkCeActiv.Text = "CE=activ"
        Me.chkCeActiv.UseVisualStyleBackColor = True
        '
        'numChipData0
        '
        Me.numChipData0.Hexadecimal = True
        Me.numChipData0.Location = New System.Drawing.Point(135, 73)
        Me.numChipData0.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numChipData0.Name = "numChipData0"
        Me.numChipData0.Size = New System.Drawing.Size(42, 20)
        Me.numChipData0.TabIndex = 18
        Me.numChipData0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'numChipData1
        '
        Me.numChipData1.Hexadecimal = True
        Me.numChipData1.Location = New System.Drawing.Point(93, 73)
        Me.numChipData1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numChipData1.Name = "numChipData1"
        Me.numChipData1.Size = New System.Drawing.Size(42, 20)
        Me.numChipData1.TabIndex = 17
        Me.numChipData1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'numChipData2
        '
        Me.numChipData2.Hexadecimal = True
        Me.numChipData2.Location = New System.Drawing.Point(51, 73)
        Me.numChipData2.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numChipData2.Name = "numChipData2"
        Me.numChipData2.Size = New System.Drawing.Size(42, 20)
        Me.numChipData2.TabIndex = 16
        Me.numChipData2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'numChipData3
        '
        Me.numChipData3.Hexadecimal = True
        Me.numChipData3.Location = New System.Drawing.Point(9, 73)
        Me.numChipData3.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numChipData3.Name = "numChipData3"
        Me.numChipData3.Size = New System.Drawing.Size(42, 20)
        Me.numChipData3.TabIndex = 15
        Me.numChipData3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'numChipAddress0
        '
        Me.numChipAddress0.Hexadecimal = True
        Me.numChipAddress0.Location = New System.Drawing.Point(135, 33)
        Me.numChipAddress0.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numChipAddress0.Name = "numChipAddress0"
        Me.numChipAddress0.Size = New System.Drawing.Size(42, 20)
        Me.numChipAddress0.TabIndex = 14
        Me.numChipAddress0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'numChipAddress1
        '
        Me.numChipAddress1.Hexadecimal = True
        Me.numChipAddress1.Location = New System.Drawing.Point(93, 33)
        Me.numChipAddress1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numChipAddress1.Name = "numChipAddress1"
        Me.numChipAddress1.Size = New System.Drawing.Size(42, 20)
        Me.numChipAddress1.TabIndex = 13
        Me.numChipAddress1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'numChipAddress2
        '
        Me.numChipAddress2.Hexadecimal = True
        Me.numChipAddress2.Location = New System.Drawing.Point(51, 33)
        Me.numChipAddress2.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numChipAddress2.Name = "numChipAddress2"
        Me.numChipAddress2.Size = New System.Drawing.Size(42, 20)
        Me.numChipAddress2.TabIndex = 12
        Me.numChipAddress2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'numChipAddress3
        '
        Me.numChipAddress3.Hexadecimal = True
        Me.numChipAddress3.Location = New System.Drawing.Point(9, 33)
        Me.numChipAddress3.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numChipAddress3.Name = "numChipAddress3"
        Me.numChipAddress3.Size = New System.Drawing.Size(42, 20)
        Me.numChipAddress3.TabIndex = 11
        Me.numChipAddress3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(109, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Address A31-A0 (hex)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Data D31-D0 (hex)"
        '
        'btnSetChipSignals
        '
        Me.btnSetChipSignals.Location = New System.Drawing.Point(184, 99)
        Me.btnSetChipSignals.Name = "btnSetChipSignals"
        Me.btnSetChipSignals.Size = New System.Drawing.Size(133, 21)
        Me.btnSetChipSignals.TabIndex = 4
        Me.btnSetChipSignals.Text = "Senden"
        Me.btnSetChipSignals.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(100, 65)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 13)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "Bytes/P"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(4, 65)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(44, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Pakete:"
        '
        'numSendTestdataBytesPerPaket
        '
        Me.numSendTestdataBytesPerPaket.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numSendTestdataBytesPerPaket.Location = New System.Drawing.Point(145, 63)
        Me.numSendTestdataBytesPerPaket.Maximum = New Decimal(New Integer() {512, 0, 0, 0})
        Me.numSendTestdataBytesPerPaket.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numSendTestdataBytesPerPaket.Name = "numSendTestdataBytesPerPaket"
        Me.numSendTestdataBytesPerPaket.Size = New System.Drawing.Size(42, 20)
        Me.numSendTestdataBytesPerPaket.TabIndex = 15
        Me.numSendTestdataBytesPerPaket.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numSendTestdataBytesPerPaket.Value = New Decimal(New Integer() {64, 0, 0, 0})
        '
        'numSendTestdataPackets
        '
        Me.numSendTestdataPackets.Location = New System.Drawing.Point(58, 63)
        Me.numSendTestdataPackets.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.numSendTestdataPackets.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numSendTestdataPackets.Name = "numSendTestdataPackets"
        Me.numSendTestdataPackets.Size = New System.Drawing.Size(42, 20)
        Me.numSendTestdataPackets.TabIndex = 14
        Me.numSendTestdataPackets.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numSendTestdataPackets.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnSendTestdata
        '
        Me.btnSendTestdata.Location = New System.Drawing.Point(193, 63)
        Me.btnSendTestdata.Name = "btnSendTestdata"
        Me.btnSendTestdata.Size = New System.Drawing.Size(81, 21)
        Me.btnSendTestdata.TabIndex = 4
        Me.btnSendTestdata.Text = "Senden"
        Me.btnSendTestdata.UseVisualStyleBackColor = True
        '
        'btnInBuffer
        '
        Me.btnInBuffer.Location = New System.Drawing.Point(140, 194)
        Me.btnInBuffer.Name = "btnInBuffer"
        Me.btnInBuffer.Size = New System.Drawing.Size(113, 21)
        Me.btnInBuffer.TabIndex = 5
        Me.btnInBuffer.Text = "IN  Buffer abfragen"
        Me.btnInBuffer.UseVisualStyleBackColor = True
        '
        'txtLog
        '
        Me.txtLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLog.Location = New System.Drawing.Point(332, 3)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(280, 780)
        Me.txtLog.TabIndex = 13
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnCodeSnippetStop)
        Me.GroupBox5.Controls.Add(Me.btnCodeSnippetDefault)
        Me.GroupBox5.Controls.Add(Me.btnCodeSnippetReset)
        Me.GroupBox5.Controls.Add(Me.btnCodeSnippetTest)
        Me.GroupBox5.Controls.Add(Me.btnCodeSnippetRun)
        Me.GroupBox5.Controls.Add(Me.btnCodeSnippetSend)
        Me.GroupBox5.Controls.Add(Me.btnUSBSpeedTest)
        Me.GroupBox5.Controls.Add(Me.cboSoundSelector)
        Me.GroupBox5.Controls.Add(Me.btnBuzzerSound)
        Me.GroupBox5.Controls.Add(Me.btnPinDriverReset)
        Me.GroupBox5.Controls.Add(Me.Label15)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.numMainMCPortValue)
        Me.GroupBox5.Controls.Add(Me.numMainMCPort)
        Me.GroupBox5.Controls.Add(Me.btnSetMainMCPort)
        Me.GroupBox5.Controls.Add(Me.btnCodeConverter)
        Me.GroupBox5.Controls.Add(Me.cboSpecialFunction)
        Me.GroupBox5.Controls.Add(Me.btnExecuteSpecialFunction)
        Me.GroupBox5.Controls.Add(Me.btnCheckPinConnections)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Controls.Add(Me.numSendTestdataBytesPerPaket)
        Me.GroupBox5.Controls.Add(Me.btnSetFPGARegister)
        Me.GroupBox5.Controls.Add(Me.numSendTestdataPackets)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.numFPGARegisterValue)
        Me.GroupBox5.Controls.Add(Me.btnSendTestdata)
        Me.GroupBox5.Controls.Add(Me.Label11)
        Me.GroupBox5.Controls.Add(Me.numFPGARegister)
        Me.GroupBox5.Controls.Add(Me.btnSetDirectionToMC)
        Me.GroupBox5.Controls.Add(Me.btnSetDirectionToChip)
        Me.GroupBox5.Controls.Add(Me.btnFPGAClock)
        Me.GroupBox5.Controls.Add(Me.btnInBuffer)
        Me.GroupBox5.Location = New System.Drawing.Point(3, 394)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(323, 358)
        Me.GroupBox5.TabIndex = 14
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Sonstiges"
        '
        'btnCodeSnippetStop
        '
        Me.btnCodeSnippetStop.Location = New System.Drawing.Point(238, 275)
        Me.btnCodeSnippetStop.Name = "btnCodeSnippetStop"
        Me.btnCodeSnippetStop.Size = New System.Drawing.Size(80, 21)
        Me.btnCodeSnippetStop.TabIndex = 43
        Me.btnCodeSnippetStop.Text = "CS Stop"
        Me.btnCodeSnippetStop.UseVisualStyleBackColor = True
        '
        'btnCodeSnippetDefault
        '
        Me.btnCodeSnippetDefault.Location = New System.Drawing.Point(238, 302)
        Me.btnCodeSnippetDefault.Name = "btnCodeSnippetDefault"
        Me.btnCodeSnippetDefault.Size = New System.Drawing.Size(80, 21)
        Me.btnCodeSnippetDefault.TabIndex = 42
        Me.btnCodeSnippetDefault.Text = "CS Default"
        Me.btnCodeSnippetDefault.UseVisualStyleBackColor = True
        '
        'btnCodeSnippetReset
        '
        Me.btnCodeSnippetReset.Location = New System.Drawing.Point(142, 302)
        Me.btnCodeSnippetReset.Name = "btnCodeSnippetReset"
        Me.btnCodeSnippetReset.Size = New System.Drawing.Size(73, 21)
        Me.btnCodeSnippetReset.TabIndex = 41
        Me.btnCodeSnippetReset.Text = "CS Reset"
        Me.btnCodeSnippetReset.UseVisualStyleBackColor = True
        '
        'btnCodeSnippetTest
        '
        Me.btnCodeSnippetTest.Location = New System.Drawing.Point(7, 302)
        Me.btnCodeSnippetTest.Name = "btnCodeSnippetTest"
        Me.btnCodeSnippetTest.Size = New System.Drawing.Size(113, 21)
        Me.btnCodeSnippetTest.TabIndex = 40
        Me.btnCodeSnippetTest.Text = "Test Code Snippet"
        Me.btnCodeSnippetTest.UseVisualStyleBackColor = True
        '
        'btnCodeSnippetRun
        '
        Me.btnCodeSnippetRun.Location = New System.Drawing.Point(142, 275)
        Me.btnCodeSnippetRun.Name = "btnCodeSnippetRun"
        Me.btnCodeSnippetRun.Size = New System.Drawing.Size(73, 21)
        Me.btnCodeSnippetRun.TabIndex = 39
        Me.btnCodeSnippetRun.Text = "CS Run"
        Me.btnCodeSnippetRun.UseVisualStyleBackColor = True
        '
        'btnCodeSnippetSend
        '
        Me.btnCodeSnippetSend.Location = New System.Drawing.Point(7, 275)
        Me.btnCodeSnippetSend.Name = "btnCodeSnippetSend"
        Me.btnCodeSnippetSend.Size = New System.Drawing.Size(113, 21)
        Me.btnCodeSnippetSend.TabIndex = 38
        Me.btnCodeSnippetSend.Text = "Send Code Snippet"
        Me.btnCodeSnippetSend.UseVisualStyleBackColor = True
        '
        'btnUSBSpeedTest
        '
        Me.btnUSBSpeedTest.Location = New System.Drawing.Point(141, 248)
        Me.btnUSBSpeedTest.Name = "btnUSBSpeedTest"
        Me.btnUSBSpeedTest.Size = New System.Drawing.Size(113, 21)
        Me.btnUSBSpeedTest.TabIndex = 37
        Me.btnUSBSpeedTest.Text = "USB Speed Test"
        Me.btnUSBSpeedTest.UseVisualStyleBackColor = True
        '
        'cboSoundSelector
        '
        Me.cboSoundSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSoundSelector.FormattingEnabled = True
        Me.cboSoundSelector.Items.AddRange(New Object() {"ButtonSound", "ErrorSound", "Sound1", "Sound2", "Sound3", "Sound4"})
        Me.cboSoundSelector.Location = New System.Drawing.Point(9, 331)
        Me.cboSoundSelector.Name = "cboSoundSelector"
        Me.cboSoundSelector.Size = New System.Drawing.Size(169, 21)
        Me.cboSoundSelector.TabIndex = 36
        '
        'btnBuzzerSound
        '
        Me.btnBuzzerSound.Location = New System.Drawing.Point(184, 331)
        Me.btnBuzzerSound.Name = "btnBuzzerSound"
        Me.btnBuzzerSound.Size = New System.Drawing.Size(133, 21)
        Me.btnBuzzerSound.TabIndex = 35
        Me.btnBuzzerSound.Text = "Buzzer Sound"
        Me.btnBuzzerSound.UseVisualStyleBackColor = True
        '
        'btnPinDriverReset
        '
        Me.btnPinDriverReset.Location = New System.Drawing.Point(6, 248)
        Me.btnPinDriverReset.Name = "btnPinDriverReset"
        Me.btnPinDriverReset.Size = New System.Drawing.Size(113, 21)
        Me.btnPinDriverReset.TabIndex = 34
        Me.btnPinDriverReset.Text = "Pin Driver Reset"
        Me.btnPinDriverReset.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 86)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(146, 13)
        Me.Label15.TabIndex = 33
        Me.Label15.Text = "Main MC Port Direktausgabe:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(108, 104)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(33, 13)
        Me.Label16.TabIndex = 32
        Me.Label16.Text = "Wert:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(4, 104)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(29, 13)
        Me.Label17.TabIndex = 31
        Me.Label17.Text = "Port:"
        '
        'numMainMCPortValue
        '
        Me.numMainMCPortValue.Hexadecimal = True
        Me.numMainMCPortValue.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numMainMCPortValue.Location = New System.Drawing.Point(145, 102)
        Me.numMainMCPortValue.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numMainMCPortValue.Name = "numMainMCPortValue"
        Me.numMainMCPortValue.Size = New System.Drawing.Size(42, 20)
        Me.numMainMCPortValue.TabIndex = 30
        Me.numMainMCPortValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numMainMCPortValue.Value = New Decimal(New Integer() {64, 0, 0, 0})
        '
        'numMainMCPort
        '
        Me.numMainMCPort.Location = New System.Drawing.Point(58, 102)
        Me.numMainMCPort.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.numMainMCPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numMainMCPort.Name = "numMainMCPort"
        Me.numMainMCPort.Size = New System.Drawing.Size(42, 20)
        Me.numMainMCPort.TabIndex = 29
        Me.numMainMCPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numMainMCPort.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnSetMainMCPort
        '
        Me.btnSetMainMCPort.Location = New System.Drawing.Point(193, 102)
        Me.btnSetMainMCPort.Name = "btnSetMainMCPort"
        Me.btnSetMainMCPort.Size = New System.Drawing.Size(81, 21)
        Me.btnSetMainMCPort.TabIndex = 28
        Me.btnSetMainMCPort.Text = "Senden"
        Me.btnSetMainMCPort.UseVisualStyleBackColor = True
        '
        'btnCodeConverter
        '
        Me.btnCodeConverter.Location = New System.Drawing.Point(140, 221)
        Me.btnCodeConverter.Name = "btnCodeConverter"
        Me.btnCodeConverter.Size = New System.Drawing.Size(113, 21)
        Me.btnCodeConverter.TabIndex = 27
        Me.btnCodeConverter.Text = "Touch IC Converter"
        Me.btnCodeConverter.UseVisualStyleBackColor = True
        '
        'cboSpecialFunction
        '
        Me.cboSpecialFunction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSpecialFunction.FormattingEnabled = True
        Me.cboSpecialFunction.Items.AddRange(New Object() {"FPGA Speicher auslesen", "FPGA Speicher löschen", "FPGA Speicher brennen", "FPGA Speicher Signatur", "Main Mikrocontroller brennen", "Touch ICs Initialisierung", "Touch IC Abfrage", "ScratchPad löschen"})
        Me.cboSpecialFunction.Location = New System.Drawing.Point(9, 19)
        Me.cboSpecialFunction.Name = "cboSpecialFunction"
        Me.cboSpecialFunction.Size = New System.Drawing.Size(169, 21)
        Me.cboSpecialFunction.TabIndex = 26
        '
        'btnExecuteSpecialFunction
        '
        Me.btnExecuteSpecialFunction.Location = New System.Drawing.Point(184, 19)
        Me.btnExecuteSpecialFunction.Name = "btnExecuteSpecialFunction"
        Me.btnExecuteSpecialFunction.Size = New System.Drawing.Size(133, 21)
        Me.btnExecuteSpecialFunction.TabIndex = 24
        Me.btnExecuteSpecialFunction.Text = "Ausführen"
        Me.btnExecuteSpecialFunction.UseVisualStyleBackColor = True
        '
        'btnCheckPinConnections
        '
        Me.btnCheckPinConnections.Location = New System.Drawing.Point(7, 221)
        Me.btnCheckPinConnections.Name = "btnCheckPinConnections"
        Me.btnCheckPinConnections.Size = New System.Drawing.Size(113, 21)
        Me.btnCheckPinConnections.TabIndex = 23
        Me.btnCheckPinConnections.Text = "Pin Verbindungstest"
        Me.btnCheckPinConnections.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 47)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(138, 13)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "USB Sende-/Empfangstest:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 125)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(153, 13)
        Me.Label13.TabIndex = 21
        Me.Label13.Text = "FPGA Register manuell setzen:"
        '
        'btnSetFPGARegister
        '
        Me.btnSetFPGARegister.Location = New System.Drawing.Point(195, 141)
        Me.btnSetFPGARegister.Name = "btnSetFPGARegister"
        Me.btnSetFPGARegister.Size = New System.Drawing.Size(81, 21)
        Me.btnSetFPGARegister.TabIndex = 20
        Me.btnSetFPGARegister.Text = "Senden"
        Me.btnSetFPGARegister.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(108, 143)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(33, 13)
        Me.Label12.TabIndex = 19
        Me.Label12.Text = "Wert:"
        '
        'numFPGARegisterValue
        '
        Me.numFPGARegisterValue.Hexadecimal = True
        Me.numFPGARegisterValue.Location = New System.Drawing.Point(147, 141)
        Me.numFPGARegisterValue.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numFPGARegisterValue.Name = "numFPGARegisterValue"
        Me.numFPGARegisterValue.Size = New System.Drawing.Size(42, 20)
        Me.numFPGARegisterValue.TabIndex = 18
        Me.numFPGARegisterValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 143)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(49, 13)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Register:"
        '
        'numFPGARegister
        '
        Me.numFPGARegister.Hexadecimal = True
        Me.numFPGARegister.Location = New System.Drawing.Point(60, 141)
        Me.numFPGARegister.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numFPGARegister.Name = "numFPGARegister"
        Me.numFPGARegister.Size = New System.Drawing.Size(42, 20)
        Me.numFPGARegister.TabIndex = 16
        Me.numFPGARegister.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSetDirectionToMC
        '
        Me.btnSetDirectionToMC.Location = New System.Drawing.Point(7, 167)
        Me.btnSetDirectionToMC.Name = "btnSetDirectionToMC"
        Me.btnSetDirectionToMC.Size = New System.Drawing.Size(113, 21)
        Me.btnSetDirectionToMC.TabIndex = 7
        Me.btnSetDirectionToMC.Text = "Set Dir to MC"
        Me.btnSetDirectionToMC.UseVisualStyleBackColor = True
        '
        'btnSetDirectionToChip
        '
        Me.btnSetDirectionToChip.Location = New System.Drawing.Point(140, 167)
        Me.btnSetDirectionToChip.Name = "btnSetDirectionToChip"
        Me.btnSetDirectionToChip.Size = New System.Drawing.Size(113, 21)
        Me.btnSetDirectionToChip.TabIndex = 6
        Me.btnSetDirectionToChip.Text = "Set Dir to Chip"
        Me.btnSetDirectionToChip.UseVisualStyleBackColor = True
        '
        'btnFPGAClock
        '
        Me.btnFPGAClock.Location = New System.Drawing.Point(7, 194)
        Me.btnFPGAClock.Name = "btnFPGAClock"
        Me.btnFPGAClock.Size = New System.Drawing.Size(113, 21)
        Me.btnFPGAClock.TabIndex = 4
        Me.btnFPGAClock.Text = "FPGA Clock"
        Me.btnFPGAClock.UseVisualStyleBackColor = True
        '
        'BX48HardwareTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "BX48HardwareTest"
        Me.Size = New System.Drawing.Size(615, 786)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.numPinConnectChipVariantID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPinNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numCurrent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLCDBL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numVCCIO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numV2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numVCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numVHH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numV1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAMPPin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numVPP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.numChipData0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numChipData1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numChipData2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numChipData3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numChipAddress0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numChipAddress1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numChipAddress2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numChipAddress3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSendTestdataBytesPerPaket, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSendTestdataPackets, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.numMainMCPortValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMainMCPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numFPGARegisterValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numFPGARegister, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboPinState As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents numPinNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnPinConnectSend As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numVPP As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnDacSend As System.Windows.Forms.Button
    Friend WithEvents cboDacChannel As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnSetChipSignals As System.Windows.Forms.Button
    Friend WithEvents btnSendPinConnectChipVariant As System.Windows.Forms.Button
    Friend WithEvents numPinConnectChipVariantID As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSendTestdata As System.Windows.Forms.Button
    Friend WithEvents btnInBuffer As System.Windows.Forms.Button
    Friend WithEvents numChipAddress3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkWeActiv As System.Windows.Forms.CheckBox
    Friend WithEvents chkOeActiv As System.Windows.Forms.CheckBox
    Friend WithEvents chkCeActiv As System.Windows.Forms.CheckBox
    Friend WithEvents numChipData0 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numChipData1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numChipData2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numChipData3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numChipAddress0 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numChipAddress1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numChipAddress2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents numAMPPin As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents numSendTestdataBytesPerPaket As System.Windows.Forms.NumericUpDown
    Friend WithEvents numSendTestdataPackets As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents btnMeasureADC As System.Windows.Forms.Button
    Friend WithEvents chkVHH As System.Windows.Forms.CheckBox
    Friend WithEvents chkVPP As System.Windows.Forms.CheckBox
    Friend WithEvents chkSetVPPOnA9 As CheckBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents btnFPGAClock As Button
    Friend WithEvents btnSetDirectionToMC As Button
    Friend WithEvents btnSetDirectionToChip As Button
    Friend WithEvents Label13 As Label
    Friend WithEvents btnSetFPGARegister As Button
    Friend WithEvents Label12 As Label
    Friend WithEvents numFPGARegisterValue As NumericUpDown
    Friend WithEvents Label11 As Label
    Friend WithEvents numFPGARegister As NumericUpDown
    Friend WithEvents Label14 As Label
    Friend WithEvents btnCheckPinConnections As Button
    Friend WithEvents btnExecuteSpecialFunction As Button
    Friend WithEvents cboSpecialFunction As ComboBox
    Friend WithEvents btnCodeConverter As Button
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents numMainMCPortValue As NumericUpDown
    Friend WithEvents numMainMCPort As NumericUpDown
    Friend WithEvents btnSetMainMCPort As Button
    Friend WithEvents btnPinDriverReset As Button
    Friend WithEvents btnReadCalibration As Button
    Friend WithEvents btnBuzzerSound As Button
    Friend WithEvents cboSoundSelector As ComboBox
    Friend WithEvents numV1 As NumericUpDown
    Friend WithEvents numCurrent As NumericUpDown
    Friend WithEvents numLCDBL As NumericUpDown
    Friend WithEvents Label22 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents numVCCIO As NumericUpDown
    Friend WithEvents numV2 As NumericUpDown
    Friend WithEvents numVCC As NumericUpDown
    Friend WithEvents numVHH As NumericUpDown
    Friend WithEvents Label21 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents btnUSBSpeedTest As Button
    Friend WithEvents btnCodeSnippetSend As Button
    Friend WithEvents btnCodeSnippetReset As Button
    Friend WithEvents btnCodeSnippetTest As Button
    Friend WithEvents btnCodeSnippetRun As Button
    Friend WithEvents btnCodeSnippetStop As Button
    Friend WithEvents btnCodeSnippetDefault As Button
End Class
End Namespace
