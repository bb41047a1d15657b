' Windows Forms test panel for a BXT1 USB device, with one handler per button. Each handler first
' refreshes the device manager's programmer list, reads the current BXT1 through the mBXT1
' property and stops if none is present. It then writes a one-byte command code to the
' MethodDataOut pipe and reads replies from ReadDataIn. The function test keeps reading replies
' until an end or unknown code arrives.
Imports Bridalio.Database
Imports Bridalio.Shared.Diagnostics
Imports System.Text

Namespace Hardware
Public Class BXT1HardwareTest

    Private Shared mDB As SqLiteDb = SqLiteDb.GetInstance(DataBaseEnum.ChipDb, False)


    ''' <summary>
    ''' Sends command 48 with the chosen channel index and a scaled value. The reply must be exactly
    ''' two bytes, echoing 48 and then 90, or a transfer error is shown.
    ''' </summary>
    Private Sub btnDacSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDacSend.Click
        Dim cmd(4) As Byte
        Dim res(3) As Byte
        Dim readLen As Integer
        Dim value As Byte

        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        If mBXT1 Is Nothing Then MsgBox("Please connect a BXT1 first!") : Exit Sub

        cmd(0) = 48
        cmd(1) = CType(cboDacChannel.SelectedIndex, Byte)
        ' Integer division by 100 truncates, so 1234 gives 12.
        value = CType(Fix(CInt(numDacValue.Value) / 100), Byte)
        cmd(2) = value

        ' Only the first four bytes of the five-byte buffer are sent, and cmd(3) stays zero.
        mBXT1.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, cmd, 4)
        readLen = mBXT1.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, res, 32)

        If (readLen <> 2) OrElse (res(0) <> 48) OrElse (res(1) <> 90) Then
            MsgBox("Übertragungsfehler!")
        End If
    End Sub

    ''' <summary>
    ''' Not cached. Each access asks the manager again, so a handler sees the device found by its
    ''' own UpdateProgrammerCollection call.
    ''' </summary>
    Private ReadOnly Property mBXT1() As BXT1
        Get
            Return BxUsbDeviceManager.Singleton.BXT1
        End Get
    End Property

    Private Sub btnMeasureADC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMeasureADC.Click
        Dim cmd(25) As Byte
        Dim res(50) As Byte
        Dim readLen As Integer
        Dim value As Double
        Dim lLog As New StringBuilder

        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        If mBXT1 Is Nothing Then MsgBox("Please connect a BXT1 first!") : Exit Sub

        cmd(0) = 32
        mBXT1.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, cmd, 2)
        readLen = mBXT1.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, res, 32)
        ' Channel 7 reads bytes 16 and 17, so fewer than 18 bytes cannot hold all eight readings.
        If readLen < 18 Then MsgBox("Übertragungsfehler!") : Exit Sub

        Dim lChannel As Integer

        For lChannel = 0 To 7
            ' Each channel is a big-endian 16-bit pair starting at index 2: channel 0 uses bytes 2
            ' and 3, and channel n uses bytes 2+2n and 3+2n.
            Dim lADCVal As Integer = (CInt(res(2 + (lChannel * 2))) << 8) + res(3 + (lChannel * 2))

            ' Maps a 12-bit count onto 0–3000, so 2048 becomes 1500. A ×8 channel then shows
            ' 12000.
            value = lADCVal / 4096 * 3000 / 1

            Dim lText As String = ""
            Select Case lChannel
                Case 0 : value = value * 8 : lText = "Channel 0 - OPV_AMP: "
                Case 1 : value = value * 8 : lText = "Channel 1 - V1: "
                Case 2 : value = value * 4 : lText = "Channel 2 - V2: "
                Case 3 : value = value * 4 : lText = "Channel 3 - VCC: "
                Case 4 : value = value * 4 : lText = "Channel 4 - VCCIO: "
                Case 5 : value = CType(value, Double) : lText = "Channel 5 - not used: "
                Case 6 : value = CType(value, Double) : lText = "Channel 6 - not used: "
                Case 7 : value = CType(value, Double) : lText = "Channel 7 - not used: "
            End Select

            Select Case lChannel
                Case 0, 1, 2, 3, 4
                    ' Only channels 0–4 are logged. The format groups digits and pads to at least
                    ' four digits, so 1500 prints as 1,500 where the culture's group separator is
                    ' a comma.
                    lLog.AppendLine(lText & [String].Format("{0:0,000}", value) & "V")
            End Select

        Next

        txtLog.Text = lLog.ToString
    End Sub

    Private Sub btnBootloader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBootloader.Click
        Dim cmd(1) As Byte

        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        If mBXT1 Is Nothing Then MsgBox("Please connect a BXT1 first!") : Exit Sub

        cmd(0) = 85

        ' Command 85 is sent alone, and no reply is read.
        mBXT1.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, cmd, 1)
    End Sub

    Private Sub btnFunctionTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunctionTest.Click

        Dim cmd(25) As Byte
        Dim res(50) As Byte
        Dim failCount As Integer = 0
        Dim infoLog As String = ""

        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        If mBXT1 Is Nothing Then MsgBox("Please connect a BXT1 first!") : Exit Sub

        Me.Cursor = Cursors.WaitCursor

        txtLog.Text = ""
        Try
            cmd(0) = 64
            mBXT1.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, cmd, 1)

            ' This first reply is read and discarded. Only replies from the loop are interpreted.
            mBXT1.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, res, 32)

            Do
                mBXT1.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, res, 32)

                ' Dispatches on each reply's first byte. Code 64 ends the test with a summary.
                ' Codes 208–223 are collected as debug lines. Code 224 is one deviation row. Any
                ' other code dumps the whole buffer in hex and stops.
                Select Case res(0)
                    Case 64
                        If failCount = 0 Then
                            txtLog.Text += "ASIC ist OK"
                        Else
                            txtLog.Text += "Test fehlgeschlagen! " & failCount & " Abweichung(en)."
                        End If
                        Exit Do
                    Case 208 To 223
                        infoLog += "Debuginfo " & Hex(res(0)) & " / " & Hex(res(1)) & Environment.NewLine
                    Case 224
                        If failCount = 0 Then
                            ' The column header is written once, before the first deviation,
                            ' because failCount is still zero then.
                            txtLog.Text += "Test" & vbTab & "Pin" & vbTab & "Ist" & vbTab & "Soll" & Environment.NewLine
                        End If

                        txtLog.Text += res(1) & vbTab
                        txtLog.Text += res(2) & vbTab

                        ' Tests below 60 report the measured value in tenths of a volt, so 33
                        ' shows as 3.3V. Other tests check a pin bit.
                        If res(1) < 60 Then
                            txtLog.Text += [String].Format("{0:0.0}V", res(3) / 10) & vbTab
                            txtLog.Text += [String].Format("({0:0.0}V", res(4) / 10) & " - " & [String].Format("{0:0.0}V)", res(5) / 10) & Environment.NewLine
                        Else
                            ' Shows High when res(3) equals the bit for the pin within its group
                            ' of eight. For pin 10 that is 2^1 = 2.
                            If (2 ^ ((res(2) - 1) Mod 8) = res(3)) Then
                                txtLog.Text += "High" & vbTab
                            Else
                                txtLog.Text += Hex(res(3)) & vbTab
                            End If

                            txtLog.Text += [String].Format("({0:0.0}V", res(4) / 10) & " - " & [String].Format("{0:0.0}V)", res(5) / 10) & Environment.NewLine
                        End If
                        failCount += 1
                    Case Else
                        txtLog.Text = Bridalio.Shared.Formating.GetStringFromByteArray(res, "{0:X2}, ", -1)
                        Exit Do
                End Select
            Loop
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MsgBox("Übertragungsfehler! ASIC ist wahrscheinlich defekt und hat das Testgerät kurzgeschlossen. Bitte das Gerät vom USB Port abziehen und neu anstecken!" & Environment.NewLine & Environment.NewLine & ex.ToString)

            ' Once the error message is acknowledged, the USB device is reset.
            mBXT1.UsbConnection.ResetDevice()
        Finally
            ' Runs on success and on failure, so collected debug lines always follow the result
            ' text.
            txtLog.Text += Environment.NewLine & Environment.NewLine & infoLog
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
