' Holds the BX40 live pin test and the list handlers for the BX32 and BX40 test lists. A list
' handler turns a chosen entry into checked pin radio buttons and voltage combo indices, then
' shows the entry's info text. BX40RadioButtonChanged reads those BX40 radio buttons, packs them
' into bit masks and sends them to the selected programmer. The live-mode checkbox is shared: the
' list handlers switch it on, and the send step runs only while it is on.
Imports Bridalio.Graphics.Drawing2D
Imports Bridalio.Windows.Forms

Namespace Hardware

  Partial Public Class BxHardwareTestGui
    Inherits Global.System.Windows.Forms.UserControl

#Region " Bx42 Plug-In "

#Region " Bx40 Adapter "

    ''' <summary>
    ''' Builds the BX40 pin masks from the radio buttons and applies them to the hardware. It only
    ''' sends anything when a BX40 programmer is selected, live mode is on and the ready check
    ''' passes.
    ''' </summary>
    Private Sub BX40RadioButtonChanged()
      Dim PinVPPMask As Byte = 0
      Dim PinVCCMask As Byte = 0
      Dim PinVCCMask2 As Byte = 0


      ' Guard: with no programmer, or a programmer of another model, the user is told and nothing
      ' is touched.
      If UC_Programmer.SelectedBxProgrammer Is Nothing OrElse UC_Programmer.SelectedBxProgrammer.DeviceModel <> BxDeviceModel.BX40 Then
        BxMsgBox.ShowDialog("Please select a BX40 programmer first!")
        Exit Sub
      End If

      ' With live mode off, the method returns silently with no message.
      If C_LiveMode.Checked = True Then
        If BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(UC_Programmer.SelectedBxProgrammer, True) = True Then
          ' Each VPP button adds its own power of two, so the sum works as a bitwise OR. For
          ' example, pins 1 and 28 checked give 1 + 8 = 9.
          If R_BX40_Pin1VPP.Checked = True Then PinVPPMask += 1
          If R_BX40_Pin5VPP.Checked = True Then PinVPPMask += 2
          If R_BX40_Pin7VPP.Checked = True Then PinVPPMask += 4
          If R_BX40_Pin28VPP.Checked = True Then PinVPPMask += 8
          If R_BX40_Pin30VPP.Checked = True Then PinVPPMask += 16
          If R_BX40_Pin31VPP.Checked = True Then PinVPPMask += 32
          If R_BX40_Pin26VPP.Checked = True Then PinVPPMask += 64
          If R_BX40_Pin29VPP.Checked = True Then PinVPPMask += 128


          ' Bits 1 to 16 of this byte select VCC pins. The GND buttons below fill the upper three
          ' bits of the same byte.
          If R_BX40_Pin40VCC.Checked = True Then PinVCCMask += 1
          If R_BX40_Pin36VCC.Checked = True Then PinVCCMask += 2
          If R_BX40_Pin34VCC.Checked = True Then PinVCCMask += 4
          If R_BX40_Pin32VCC.Checked = True Then PinVCCMask += 8
          If R_BX40_Pin24VCC.Checked = True Then PinVCCMask += 16
          ' Pin 29 VCC has no free bit left in the first byte, so it goes into a second mask as
          ' bit 128.
          If R_BX40_Pin29VCC.Checked = True Then PinVCCMask2 += 128


          ' GND pins share the VCC mask as bits 32, 64 and 128. Pin 20 plus pin 24 VCC therefore
          ' gives 32 + 16 = 48.
          If R_BX40_Pin20GND.Checked = True Then PinVCCMask += 32
          If R_BX40_Pin1130GND.Checked = True Then PinVCCMask += 64
          If R_BX40_Pin21GND.Checked = True Then PinVCCMask += 128


          Try
            ' The pin driver is switched off before the new connection is sent, so the old pin
            ' setup is not live while the masks change.
            UC_Programmer.SelectedBxProgrammer.DeactivatePinDriver(True)
            Dim PinConnection As New BxPinConnectionBx3240
            PinConnection.VPPMaskOn = PinVPPMask
            PinConnection.VCCMaskOn = PinVCCMask
            PinConnection.VCCMaskOn2 = PinVCCMask2
            ' Needs the selected programmer to be a BxProgrammerBX3248, because BX3240PinConnect
            ' is only reached through that cast.
            CType(UC_Programmer.SelectedBxProgrammer, BxProgrammerBX3248).BX3240PinConnect(0, PinConnection, 8, "Eprom")
            BX40SetVoltages()
            ' The VPP driver is switched on last, after pins and voltages are set. It stays
            ' untouched when no VPP pin is chosen (mask 0).
            If PinVPPMask <> 0 Then UC_Programmer.SelectedBxProgrammer.SetVppDriver(True)
            ' With digital high ticked, three fixed raw writes follow. Their values do not depend
            ' on the masks.
            If C_DigitalHigh.Checked = True Then
              UC_Programmer.SelectedBxProgrammer.DirectAccess(&H80, &HFF)
              UC_Programmer.SelectedBxProgrammer.DirectLatchAccess(New Byte() {&HFE, &H27, &H7C, &HFF, &H7C, &H0, &H0, &H0, &H0})
              UC_Programmer.SelectedBxProgrammer.DirectAccess(&HB0, &H80)
            End If
          Catch ex As Exception
            ' Any failing step shows its message and skips the steps after it. A driver already
            ' switched off at that point stays off.
            BxMsgBox.ShowDialog(ex.Message)
          End Try
        End If
      End If
    End Sub


#End Region

#End Region

    'BX32
    Private Sub L_BX32_SelectedIndexChanged(sender As Object, e As EventArgs) Handles L_BX32.SelectedIndexChanged
      ' Live mode is switched on before any radio button or combo changes, so the selection is
      ' applied to the hardware.
      C_LiveMode.Checked = True
      Select Case L_BX32.Text
        ' The three digital entries all check the same eight digital buttons. The combined entries
        ' then also set voltages.
        Case "Digital all", "Digital all / VPP12.5V VCC6.5V", "Digital all / VPP12.5V"
          R_BX32_Pin1Dig.Checked = True
          R_BX32_Pin3Dig.Checked = True
          R_BX32_Pin24Dig.Checked = True
          R_BX32_Pin26Dig.Checked = True
          R_BX32_Pin1220Dig.Checked = True
          R_BX32_Pin28Dig.Checked = True
          R_BX32_Pin30Dig.Checked = True
          R_BX32_Pin32Dig.Checked = True


          ' Index 0 and 3 are the same indices used by the "VPP = 12.5V" and "VCC = 6.5V" entries
          ' below.
          If L_BX32.Text = "Digital all / VPP12.5V VCC6.5V" Then
            C_BX32VPP.SelectedIndex = 0
            C_BX32VCC.SelectedIndex = 3
          End If
          If L_BX32.Text = "Digital all / VPP12.5V" Then
            C_BX32VPP.SelectedIndex = 0
          End If
        Case "VPP Pin 1"
          R_BX32_Pin1VPP.Checked = True
        Case "VPP Pin 3"
          R_BX32_Pin3VPP.Checked = True
        Case "VPP Pin 24"
          R_BX32_Pin24VPP.Checked = True
        Case "VPP Pin 26"
          R_BX32_Pin26VPP.Checked = True
        ' Pins 12 and 20 share one radio button, so both entries give the same result.
        Case "VCC Pin 12"
          R_BX32_Pin1220VCC.Checked = True
        Case "VCC Pin 20"
          R_BX32_Pin1220VCC.Checked = True
        Case "VCC Pin 28"
          R_BX32_Pin28VCC.Checked = True
        Case "VCC Pin 30"
          R_BX32_Pin30VCC.Checked = True
        Case "VCC Pin 32"
          R_BX32_Pin32VCC.Checked = True
        ' Voltage entries set only a combo index. The combo items must stay in this order for the
        ' labels to match.
        Case "VPP = 12.5V"
          C_BX32VPP.SelectedIndex = 0
        Case "VPP = 15V"
          C_BX32VPP.SelectedIndex = 1
        Case "VPP = 21V"
          C_BX32VPP.SelectedIndex = 2
        Case "VPP = 24V"
          C_BX32VPP.SelectedIndex = 3
        Case "VCC = 3.3V"
          C_BX32VCC.SelectedIndex = 0
        Case "VCC = 3.5V"
          C_BX32VCC.SelectedIndex = 1
        Case "VCC = 5.0V"
          C_BX32VCC.SelectedIndex = 2
        Case "VCC = 6.5V"
          C_BX32VCC.SelectedIndex = 3
      End Select
      ' The info text is chosen by list position, not by text. Reordering the list entries changes
      ' which text appears.
      L_MessInfoBx32.Text = BX32Messinfo(L_BX32.SelectedIndex)
    End Sub
    'BX40
    Private Sub L_BX40_SelectedIndexChanged(sender As Object, e As EventArgs) Handles L_BX40.SelectedIndexChanged
      ' Same pattern as the BX32 handler, but for the sixteen BX40 digital buttons and
      ' sixteen-step voltage combos.
      C_LiveMode.Checked = True
      Select Case L_BX40.Text
        ' All four digital entries check all sixteen digital buttons.
        Case "Digital all", "Digital all / VPP6.67V VCC6.5V", "Digital all / VPP12.5V", "Digital all - High"
          R_BX40_Pin1Dig.Checked = True
          R_BX40_Pin5Dig.Checked = True
          R_BX40_Pin7Dig.Checked = True
          R_BX40_Pin1130Dig.Checked = True
          R_BX40_Pin20Dig.Checked = True
          R_BX40_Pin21Dig.Checked = True
          R_BX40_Pin24Dig.Checked = True
          R_BX40_Pin26Dig.Checked = True
          R_BX40_Pin28Dig.Checked = True
          R_BX40_Pin29Dig.Checked = True
          R_BX40_Pin30Dig.Checked = True
          R_BX40_Pin31Dig.Checked = True
          R_BX40_Pin32Dig.Checked = True
          R_BX40_Pin34Dig.Checked = True
          R_BX40_Pin36Dig.Checked = True
          R_BX40_Pin40Dig.Checked = True


          If L_BX40.Text = "Digital all / VPP6.67V VCC6.5V" Then
            C_BX40VPP.SelectedIndex = 0
            C_BX40VCC.SelectedIndex = 0
          End If
          ' Index 5 is the entry labelled "VPP = 12.65V" below.
          If L_BX40.Text = "Digital all / VPP12.5V" Then
            C_BX40VPP.SelectedIndex = 5
          End If
          ' Among the digital entries, only "Digital all - High" leaves digital high ticked. The
          ' other three clear it, and the single-pin entries mostly leave it as it was.
          If L_BX40.Text = "Digital all - High" Then C_DigitalHigh.Checked = True Else C_DigitalHigh.Checked = False
        Case "VPP Pin 1"
          R_BX40_Pin1VPP.Checked = True
        Case "VPP Pin 5"
          R_BX40_Pin5VPP.Checked = True
        Case "VPP Pin 7"
          R_BX40_Pin7VPP.Checked = True
        ' The GND pin 11, 20 and 21 tests tick digital high as well as the GND button.
        Case "GND Pin 11"
          C_DigitalHigh.Checked = True
          R_BX40_Pin1130GND.Checked = True
        Case "GND Pin 20"
          C_DigitalHigh.Checked = True
          R_BX40_Pin20GND.Checked = True
        Case "GND Pin 21"
          C_DigitalHigh.Checked = True
          R_BX40_Pin21GND.Checked = True
        Case "VCC Pin 24"
          R_BX40_Pin24VCC.Checked = True
        Case "VPP Pin 28"
          R_BX40_Pin28VPP.Checked = True
        Case "VPP Pin 30"
          R_BX40_Pin30VPP.Checked = True
        ' Pin 30 GND uses the same button as pin 11. Unlike "GND Pin 11", it leaves digital high
        ' unchanged.
        Case "GND Pin 30"
          R_BX40_Pin1130GND.Checked = True
        Case "VPP Pin 31"
          R_BX40_Pin31VPP.Checked = True
        Case "VCC Pin 32"
          R_BX40_Pin32VCC.Checked = True
        Case "VCC Pin 34"
          R_BX40_Pin34VCC.Checked = True
        Case "VCC Pin 36"
          R_BX40_Pin36VCC.Checked = True
        Case "VCC Pin 40"
          R_BX40_Pin40VCC.Checked = True
        ' The sixteen VPP labels map in rising order to indices 0 to 15.
        Case "VPP = 6.67V"
          C_BX40VPP.SelectedIndex = 0
        Case "VPP = 7.72V"
          C_BX40VPP.SelectedIndex = 1
        Case "VPP = 9.21V"
          C_BX40VPP.SelectedIndex = 2
        Case "VPP = 10.25V"
          C_BX40VPP.SelectedIndex = 3
        Case "VPP = 11.61V"
          C_BX40VPP.SelectedIndex = 4
        Case "VPP = 12.65V"
          C_BX40VPP.SelectedIndex = 5
        Case "VPP = 14.15V"
          C_BX40VPP.SelectedIndex = 6
        Case "VPP = 15.19V"
          C_BX40VPP.SelectedIndex = 7
        Case "VPP = 16.49V"
          C_BX40VPP.SelectedIndex = 8
        Case "VPP = 17.52V"
          C_BX40VPP.SelectedIndex = 9
        Case "VPP = 19.05V"
          C_BX40VPP.SelectedIndex = 10
        Case "VPP = 20.06V"
          C_BX40VPP.SelectedIndex = 11
        Case "VPP = 21.42V"
          C_BX40VPP.SelectedIndex = 12
        Case "VPP = 22.46V"
          C_BX40VPP.SelectedIndex = 13
        Case "VPP = 23.96V"
          C_BX40VPP.SelectedIndex = 14
        Case "VPP = 25.00V"
          C_BX40VPP.SelectedIndex = 15
        ' The VCC labels map to indices 0 to 15 in falling voltage order, so index 0 is the
        ' highest, 6.51V.
        Case "VCC = 6.51V"
          C_BX40VCC.SelectedIndex = 0
        Case "VCC = 5.56V"
          C_BX40VCC.SelectedIndex = 1
        Case "VCC = 5.06V"
          C_BX40VCC.SelectedIndex = 2
        Case "VCC = 4.97V"
          C_BX40VCC.SelectedIndex = 3
        Case "VCC = 4.88V"
          C_BX40VCC.SelectedIndex = 4
        Case "VCC = 4.53V"
          C_BX40VCC.SelectedIndex = 5
        Case "VCC = 4.47V"
          C_BX40VCC.SelectedIndex = 6
        Case "VCC = 4.40V"
          C_BX40VCC.SelectedIndex = 7
        Case "VCC = 4.18V"
          C_BX40VCC.SelectedIndex = 8
        Case "VCC = 4.12V"
          C_BX40VCC.SelectedIndex = 9
        Case "VCC = 4.07V"
          C_BX40VCC.SelectedIndex = 10
        Case "VCC = 3.86V"
          C_BX40VCC.SelectedIndex = 11
        Case "VCC = 3.81V"
          C_BX40VCC.SelectedIndex = 12
        Case "VCC = 3.77V"
          C_BX40VCC.SelectedIndex = 13
        Case "VCC = 3.59V"
          C_BX40VCC.SelectedIndex = 14
        Case "VCC = 3.38V"
          C_BX40VCC.SelectedIndex = 15
        Case Else
          Stop
      End Select
      ' As for BX32, the info text comes from the list position.
      L_MessInfoBx40.Text = BX40Messinfo(L_BX40.SelectedIndex)
    End Sub
  End Class
End Namespace
