' Translates a chip's pin names into the socket wiring a BX32, BX32P or BX40 programmer must
' drive. It records the socket pins that get VPP, VCC and GND as bit masks, and the socket pins
' that carry named control and address signals. Either constructor resets the masks and feeds each
' socket pin and name to InsertPinState, which looks bits up in GetVppMask, GetVccMask and
' GetGndMask. It then calls CheckForInvalidMasks, which throws for two forbidden BX40
' combinations. BX40 models and BX32 models at hardware version 2 or above share one lookup table,
' and older BX32 models use another, so the same pin can yield different bits.
Imports Bridalio.Shared.Number
Imports Bridalio.Windows.Forms

Namespace Hardware

    Public Class BxPinConnectionBx3240

        'These variables contain the vpp/vcc mask when it comes to accesing a professional device.
        Friend VPPMaskOn As Byte = 0
        ''' <summary>
        ''' VCCMaskOn collects both VCC and GND bits. In the BX40/newer table VCC uses 1 to 16 and
        ''' GND uses 32, 64 and 128. In the older BX32 table VCC uses 16 to 128 and GND adds
        ''' nothing.
        ''' </summary>
        Friend VCCMaskOn As Byte = 0
        ''' <summary>
        ''' Only ever becomes 128, when VCC sits on socket pin 33 at hardware version 2 or above.
        ''' </summary>
        Friend VCCMaskOn2 As Byte = 0
        ''' <summary>
        ''' Pin-number fields hold 1-based socket pins. A value of 0 means no pin with that name was
        ''' seen, and a later matching pin overwrites an earlier one.
        ''' </summary>
        Friend OEPinNumber As Byte = 0
        Friend WEPinNumber As Byte = 0
        Friend A14PinNumber As Byte = 0
        Friend A15PinNumber As Byte = 0
        Friend A18PinNumber As Byte = 0
        Friend ResetPinNumber As Byte = 0
        Friend CE2PinNumber As Byte = 0
        ''' <summary>
        ''' SpecificPin0 and SpecificPin1 record the pins whose names contain MODE0 and MODE1.
        ''' </summary>
        Friend SpecificPin0 As Byte = 0
        Friend SpecificPin1 As Byte = 0


        ''' <summary>
        ''' Leaves every mask and pin field at 0.
        ''' </summary>
        Public Sub New()

            MyBase.new()
        End Sub

        ''' <summary>
        ''' Maps chip pin n, named AdaptedPinName(n - 1), onto a 1-based socket pin, then records
        ''' that pin's supply bits and signal role.
        ''' </summary>
        Public Sub New(ByVal chipWorkData As BxChipWorkData, ByVal deviceModel As BxDeviceModel, ByVal hardwareVersion As String)
            MyBase.New()
            Dim bx32PinNumberDelta As Double = 8
            Dim adaptedPinCount As Integer = chipWorkData.SelectedChipVariantData.AdaptedPinCount
            Dim pinNumberDelta As Integer
            Dim pinNumber As Byte

            ' Centres the chip among 48 socket positions. A 32-pin chip gives (48 - 32) \ 2 = 8,
            ' so chip pin 1 lands on socket pin 9 and chip pin 32 on socket pin 40.
            pinNumberDelta = (48 - adaptedPinCount) \ 2

            VPPMaskOn = 0
            VCCMaskOn = 0
            VCCMaskOn2 = 0

            ' With an AdaptedPinCount of 0 the loop does not run and all masks stay 0.
            For chipPinNumber As Byte = 1 To adaptedPinCount
                Dim position As Integer
                ' Older BX32 hardware with a BX32PositionPin1 uses a fixed offset of 8 and shifts
                ' each half of the chip separately. For a 28-pin chip with BX32PositionPin1 = 3,
                ' the first half uses position 2, so chip pin 1 maps to 11 and pin 14 to 24. The
                ' second half uses position 32 - 3 + 1 - 28 = 2, so pin 15 maps to 25 and pin 28
                ' to 38.
                If (deviceModel = BxDeviceModel.BX32 Or deviceModel = BxDeviceModel.BX32P) AndAlso BxValPlus(hardwareVersion) < 2 AndAlso chipWorkData.SelectedChipVariantData.BX32PositionPin1 > 0 Then

                    pinNumberDelta = bx32PinNumberDelta
                    If chipPinNumber <= adaptedPinCount / 2 Then
                        position = chipWorkData.SelectedChipVariantData.BX32PositionPin1 - 1
                    Else
                        position = 32 - chipWorkData.SelectedChipVariantData.BX32PositionPin1 + 1 - adaptedPinCount
                    End If
                    pinNumber = chipPinNumber + position + pinNumberDelta
                Else
                    pinNumber = chipPinNumber + pinNumberDelta
                End If
                InsertPinState(pinNumber, chipWorkData.SelectedChipVariantData.AdaptedPinName(chipPinNumber - 1), deviceModel, hardwareVersion)

            Next
            ' Runs after every pin is inserted, so it sees the complete masks; its exception
            ' leaves the constructor.
            CheckForInvalidMasks(deviceModel)

        End Sub

        ''' <summary>
        ''' Takes socket pins directly, with pinList(0) as socket pin 1 and no centring offset. An
        ''' empty array adds no pins.
        ''' </summary>
        Public Sub New(ByVal pinList As String(), ByVal deviceModel As BxDeviceModel, ByVal hardwareVersion As String)
            MyBase.new()
            VPPMaskOn = 0
            VCCMaskOn = 0
            VCCMaskOn2 = 0
            For Pincounter As Byte = 1 To pinList.GetUpperBound(0) + 1
                InsertPinState(Pincounter, pinList(Pincounter - 1), deviceModel, hardwareVersion)
            Next
            CheckForInvalidMasks(deviceModel)
        End Sub

        ''' <summary>
        ''' Only BX40 is checked. Bit 16 of VPPMaskOn comes from VPP on socket pin 34 and bit 64 of
        ''' VCCMaskOn from GND on socket pin 15. Bit 128 of both VPPMaskOn and VCCMaskOn2 comes from
        ''' socket pin 33. Either pair set together throws.
        ''' </summary>
        Private Sub CheckForInvalidMasks(ByVal DeviceModel As BxDeviceModel)

            If DeviceModel = BxDeviceModel.BX40 Then
                If (VPPMaskOn And 16) > 0 AndAlso (VCCMaskOn And 64) > 0 Then
                    VPPMaskOn -= 16
                    Throw New Exception("Pin 30 connected to VPP and GND (GND 11+30 bridged)!")
                End If
                If (VPPMaskOn And 128) > 0 AndAlso (VCCMaskOn2 And 128) > 0 Then
                    VPPMaskOn -= 128
                    Throw New Exception("Pin 29 connected to VPP and VCC!")
                End If
            End If
        End Sub


        ''' <summary>
        ''' Matches are case-insensitive substring tests and are not exclusive, so one name can set
        ''' several fields. For example, "VCC2" takes the VCC path and also contains no GND, so only
        ''' VCC logic runs.
        ''' </summary>
        Private Sub InsertPinState(ByVal pinNumber As Byte, ByVal pinName As String, ByVal deviceModel As BxDeviceModel, ByVal hardwareVersion As String)

            If pinName.ToUpper().Contains("VPP") Then VPPMaskOn += GetVppMask(deviceModel, pinNumber, hardwareVersion)
            If pinName.ToUpper().Contains("VCC") Then
                ' At hardware version 2 or above, socket pin 33 is flagged in VCCMaskOn2 instead,
                ' and GetVccMask is not consulted for it.
                If pinNumber = 33 AndAlso BxValPlus(hardwareVersion) >= 2 Then
                    VCCMaskOn2 = 128
                Else
                    VCCMaskOn += GetVccMask(deviceModel, pinNumber, pinName, hardwareVersion)
                End If
            End If
            If pinName.ToUpper().Contains("GND") Then VCCMaskOn += GetGndMask(deviceModel, pinNumber, pinName, hardwareVersion)
            If pinName.ToUpper().Contains("WE#") Then WEPinNumber = pinNumber
            If pinName.ToUpper().Contains("OE#") Then OEPinNumber = pinNumber
            If pinName.ToUpper().Contains("CE_POS") Then CE2PinNumber = pinNumber
            If pinName.ToUpper().Contains("RESET#") Then ResetPinNumber = pinNumber
            If pinName.ToUpper().Contains("MODE0") Then SpecificPin0 = pinNumber
            If pinName.ToUpper().Contains("MODE1") Then SpecificPin1 = pinNumber
            If pinName.ToUpper().Contains("A14") Then A14PinNumber = pinNumber
            If pinName.ToUpper().Contains("A15") Then A15PinNumber = pinNumber
            If pinName.ToUpper().Contains("A18") Then A18PinNumber = pinNumber
        End Sub


        ''' <summary>
        ''' Pins 30 and 33 give bits only at hardware version 2 or above. An unlisted pin, one of
        ''' those pins on older hardware, or another model falls through the Select and shows the
        ''' dialog. The Function then ends without Return, giving the Byte default 0.
        ''' </summary>
        Private Function GetVppMask(ByVal deviceModel As BxDeviceModel, ByVal pinNumber As Integer, ByVal hardwareVersion As String) As Byte
            'String format: %pinnr,mask

            ' 5,1
            ' 9, 2
            '11,4
            '32,8
            '34,16
            '35,32

            If deviceModel = BxDeviceModel.BX40 Or (BxValPlus(hardwareVersion) >= 2 And (deviceModel = BxDeviceModel.BX32 Or deviceModel = BxDeviceModel.BX32P)) Then
                Select Case pinNumber
                    Case 5 : Return 1
                    Case 9 : Return 2
                    Case 11 : Return 4
                    Case 32 : Return 8
                    Case 34 : Return 16
                    Case 35 : Return 32
                    Case 30 : If BxValPlus(hardwareVersion) >= 2 Then Return 64
                    Case 33 : If BxValPlus(hardwareVersion) >= 2 Then Return 128
                End Select
            ElseIf (deviceModel = BxDeviceModel.BX32 Or deviceModel = BxDeviceModel.BX32P) And BxValPlus(hardwareVersion) < 2 Then
                Select Case pinNumber
                    Case 9 : Return 1
                    Case 11 : Return 2
                    Case 32 : Return 4
                    Case 34 : Return 8
                End Select
            End If
            BxMsgBox.ShowDialog("The " & deviceModel.ToString & " can't connect VPP to socket pin " & pinNumber & "!")
        End Function 'GetVppMask

        ''' <summary>
        ''' Pin 14 is accepted with no bit. Older BX32 pins 37 and 39 have no value and fall through
        ''' to the dialog, which is skipped when the name is exactly VCC2 in any case. Every pin
        ''' that falls through returns 0.
        ''' </summary>
        Private Function GetVccMask(ByVal DeviceModel As BxDeviceModel, ByVal PinNumber As Integer, ByVal PinName As String, ByVal hardwareVersion As String) As Byte
            Dim vcc2 As Boolean
            vcc2 = (PinName.ToUpper = "VCC2")
            If DeviceModel = BxDeviceModel.BX40 Or (BxValPlus(hardwareVersion) >= 2 And (DeviceModel = BxDeviceModel.BX32 Or DeviceModel = BxDeviceModel.BX32P)) Then
                Select Case PinNumber
                    Case 14 : Return 0
                    Case 28 : Return 16
                    Case 36 : Return 8
                    Case 38 : Return 4
                    Case 40 : Return 2
                    Case 44 : Return 1
                End Select
            ElseIf (DeviceModel = BxDeviceModel.BX32 Or DeviceModel = BxDeviceModel.BX32P) And BxValPlus(hardwareVersion) < 2 Then
                Select Case PinNumber
                    Case 37, 39
                        ' vcc2-check for 16 bit mode
                    Case 14 : Return 0
                    Case 28 : Return 128
                    Case 36 : Return 64
                    Case 38 : Return 32
                    Case 40 : Return 16
                End Select
            End If
            If Not vcc2 Then BxMsgBox.ShowDialog("The " & DeviceModel.ToString & " can't connect VCC to socket pin " & PinNumber & "!")
        End Function 'GetVccMask


        ''' <summary>
        ''' Pins 11 and 34 are accepted with no bit, and older BX32 models return 0 for every pin
        ''' without a dialog. Otherwise an unlisted pin returns 0, with the dialog suppressed only
        ''' for a name exactly GND2.
        ''' </summary>
        Private Function GetGndMask(ByVal DeviceModel As BxDeviceModel, ByVal PinNumber As Integer, ByVal PinName As String, ByVal hardwareVersion As String) As Byte
            Dim gnd2 As Boolean
            gnd2 = (PinName.ToUpper = "GND2")
            If DeviceModel = BxDeviceModel.BX40 Or (BxValPlus(hardwareVersion) >= 2 And (DeviceModel = BxDeviceModel.BX32 Or DeviceModel = BxDeviceModel.BX32P)) Then
                Select Case PinNumber
                    Case 11 : Return 0
                    Case 15 : Return 64
                    Case 24 : Return 32
                    Case 25 : Return 128
                    Case 34 : Return 0
                End Select
            ElseIf (DeviceModel = BxDeviceModel.BX32 Or DeviceModel = BxDeviceModel.BX32P) And BxValPlus(hardwareVersion) < 2 Then
                Return 0
            End If
            If Not gnd2 Then BxMsgBox.ShowDialog("The " & DeviceModel.ToString & " can't connect GND to socket pin " & PinNumber & "!")
        End Function 'GetGndMask
    End Class
End Namespace
