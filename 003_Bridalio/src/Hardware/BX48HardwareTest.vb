' Gives a BX48 programmer test form that turns control values into short command packets, sends
' them over the programmer's USB bulk pipes, and checks or logs the replies. Every handler first
' reads SelectedProgrammer, whose getter gives a programmer only when one of model BX48 has been
' set, so nothing is sent otherwise. Most commands go out on the MethodDataOut pipe and are
' answered on ReadDataIn, while the signature read and the buzzer use the Hardware pipes. The
' shared chip database fills the pin-state list that the pin-connect command takes its code from.
' SendCounter carries a sequence byte from one test-data run to the next.
Imports Bridalio.Shared
Imports System.Text
Imports Bridalio.Database
Imports Bridalio.Shared.BXIO

Namespace Hardware
Public Class BX48HardwareTest
    ''' <summary>
    ''' 512 * 1024 = 524288 bytes, used as the length for both reading and programming the FPGA
    ''' configuration memory.
    ''' </summary>
    Const FpgaConfigurationMemorySize As Int32 = 512 * 1024

    Private iSelectedProgrammer As BXProgrammer
    ''' <summary>
    ''' Stays in 0..255 because it is wrapped after each successful test-data run, and it is written
    ''' as the second byte of every test packet.
    ''' </summary>
    Private SendCounter As Integer
    ''' <summary>
    ''' Shared, so one database instance serves every instance of the form.
    ''' </summary>
    Private Shared mDB As SqLiteDb = SqLiteDb.GetInstance(DataBaseEnum.ChipDb, False)

    Public Sub New()
        Call InitializeComponent()

        ' Each row's Code becomes the combo's SelectedValue, which btnPinConnectSend_Click sends
        ' as the pin state byte.
        cboPinState.DataSource = mDB.GetDataTable("SELECT * FROM PinMode ORDER BY Name")
        cboPinState.DisplayMember = "Name"
        cboPinState.ValueMember = "Code"
    End Sub

    Friend Property SelectedProgrammer() As BXProgrammer
        Get
            ' Assigning to the property name inside Get sets the return value and does not call
            ' the setter. The model is checked on every read, so a non-BX48 selection gives
            ' Nothing and a message box each time it is read.
            If iSelectedProgrammer IsNot Nothing AndAlso iSelectedProgrammer.DeviceModel = BxDeviceModel.BX48 Then
                SelectedProgrammer = iSelectedProgrammer
            Else
                MsgBox("Please choose a BX48 programmer first!")
                SelectedProgrammer = Nothing
            End If
        End Get
        Set(value As BXProgrammer)
            iSelectedProgrammer = value
        End Set
    End Property

#Region "DAC's, ADC's, AMP's"

    ''' <summary>
    ''' Insert a DAC Value of type Integer(16bit) into the DAC send buffer
    ''' </summary>
    ''' <param name="array"></param>
    ''' <param name="offset"></param>
    ''' <param name="value"></param>
    ''' <param name="DacChannel"></param>
    ''' <remarks></remarks>
    Private Sub insertDACValue(ByVal array As Byte(), ByVal offset As Integer, ByVal value As Integer, ByVal DacChannel As Byte)
        ' Builds a 3-byte triplet: channel, then the value's high byte, then its low byte. For
        ' example, 1000 on channel 2 gives 2, 3 (1000 \ 256) and 232 (1000 Mod 256).
        array(offset) = DacChannel
        array(offset + 1) = value \ 256
        array(offset + 2) = Fix(value Mod 256)
    End Sub

    Private Sub btnDacSend_Click(sender As Object, e As EventArgs) Handles btnDacSend.Click
        Dim returnvalue As Integer = 0
        If Me.SelectedProgrammer IsNot Nothing Then

            'DAC Value
            Const DacDataLength As Integer = 3
            Const DACElementCount As Integer = 8
            ' The upper bound is 3 * 8 + 1 = 25, so the array holds 26 bytes: the command byte,
            ' the AMP pin byte, and eight 3-byte DAC triplets at offsets 2, 5, ... 23.
            Dim dacdataout(DacDataLength * DACElementCount + 1) As Byte
            Dim dacdatain(3) As Byte

            dacdataout(0) = &H90
            dacdataout(1) = numAMPPin.Value


            Call insertDACValue(dacdataout, 2, numVCC.Value, 0) 'Channel 0 = VCC
            Call insertDACValue(dacdataout, 5, numVCCIO.Value, 1) 'Channel 1 = VCCIO
            Call insertDACValue(dacdataout, 8, numV1.Value, 2) 'Channel 2 = V1
            Call insertDACValue(dacdataout, 11, numV2.Value, 3) 'Channel 3 = V2

            Call insertDACValue(dacdataout, 14, numCurrent.Value, 4) 'Channel 4 = MaxCurrent
            Call insertDACValue(dacdataout, 17, numVPP.Value, 5) 'Channel 5 = VPP
            Call insertDACValue(dacdataout, 20, numVHH.Value, 6) 'Channel 6 = VHH
            Call insertDACValue(dacdataout, 23, numLCDBL.Value, 7) 'Channel 7 = LCD-BL

            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, dacdataout, dacdataout.Length)

            returnvalue = SelectedProgrammer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, dacdatain, 32)
            ' The reply counts as good only when it is exactly 2 bytes long and echoes the command
            ' byte followed by &H5A.
            If returnvalue <> 2 OrElse dacdatain(0) <> &H90 OrElse dacdatain(1) <> &H5A Then
                MsgBox("Übertragungsfehler!")
            End If

        End If
    End Sub

    Private Sub btnMeasureADC_Click(sender As Object, e As EventArgs) Handles btnMeasureADC.Click
        Dim returnvalue As Integer = 0
        If Me.SelectedProgrammer IsNot Nothing Then
            Dim dataout(25) As Byte
            Dim datain(50) As Byte
            Dim sb As New StringBuilder()
            Dim ADC As Integer, Volts As Double
            Dim Measurement As String

            dataout(0) = &H91
            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, dataout, 1)
            returnvalue = SelectedProgrammer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, datain, 32)
            ' Nine channels are decoded from big-endian byte pairs that start at reply byte 2. For
            ' example, bytes 2 and 0 give 512, which scales to 512 / 1024 * 3000 = 1500 before the
            ' channel multiplier.
            For i = 0 To 8
                ADC = (CInt(datain(2 + i * 2)) << 8) + datain(3 + i * 2)

                Volts = ADC / 1024 * 3000 / 1 'Multiply with the voltage divider ratio. For the VCC Channel with 8 resistors ex.
                With sb
                    ' Sets each channel's divider multiplier and label. Index 8 keeps the
                    ' unmultiplied value, and its label is built in the next Select.
                    Select Case i
                        Case 0
                            Volts *= 1
                            Measurement = "Channel 1 - GND Shunt: "
                        Case 1
                            Volts *= 8
                            Measurement = "Channel 2 - AMP Pindriver 2: "
                        Case 2
                            Volts *= 2
                            Measurement = "Channel 3 - Battery: "
                        Case 3
                            Volts *= 8
                            Measurement = "Channel 4 - AMP Pindriver 1: "
                        Case 4
                            Volts *= 3
                            Measurement = "Channel 5 - VCC: "
                        Case 5
                            Volts *= 8
                            Measurement = "Channel 6 - V1: " 'M3, V1 = BZ - GND = 1.241V
                        Case 6
                            Volts *= 8
                            Measurement = "Channel 7 - VMain2: " '14 V
                        Case 7
                            Volts *= 3
                            Measurement = "Channel 8 - V2: "
                        Case Else
                            Measurement = ""
                    End Select

                    Select Case i
                        Case 0
                            ' Shifts the channel-1 reading by 50 and divides it by 6, never going
                            ' below 0. For example, 110 gives 10.00.
                            Dim gndIo As Double = Math.Max(0, (Volts - 50.00) / 6.00)
                            .AppendLine(String.Format("Channel 1 - GNDIO Current: {0:0.00}mA ({1:0,000}V)", gndIo, Volts))
                        Case 8
                            ' Channel 9 uses its raw scaled value. For example, 776 + 2.86 * 25 =
                            ' 847.5 gives 25.00.
                            Dim Temperature As Double = (Volts - 776.00) / 2.86
                            .AppendLine(String.Format("Channel 9 - Temperature: {0:0.00}°C ({1:0,000}V)", Temperature, Volts))
                        Case Else
                            .AppendLine(Measurement & String.Format("{0:0,000}", Volts) & "V")
                    End Select

                End With
            Next

            txtLog.Text = sb.ToString
        End If
    End Sub

    Private Sub btnSetChipSignals_Click(sender As Object, e As EventArgs) Handles btnSetChipSignals.Click
        If Me.SelectedProgrammer IsNot Nothing Then

            ' The 11-byte packet holds the command byte, then four data bytes and four address
            ' bytes (each highest-numbered control first), then two flag bytes.
            Dim claComand(10) As Byte

            Dim andValue As Byte

            'Chip Data
            claComand(0) = &HE0
            claComand(1) = numChipData3.Value
            claComand(2) = numChipData2.Value
            claComand(3) = numChipData1.Value
            claComand(4) = numChipData0.Value

            ' Chip Address
            claComand(5) = numChipAddress3.Value
            claComand(6) = numChipAddress2.Value
            claComand(7) = numChipAddress1.Value
            claComand(8) = numChipAddress0.Value

            ' Control flags are CE = 1, WE = 2 and OE = 4, so CE and OE checked give 5.
            andValue = 0
            If chkCeActiv.Checked Then
                andValue += 1
            End If
            If chkWeActiv.Checked Then
                andValue += 2
            End If
            If chkOeActiv.Checked Then
                andValue += 4
            End If
            claComand(9) = andValue

            ' Power flags are VPP = 1, VPP on A9 = 2 and VHH = 4.
            andValue = 0
            If chkVPP.Checked Then
                andValue += 1
            End If
            If chkSetVPPOnA9.Checked Then
                andValue += 2
            End If
            If chkVHH.Checked Then
                andValue += 4
            End If
            claComand(10) = andValue
            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, claComand, 11)
        End If
    End Sub

    Private Sub btnPinConnectSend_Click(sender As Object, e As EventArgs) Handles btnPinConnectSend.Click
        If Me.SelectedProgrammer IsNot Nothing Then

            Dim pinConnect(2) As Byte

            ' The packet is the command byte, the pin number, and the selected PinMode code.
            pinConnect(0) = &HB4
            pinConnect(1) = numPinNumber.Value
            pinConnect(2) = cboPinState.SelectedValue


            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, pinConnect, pinConnect.Length)
        End If
    End Sub

#End Region

    Private Sub btnSendPinConnectChipVariant_Click(sender As Object, e As EventArgs) Handles btnSendPinConnectChipVariant.Click
        If Me.SelectedProgrammer IsNot Nothing Then
            ' Loads the chip variant with the entered ID and sets the job type to ProgramChip
            ' while voltages and pins are set up and the first memory's program sequence is sent.
            ' The job type is then put back to None.
            SelectedProgrammer.SetChipVariant(numPinConnectChipVariantID.Value, "PinConTest")
            SelectedProgrammer.ChipWorkData.JobType = BxProgrammerJob.ProgramChip
            SelectedProgrammer.SetupVoltageAndPinConnect(SelectedProgrammer.ChipWorkData, BxVerifyVoltages.Nominal, BxPinConnectMode.Standard)
            SelectedProgrammer.SendSequenzToProgrammer(SelectedProgrammer.ChipWorkData, SelectedProgrammer.ChipWorkData.ChipData.ChipMemories(0).ProgramChipMethod)
            SelectedProgrammer.ChipWorkData.JobType = BxProgrammerJob.None
        End If
    End Sub

    Private Sub btnSendTestdata_Click(sender As Object, e As EventArgs) Handles btnSendTestdata.Click
        Dim returnvalue As Integer, dataBytesPerPaket As Integer, packetCount As Integer, i As Integer
        If Me.SelectedProgrammer IsNot Nothing Then
            dataBytesPerPaket = numSendTestdataBytesPerPaket.Value

            ' Odd packet sizes are refused before anything is sent.
            If (dataBytesPerPaket Mod 2) <> 0 Then
                MsgBox("Nur gerade Byteanzahlen zugelassen!")
                Exit Sub
            End If

            Dim testData(dataBytesPerPaket - 1) As Byte
            ' The receive buffer is larger than one packet, so a longer reply still fits and then
            ' fails the length check below.
            Dim datain((dataBytesPerPaket - 1) + 6 + 64) As Byte
            Dim rndData As New Random()

            packetCount = numSendTestdataPackets.Value

            For i = 1 To packetCount
                ' Each packet is random data whose first two bytes are overwritten with the
                ' command byte and the current SendCounter. Every packet in one run therefore
                ' carries the same counter.
                rndData.NextBytes(testData)
                testData(0) = &HE1
                testData(1) = SendCounter
                SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, testData, testData.Length)
                returnvalue = SelectedProgrammer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, datain, datain.Length)

                For b1 = 0 To (dataBytesPerPaket - 1)
                    ' Any byte that differs, or a reply length other than the packet size, logs
                    ' the sent and received bytes and ends the run. In that case SendCounter is
                    ' not advanced.
                    If testData(b1) <> datain(b1) Or returnvalue <> dataBytesPerPaket Then
                        txtLog.Text += "Fehler bei Paket " & i & ", Byte " & (b1 + 1) & "!" & Environment.NewLine
                        txtLog.Text += "Gesendet: " & Formating.GetStringFromByteArray(testData, "{0:X2}, ", -1) & Environment.NewLine
                        txtLog.Text += "Empfangen: " & Formating.GetStringFromByteArray(datain, "{0:X2}, ", returnvalue) & Environment.NewLine & Environment.NewLine
                        Exit Sub
                    End If
                Next
            Next

            txtLog.Text += "Es wurden " & numSendTestdataPackets.Value & " Paket(e) mit jeweils " & dataBytesPerPaket & " Bytes verschickt und korrekt zurück erhalten." & Environment.NewLine & Environment.NewLine
            ' The counter advances only after all packets have come back intact, wrapping 255 to
            ' 0.
            SendCounter += 1
            If SendCounter > 255 Then SendCounter = 0
        End If
    End Sub

    Private Sub btnCheckPinConnections_Click(sender As Object, e As EventArgs) Handles btnCheckPinConnections.Click
        If SelectedProgrammer IsNot Nothing Then
            Dim dataOut As Byte() = New Byte(0) {&HB5}
            Dim dataIn(95) As Byte
            Dim sb As New StringBuilder
            Dim returnvalue As Integer

            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, dataOut, dataOut.Length)
            returnvalue = SelectedProgrammer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, dataIn, dataIn.Length)
            sb.AppendLine("Pin Verbindungstest:")
            ' The reply is read as pairs of pin number and status. For example, a 6-byte reply
            ' gives three lines.
            For i As Integer = 0 To (returnvalue / 2) - 1
                sb.AppendLine("Pin " & dataIn(i * 2) & " Status: " & dataIn(i * 2 + 1))
            Next

            txtLog.Text = sb.ToString()
        End If
    End Sub

    Private Sub btnFPGAClock_Click(sender As Object, e As EventArgs) Handles btnFPGAClock.Click
        If Me.SelectedProgrammer IsNot Nothing Then

            Dim clkPulse As Byte() = New Byte(0) {&HE2}

            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, clkPulse, clkPulse.Length)

        End If
    End Sub

    Private Sub btnSetMainMCPort_Click(sender As Object, e As EventArgs) Handles btnSetMainMCPort.Click
        If Me.SelectedProgrammer IsNot Nothing Then
            ' A 3-byte packet: the command byte, the port number and the value.
            Dim dataOut As Byte() = New Byte(2) {&HE6, numMainMCPort.Value, numMainMCPortValue.Value}

            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, dataOut, dataOut.Length)
        End If
    End Sub

    Private Sub btnSetFPGARegister_Click(sender As Object, e As EventArgs) Handles btnSetFPGARegister.Click
        If Me.SelectedProgrammer IsNot Nothing Then
            ' Same 3-byte layout as the main controller port command: the command byte, the
            ' register number and the value.
            Dim dataOut As Byte() = New Byte(2) {&HE3, numFPGARegister.Value, numFPGARegisterValue.Value}

            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, dataOut, dataOut.Length)
        End If
    End Sub

    Private Sub btnSetDirectionToMC_Click(sender As Object, e As EventArgs) Handles btnSetDirectionToMC.Click
        If Me.SelectedProgrammer IsNot Nothing Then

            Dim outputDirection As Byte() = New Byte(0) {&HE4}

            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, outputDirection, outputDirection.Length)
        End If
    End Sub

    Private Sub btnSetDirectionToChip_Click(sender As Object, e As EventArgs) Handles btnSetDirectionToChip.Click
        If Me.SelectedProgrammer IsNot Nothing Then

            Dim outputDirection As Byte() = New Byte(0) {&HE5}

            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, outputDirection, outputDirection.Length)
        End If
    End Sub

    Private Sub btnInBuffer_Click(sender As Object, e As EventArgs) Handles btnInBuffer.Click
        If Me.SelectedProgrammer IsNot Nothing Then

            Dim returnbuffer As Byte() = New Byte(63) {}
            Dim returnvalue As Integer

            ' Reads whatever is pending on ReadDataIn without sending a command first. Only the
            ' returned count of bytes is written to the log.
            returnvalue = SelectedProgrammer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, returnbuffer, 64)

            txtLog.Text += "Empfangen: " & Formating.GetStringFromByteArray(returnbuffer, "{0:X2}, ", returnvalue) & Environment.NewLine & Environment.NewLine

        End If
    End Sub

    Private Sub Bx48FpgaConfigurationMemoryReadSignature()
        ' Two bytes are sent, and the second stays 0.
        Dim ClaCommand(1) As Byte
        Dim bxreturnvalue(63) As Byte
        Dim returnvalue As Integer
        Dim msg As String

        ClaCommand(0) = &HE3

        ' Uses the Hardware pipes, not the Method pipes used by the other test commands.
        SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, ClaCommand, ClaCommand.Length)
        returnvalue = SelectedProgrammer.UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, bxreturnvalue, bxreturnvalue.Length)

        ' A reply of any length other than 6, or one without the echoed command byte, throws
        ' instead of showing a result.
        If returnvalue <> 6 OrElse bxreturnvalue(0) <> &HE3 Then
            Throw New Exception("BX48 communication error!")
        Else
            ' Bytes 1 to 3 are compared with the expected signature, and byte 4 is shown as the
            ' status register whether or not they match.
            If bxreturnvalue(1) = &H20 And bxreturnvalue(2) = &H20 And bxreturnvalue(3) = &H13 Then
                msg = "Signatur passt!" & Environment.NewLine
            Else
                msg = "Signatur FEHLER!" & Environment.NewLine
            End If
            msg &= String.Format("Gelesen: {0:X}, {1:X}, {2:X}", bxreturnvalue(1), bxreturnvalue(2), bxreturnvalue(3)) & Environment.NewLine
            msg &= String.Format("Status Register: {0:X}", bxreturnvalue(4))
            MsgBox(msg)
        End If
    End Sub
    Private Sub btnExecuteSpecialFunction_Click(sender As Object, e As EventArgs) Handles btnExecuteSpecialFunction.Click
        Dim start As DateTime = DateTime.Now
        Dim bxreturnvalue(524288) As Byte
        Dim msg As String
        Dim emptyFlash As Boolean
        Dim i As Integer

        ' DoEvents lets the log text and wait cursor appear before the blocking USB work starts.
        ' The runtime measured below includes that time.
        txtLog.Text = "Die Funktion wird ausgeführt. Dieses kann einige Sekunden dauern..." & Environment.NewLine
        Me.Cursor = Cursors.WaitCursor           '<- Mousezeiger verdeckt eine Sanduhr
        Application.DoEvents()

        If Me.SelectedProgrammer IsNot Nothing Then

            ' Both sides are upper-cased, so the combo text matches its case label regardless of
            ' letter case.
            Select Case Convert.ToString(cboSpecialFunction.SelectedItem).ToUpper()
                Case "FPGA Speicher auslesen".ToUpper()

                    emptyFlash = True
                    ' The preallocated buffer is replaced by the array the read returns, so the
                    ' emptiness scan covers the returned length.
                    bxreturnvalue = SelectedProgrammer.Bx48FpgaConfigurationMemoryRead(0, FpgaConfigurationMemorySize)

                    ' The memory counts as empty only if every byte is 255. The scan stops at the
                    ' first other value.
                    For i = 0 To bxreturnvalue.GetUpperBound(0)
                        If bxreturnvalue(i) <> 255 Then
                            emptyFlash = False
                            Exit For
                        End If
                    Next i

                    msg = Application.StartupPath & "\FPGA M25P40.bin"
                    ' The image is saved next to the application whether or not it is empty.
                    BxFileIO.SaveFile(msg, HexFileFormat.Binary, bxreturnvalue, -1, 32)
                    txtLog.Text += "Daten gespeichert unter: " & msg & Environment.NewLine

                    If emptyFlash Then MsgBox("Der FPGA Konfigurationsspeicher ist leer!")

                Case "FPGA Speicher löschen".ToUpper()

                    ' Erase reports success as a Boolean, and the log line follows it.
                    If SelectedProgrammer.Bx48FpgaConfigurationMemoryErase(Nothing, 0, 0) Then
                        txtLog.Text += "FPGA Konfigurationsspeicher gelöscht!"
                    Else
                        txtLog.Text += "Fehler beim Löschen des FPGA Konfigurationsspeicher!"
                    End If

                Case "FPGA Speicher brennen".ToUpper()

                    msg = "X:\Softwareentwicklung\VHDL\BX48\output_file.rpd"
                    txtLog.Text += "Daten geladen von: " & msg & Environment.NewLine

                    ' Programs FpgaConfigurationMemorySize bytes from the fixed image file and
                    ' logs the Boolean result.
                    If SelectedProgrammer.Bx48FpgaConfigurationMemoryProgram(msg, Nothing, 0, 0, 0, FpgaConfigurationMemorySize) Then
                        txtLog.Text += "FPGA Konfigurationsspeicher programmiert!"
                    Else
                        txtLog.Text += "Fehler beim Programmieren des FPGA Konfigurationsspeicher!"
                    End If


                Case "FPGA Speicher Signatur".ToUpper()

                    Call Bx48FpgaConfigurationMemoryReadSignature()


                Case "Main Mikrocontroller brennen".ToUpper()

                    msg = "C:\Users\Bridalio\Documents\Checkout\Bx48Firmware\Silabs\BX48-Main\BX48-Main\out\Main.hex"
                    txtLog.Text += "Daten geladen von: " & msg & Environment.NewLine

                    Bridalio.Windows.Forms.BxMsgBox.ShowInfoDialog(Nothing, "firmware updates for this device are currently not supported on this OS, but it's in progress. please use a windows OS in the meantime.")
                    txtLog.Text += "Fehler beim Programmieren des Main Mikrocontroller Flashspeichers!"


                Case "Touch IC Abfrage".ToUpper()
                    Dim keyCode As BxTouchKey

                    ' The key code is logged by its enum name.
                    keyCode = SelectedProgrammer.BX48GetTouchKey()

                    txtLog.Text += "Key: " & keyCode.ToString() & Environment.NewLine

                Case "ScratchPad löschen".ToUpper()
                    If SelectedProgrammer IsNot Nothing Then
                        Dim returnvalue As Integer
                        Dim dataout_M(0), datain_M(31) As Byte
                        dataout_M(0) = &HA1

                        SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, dataout_M, dataout_M.Length)
                        returnvalue = SelectedProgrammer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, datain_M, 32)
                        ' Uses the same 2-byte echo-plus-&H5A acknowledgement check as the DAC
                        ' command.
                        If returnvalue <> 2 OrElse datain_M(0) <> &HA1 OrElse datain_M(1) <> &H5A Then
                            MsgBox("Übertragungsfehler!")
                        End If
                    End If

                ' An unknown or empty selection restores the cursor and returns before the runtime
                ' line, since nothing ran.
                Case Else
                    MsgBox("Bitte wählen Sie eine Funktion aus der Combobox!")
                    cboSpecialFunction.Focus()
                    Me.Cursor = Cursors.Default
                    Exit Sub
            End Select

            Dim runtime As TimeSpan = DateTime.Now - start
            txtLog.Text += String.Format("Laufzeit: {0:0.###} Sekunden", runtime.TotalSeconds)
        End If
        ' Also reached when no BX48 is selected, so the wait cursor is always reset on normal
        ' exit.
        Me.Cursor = Cursors.Default               '<- Mouse wieder auf Pfeil setzen
    End Sub

    Private Sub btnCodeConverter_Click(sender As Object, e As EventArgs) Handles btnCodeConverter.Click
        BxTouchICCodeConverter.Show()
    End Sub

    Private Sub btnPinDriverReset_Click(sender As Object, e As EventArgs) Handles btnPinDriverReset.Click
        Dim returnvalue As Integer
        If Me.SelectedProgrammer IsNot Nothing Then
            Dim dataout(0) As Byte, datain(1) As Byte
            dataout(0) = &HB8
            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, dataout, dataout.Length)
            ' Reads a 2-byte reply, but its contents are not checked.
            returnvalue = SelectedProgrammer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, datain, datain.Length)
        End If
    End Sub


    Private Sub btnReadCalibration_Click(sender As Object, e As EventArgs) Handles btnReadCalibration.Click
        ' The getter's BX48 check and message apply here too, and its result is passed on as it
        ' is.
        txtLog.Text = BxProgrammerReadCalibrationValues.ReadCalibrationValues(SelectedProgrammer)
    End Sub

    Private Sub btnBuzzerSound_Click(sender As Object, e As EventArgs) Handles btnBuzzerSound.Click
        If Me.SelectedProgrammer IsNot Nothing Then
            Dim numberOfBytes As Integer

            numberOfBytes = numSendTestdataBytesPerPaket.Value

            ' The sound command is &H90 plus the selected index. For example, index 2 sends &H92.
            Dim sound As Byte() = New Byte(0) {&H90 + cboSoundSelector.SelectedIndex}

            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, sound, sound.Length)
        End If
    End Sub


    Private Sub btnUSBSpeedTest_Click(sender As Object, e As EventArgs) Handles btnUSBSpeedTest.Click
        If SelectedProgrammer IsNot Nothing Then
            Dim bytesPerPacket As Integer = 512, totalBytes As Integer = BxConstants.Megabyte * 2
            ' Splits totalBytes into 512-byte requests.
            Dim packetCount As Integer = CInt(totalBytes / bytesPerPacket)
            Dim dataOut As Byte() = New Byte(3) {}, dataIn((bytesPerPacket * 2) - 1) As Byte, sw As New BxStopWatch()

            dataOut(0) = &HE7
            dataOut(1) = 0
            ' Bytes 2 and 3 carry the request size big-endian. 512 gives 2 and 0.
            dataOut(2) = (bytesPerPacket >> 8) And 255
            dataOut(3) = bytesPerPacket And 255

            sw.Start()
            For i As Integer = 1 To packetCount
                SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, dataOut, dataOut.Length)
                ' Each request is answered with up to twice the request size, and the return count
                ' is ignored.
                SelectedProgrammer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, dataIn, bytesPerPacket * 2)
            Next
            sw.Stop()

            ' The byte total shown is computed as totalBytes * 2, not summed from the replies.
            MsgBox("USB Transfer finished: " & (totalBytes * 2) & " Bytes received. Time: " & sw.ElapsedTime.TotalMilliseconds)
        End If
    End Sub

    Private Sub btnCodeSnippetSend_Click(sender As Object, e As EventArgs) Handles btnCodeSnippetSend.Click
        If Me.SelectedProgrammer IsNot Nothing Then
            Dim dataout(0) As Byte, datain(1) As Byte
            ' The code-snippet handlers each send one command byte and read a 2-byte reply without
            ' checking it. They differ only in the command value, &HEA to &HEE.
            dataout(0) = &HEA
            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, dataout, dataout.Length)
            SelectedProgrammer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, datain, datain.Length)
        End If
    End Sub

    Private Sub btnCodeSnippetRun_Click(sender As Object, e As EventArgs) Handles btnCodeSnippetRun.Click
        If Me.SelectedProgrammer IsNot Nothing Then
            Dim dataout(0) As Byte, datain(1) As Byte

            dataout(0) = &HEB
            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, dataout, dataout.Length)
            SelectedProgrammer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, datain, datain.Length)
        End If
    End Sub

    Private Sub btnCodeSnippetStop_Click(sender As Object, e As EventArgs) Handles btnCodeSnippetStop.Click
        If Me.SelectedProgrammer IsNot Nothing Then
            Dim dataout(0) As Byte, datain(1) As Byte

            dataout(0) = &HEC
            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, dataout, dataout.Length)
            SelectedProgrammer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, datain, datain.Length)
        End If
    End Sub

    Private Sub btnCodeSnippetReset_Click(sender As Object, e As EventArgs) Handles btnCodeSnippetReset.Click
        If Me.SelectedProgrammer IsNot Nothing Then
            Dim dataout(0) As Byte, datain(1) As Byte
            dataout(0) = &HED
            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, dataout, dataout.Length)
            SelectedProgrammer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, datain, datain.Length)
        End If
    End Sub

    Private Sub btnCodeSnippetDefault_Click(sender As Object, e As EventArgs) Handles btnCodeSnippetDefault.Click
        If Me.SelectedProgrammer IsNot Nothing Then
            Dim dataout(0) As Byte, datain(1) As Byte
            dataout(0) = &HEE
            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, dataout, dataout.Length)
            SelectedProgrammer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, datain, datain.Length)
        End If
    End Sub
End Class
End Namespace
