' Runs one hardware test step on a device programmer and saves the list of test steps to a text
' file. PerformTestStep lays the step's pin states onto a 48-slot tester layout and connects the
' programmer and sets its voltages. It then drives pin levels by writing raw latch bytes whose
' layout depends on the programmer model and hardware version, waits, and measures every pin with
' the BXT48 tester against per-pin limits. Measured values are stored back on the step objects, so
' SaveButton_Click writes them only for steps already performed. Both routines share
' mTestProgrammer and UC_Programmer.SelectedBxProgrammer, and saving also uses mTestFileName and
' lstTestSteps.
Imports System.IO
Imports System.Threading
Imports Bridalio.Shared

Namespace Hardware
Partial Public Class BxHardwareTestGui
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns True only when every measured pin lies within its MinValue..MaxValue window. Every
    ''' failing pin is reported in txtTestResults, so one call can append several error lines.
    ''' </summary>
    Private Function PerformTestStep(ByVal HardwareTestStep As BxHardwareTestStep) As Boolean

        ' Without the BXT48 tester nothing is measured; the function then reaches End Function
        ' without a Return and yields False, the Boolean default.
        If BxUsbDeviceManager.Singleton.BXT48 Is Nothing Then
            MsgBox("Bitte das Testgerät BXT48 Bamesso anschließen!")
        Else
            ' Holds one entry per tester socket (indexes 0 to 47). Only supply pins get a name
            ' here; every other slot stays an empty string.
            Dim TestBoardPinState As String() = New String(47) {}
            ' Centres the chip in the 48-slot layout. For example, a 40-pin chip gives (48 - 40) /
            ' 2 = 4, so chip pin 1 lands in slot index 4; a 32-pin chip gives 8.
            Dim PinOffset As Integer = CInt((48 - mTestProgrammer.PinCount) / 2)

            For PinIndex As Integer = 0 To 47
                TestBoardPinState(PinIndex) = ""
            Next

            ' Only VPP, VCC and GND states are copied into the layout. Digital levels are applied
            ' later through the latch writes, not through this array.
            For PinNumber As Integer = 1 To mTestProgrammer.PinCount
                Select Case HardwareTestStep.PinState(PinNumber - 1)

                    Case BxHardwareTestPinState.VPP
                        TestBoardPinState(PinNumber - 1 + PinOffset) = "VPP"
                    Case BxHardwareTestPinState.VCC
                        TestBoardPinState(PinNumber - 1 + PinOffset) = "VCC"
                    Case BxHardwareTestPinState.GND
                        TestBoardPinState(PinNumber - 1 + PinOffset) = "GND"
                End Select
            Next
            ' The pin drivers are switched off before the connection and voltages are changed, so
            ' no old drive state stays on the pins while the new setup is built.
            UC_Programmer.SelectedBxProgrammer.DeactivatePinDriver(True)
            ' Connect Test Programmer
            Select Case mTestProgrammer.DeviceModel
                Case BxDeviceModel.BX48
                    ' Nothing to be done here, connection handled in BxProgrammerBX48
                Case BxDeviceModel.BX40, BxDeviceModel.BX32, BxDeviceModel.BX32P
                    ' Builds the socket wiring from the 48-slot layout. The selected programmer
                    ' must be a BxProgrammerBX3248 at this point, otherwise CType throws an
                    ' InvalidCastException.
                    Dim PinConnection As New BxPinConnectionBx3240(TestBoardPinState, mTestProgrammer.DeviceModel, mTestProgrammer.HardwareVersion)
                    CType(UC_Programmer.SelectedBxProgrammer, BxProgrammerBX3248).BX3240PinConnect(0, PinConnection, 8, "Eprom")
            End Select
            ' Set voltages 
            UC_Programmer.SelectedBxProgrammer.SetVoltages(HardwareTestStep.VppVoltage, 0.0, HardwareTestStep.VccVoltage, 0.0, 0.0)
            ' Only the BX40 and BX32 family switch on the Vpp driver here; for BX48 the voltage
            ' setup below goes through SetupVoltageAndPinConnect instead.
            Select Case mTestProgrammer.DeviceModel

                Case BxDeviceModel.BX40, BxDeviceModel.BX32, BxDeviceModel.BX32P
                    UC_Programmer.SelectedBxProgrammer.SetVppDriver(True)
            End Select


            If mTestProgrammer.DeviceModel = BxDeviceModel.BX48 Then

                ' Reads the chip identifier from TestName as the four characters right after the
                ' first '.'. For example, "Read.1234" gives "1234", which is passed through
                ' Number.BxValPlus and CInt. If there is no '.', IndexOf returns -1 and the first
                ' four characters are used. A name too short for four characters makes Substring
                ' throw.
                Dim TestChipWorkData As BxChipWorkData = BxChipWorkData.GetNewChipWorkData(CInt(Number.BxValPlus(HardwareTestStep.TestName.Substring(HardwareTestStep.TestName.IndexOf(".") + 1, 4))), UC_Programmer.SelectedBxProgrammer.ProgrammerID, UC_Programmer.SelectedBxProgrammer.HardwareVersion, UC_Programmer.SelectedBxProgrammer.FirmwareVersion, False)
                TestChipWorkData.JobType = BxProgrammerJob.ReadChip
                ' The job type is set before the work data is handed to the programmer, so
                ' SetupVoltageAndPinConnect sees it as a read job with nominal voltages.
                UC_Programmer.SelectedBxProgrammer.ChipWorkData = TestChipWorkData
                UC_Programmer.SelectedBxProgrammer.SetupVoltageAndPinConnect(TestChipWorkData, BxVerifyVoltages.Nominal, BxPinConnectMode.Standard)
            ElseIf mTestProgrammer.DeviceModel = BxDeviceModel.BX40 Or (Number.BxValPlus(mTestProgrammer.HardwareVersion) >= 2 And (mTestProgrammer.DeviceModel = BxDeviceModel.BX32 Or mTestProgrammer.DeviceModel = BxDeviceModel.BX32P)) Then
                Dim DirectValue As Byte()
                Dim DirectMode As Byte
                ' This branch covers BX40 of any hardware version and BX32/BX32P from hardware
                ' version 2. FixPinOffset centres the chip in a 40-pin layout: 40 pins give 0, 32
                ' pins give 4.
                Dim FixPinOffset As Integer = CInt((40 - mTestProgrammer.PinCount) / 2)

                ' Nine latch bytes (indexes 0 to 8) are sent in one DirectLatchAccess call. The
                ' 8-bit layout leaves bytes 2 and 5 to 8 at their start values.
                DirectValue = New Byte(8) {}

                ' Collects one mode bit each from pin positions 16 to 18 and 20 to 24; it is
                ' written to address &H80 before the latch bytes.
                DirectMode = 0

                ' The two modes use different start bytes and different pin-to-bit maps; the
                ' 16-bit map also fills bytes 5 to 8.
                If HardwareTestStep.Bx40Mode16Bit = False Then
                    ' Within each byte, every bit added below comes from a different pin and is
                    ' added at most once. The += therefore acts like a bitwise OR and can never
                    ' push a byte past 255. For example, byte 0 starts at &HF0 and can reach at
                    ' most &HFF.
                    DirectValue(0) = &HF0
                    DirectValue(1) = &H0
                    DirectValue(2) = &H7C
                    DirectValue(3) = &H0
                    DirectValue(4) = &H0
                    DirectValue(5) = &H0
                    DirectValue(6) = &H0
                    DirectValue(7) = &H0
                    DirectValue(8) = &H0

                    ' 8 Bit Modus
                    If mTestProgrammer.PinCount = 40 Then
                        ' A17
                        If CInt(HardwareTestStep.PinState(0 - FixPinOffset)) = 0 Then
                            ' Some pins test the raw enum value for 0 instead of comparing with
                            ' DigitalHigh, so the bit depends on which member has the value 0. The
                            ' same pattern recurs at other pins below.
                            DirectValue(0) += CByte(&H1)
                        End If
                        ' A18
                        If HardwareTestStep.PinState(1 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                            DirectValue(0) += CByte(&H2)
                        End If
                    End If
                    ' A16
                    If CInt(HardwareTestStep.PinState(4 - FixPinOffset)) = 0 Then
                        ' The subtraction keeps the mapping tied to the socket position. For a
                        ' 32-pin chip, index 4 - 4 = 0 reads the chip's first pin. Pins 1, 2, 38
                        ' and 39 of the 40-pin layout are only read when PinCount is 40, so the
                        ' index never goes negative.
                        DirectValue(1) += CByte(&H8)
                    End If
                    ' A15
                    If HardwareTestStep.PinState(5 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(1) += CByte(&H1)
                    End If

                    ' A7 
                    If CInt(HardwareTestStep.PinState(6 - FixPinOffset)) = 0 Then
                        DirectValue(4) += CByte(&H80)
                    End If

                    ' A6 
                    If HardwareTestStep.PinState(7 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(4) += CByte(&H10)
                    End If

                    ' A5 
                    If HardwareTestStep.PinState(8 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(3) += CByte(&H80)
                    End If

                    ' A4
                    If HardwareTestStep.PinState(9 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(3) += CByte(&H40)
                    End If
                    ' A3
                    If HardwareTestStep.PinState(10 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(3) += CByte(&H20)
                    End If
                    ' A2
                    If HardwareTestStep.PinState(11 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(3) += CByte(&H10)
                    End If
                    ' A1
                    If HardwareTestStep.PinState(12 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(3) += CByte(&H8)
                    End If
                    ' A0
                    If HardwareTestStep.PinState(13 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(3) += CByte(&H4)
                    End If
                    ' -CE
                    If HardwareTestStep.PinState(14 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(3) += CByte(&H2)
                    End If
                    ' MNT0 -OE
                    If HardwareTestStep.PinState(15 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(3) += CByte(&H1)
                    End If

                    ' Pin positions 16 to 18 fill DirectMode bits &H1, &H2 and &H4. Position 19 is
                    ' handled separately, and positions 20 to 24 fill &H8 to &H80.
                    If HardwareTestStep.PinState(16 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectMode = DirectMode + CByte(&H1)
                    End If
                    If HardwareTestStep.PinState(17 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectMode = DirectMode + CByte(&H2)
                    End If
                    If HardwareTestStep.PinState(18 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectMode = DirectMode + CByte(&H4)
                    End If
                    If HardwareTestStep.PinState(19 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        ' This write goes out at once, before the mode byte and the latch bytes
                        ' below. It is the only effect of pin position 19, and nothing is sent for
                        ' that pin when it is not DigitalHigh.
                        UC_Programmer.SelectedBxProgrammer.DirectAccess(&HB0, &H80)
                    End If
                    If HardwareTestStep.PinState(20 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectMode = DirectMode + CByte(&H8)
                    End If
                    If HardwareTestStep.PinState(21 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectMode = DirectMode + CByte(&H10)
                    End If
                    If HardwareTestStep.PinState(22 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectMode = DirectMode + CByte(&H20)
                    End If
                    If HardwareTestStep.PinState(23 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectMode = DirectMode + CByte(&H40)
                    End If
                    If HardwareTestStep.PinState(24 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectMode = DirectMode + CByte(&H80)
                    End If
                    ' A8
                    If HardwareTestStep.PinState(26 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(4) += CByte(&H4)
                    End If

                    ' A13
                    If CInt(HardwareTestStep.PinState(27 - FixPinOffset)) = 0 Then
                        DirectValue(1) += CByte(&H10)
                    End If

                    ' The same bit &H8 of byte 4 follows a different rule per hardware version.
                    ' From version 2 it is set when the raw state value is 0; before that, when
                    ' the state is DigitalHigh.
                    If Number.BxValPlus(mTestProgrammer.HardwareVersion) >= 2 Then
                        ' A14
                        If CInt(HardwareTestStep.PinState(28 - FixPinOffset)) = 0 Then
                            DirectValue(4) += CByte(&H8)
                        End If
                    Else
                        If HardwareTestStep.PinState(28 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                            DirectValue(4) += CByte(&H8)
                        End If
                    End If
                    ' A9
                    If CInt(HardwareTestStep.PinState(29 - FixPinOffset)) = 0 Then
                        DirectValue(4) += CByte(&H2)
                    End If

                    ' A11
                    If CInt(HardwareTestStep.PinState(30 - FixPinOffset)) = 0 Then
                        DirectValue(4) += CByte(&H1)
                    End If
                    ' A10
                    If HardwareTestStep.PinState(31 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(4) += CByte(&H20)
                    End If
                    ' A12 
                    If HardwareTestStep.PinState(32 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(4) += CByte(&H40)
                    End If
                    ' MNT1
                    If HardwareTestStep.PinState(33 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(1) += CByte(&H2)
                    End If
                    ' MNT2
                    If HardwareTestStep.PinState(34 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(1) += CByte(&H4)
                    End If
                    ' OE
                    If mTestProgrammer.PinCount = 40 Then
                        If HardwareTestStep.PinState(37 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                            DirectValue(0) += CByte(&H4)
                        End If
                        ' CE
                        If HardwareTestStep.PinState(38 - FixPinOffset) = BxHardwareTestPinState.DigitalHigh Then
                            DirectValue(0) += CByte(&H8)
                        End If
                    End If
                    ' A16 
                    If HardwareTestStep.PinState(28 - FixPinOffset) = BxHardwareTestPinState.VCC Then
                        ' Position 28 can set two bits: &H8 of byte 4 through the check above, and
                        ' &H80 of byte 1 when its state is exactly VCC.
                        DirectValue(1) += CByte(&H80)
                    End If
                    ' The mode byte goes to &H80 first and then the latch bytes follow. Reversing
                    ' this would latch the pin values under the previous mode.
                    UC_Programmer.SelectedBxProgrammer.DirectAccess(&H80, DirectMode)
                    UC_Programmer.SelectedBxProgrammer.DirectLatchAccess(DirectValue)

                Else
                    ' The 16-bit map uses absolute indexes up to 38 with no FixPinOffset and no
                    ' pin-count check, so PinState must hold at least 39 entries. Byte 2 starts at
                    ' &H7A here instead of &H7C. Indexes 10 and 29 are not mapped.
                    DirectValue(0) = &HF0
                    DirectValue(1) = &H0
                    DirectValue(2) = &H7A
                    DirectValue(3) = &H0
                    DirectValue(4) = &H0
                    DirectValue(5) = &H0
                    DirectValue(6) = &H0
                    DirectValue(7) = &H0
                    DirectValue(8) = &H0
                    ' A17
                    If CInt(HardwareTestStep.PinState(0)) = 0 Then
                        DirectValue(0) += CByte(&H1)
                    End If
                    ' A18
                    If HardwareTestStep.PinState(1) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(0) += CByte(&H2)
                    End If
                    ' A19
                    If HardwareTestStep.PinState(2) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(8) += CByte(&H80)
                    End If
                    ' A28
                    If HardwareTestStep.PinState(3) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(8) += CByte(&H40)
                    End If
                    ' A27
                    If CInt(HardwareTestStep.PinState(4)) = 0 Then
                        DirectValue(8) += CByte(&H20)
                    End If
                    ' A26
                    If HardwareTestStep.PinState(5) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(8) += CByte(&H10)
                    End If
                    ' A25
                    If CInt(HardwareTestStep.PinState(6)) = 0 Then
                        DirectValue(8) += CByte(&H8)
                    End If
                    ' A24
                    If HardwareTestStep.PinState(7) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(8) += CByte(&H4)
                    End If
                    ' A23
                    If HardwareTestStep.PinState(8) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(8) += CByte(&H2)
                    End If
                    ' A22
                    If HardwareTestStep.PinState(9) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(8) += CByte(&H1)
                    End If
                    ' A21
                    If HardwareTestStep.PinState(11) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(7) += CByte(&H80)
                    End If
                    ' A20
                    If HardwareTestStep.PinState(12) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(7) += CByte(&H40)
                    End If
                    ' A19
                    If HardwareTestStep.PinState(13) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(7) += CByte(&H20)
                    End If
                    ' A18
                    If HardwareTestStep.PinState(14) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(7) += CByte(&H10)
                    End If
                    ' A17
                    If HardwareTestStep.PinState(15) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(7) += CByte(&H8)
                    End If
                    ' A16
                    If HardwareTestStep.PinState(16) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(7) += CByte(&H4)
                    End If
                    ' A15
                    If HardwareTestStep.PinState(17) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(7) += CByte(&H2)
                    End If
                    ' A14
                    If HardwareTestStep.PinState(18) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(7) += CByte(&H1)
                    End If
                    ' A13
                    If HardwareTestStep.PinState(19) = BxHardwareTestPinState.DigitalHigh Then
                        ' As in 8-bit mode, position 19 only triggers an immediate write to &HB0
                        ' and adds no latch bit.
                        UC_Programmer.SelectedBxProgrammer.DirectAccess(&HB0, &H80)
                    End If
                    ' A12
                    If HardwareTestStep.PinState(20) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(5) += CByte(&H1)
                    End If
                    ' A11
                    If HardwareTestStep.PinState(21) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(5) += CByte(&H2)
                    End If
                    ' A10
                    If HardwareTestStep.PinState(22) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(5) += CByte(&H4)
                    End If
                    ' A9
                    If HardwareTestStep.PinState(23) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(5) += CByte(&H8)
                    End If
                    ' A8
                    If HardwareTestStep.PinState(24) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(5) += CByte(&H10)
                    End If
                    ' A16 
                    If Number.BxValPlus(mTestProgrammer.HardwareVersion) >= 2 Then
                        ' As with bit &H1 of byte 6 below, this bit uses the raw-zero test from
                        ' hardware version 2 and the DigitalHigh test on older versions.
                        If CInt(HardwareTestStep.PinState(25)) = 0 Then
                            DirectValue(5) += CByte(&H20)
                        End If
                    Else
                        If HardwareTestStep.PinState(25) = BxHardwareTestPinState.DigitalHigh Then
                            DirectValue(5) += CByte(&H20)
                        End If
                    End If

                    ' A7 
                    If HardwareTestStep.PinState(26) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(5) += CByte(&H40)
                    End If

                    ' A6 
                    If CInt(HardwareTestStep.PinState(27)) = 0 Then
                        DirectValue(5) += CByte(&H80)
                    End If

                    ' A5 
                    If Number.BxValPlus(mTestProgrammer.HardwareVersion) >= 2 Then
                        If CInt(HardwareTestStep.PinState(28)) = 0 Then
                            DirectValue(6) += CByte(&H1)
                        End If
                    Else
                        If HardwareTestStep.PinState(28) = BxHardwareTestPinState.DigitalHigh Then
                            DirectValue(6) += CByte(&H1)
                        End If
                    End If

                    ' A3
                    If CInt(HardwareTestStep.PinState(30)) = 0 Then
                        DirectValue(6) += CByte(&H2)
                    End If
                    ' A2
                    If HardwareTestStep.PinState(31) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(6) += CByte(&H4)
                    End If
                    ' A1
                    If HardwareTestStep.PinState(32) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(6) += CByte(&H8)
                    End If
                    ' A0
                    If HardwareTestStep.PinState(33) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(6) += CByte(&H10)
                    End If
                    ' MNT1
                    If HardwareTestStep.PinState(34) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(6) += CByte(&H20)
                    End If
                    ' MNT2
                    If HardwareTestStep.PinState(35) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(6) += CByte(&H40)
                    End If
                    ' MNT3
                    If HardwareTestStep.PinState(36) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(6) += CByte(&H80)
                    End If
                    ' OE
                    If HardwareTestStep.PinState(37) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(0) += CByte(&H4)
                    End If
                    ' CE
                    If HardwareTestStep.PinState(38) = BxHardwareTestPinState.DigitalHigh Then
                        DirectValue(0) += CByte(&H8)
                    End If
                    ' A16 
                    If HardwareTestStep.PinState(28) = BxHardwareTestPinState.VCC Then
                        ' Index 28 feeds both bit &H1 of byte 6 above and this VCC-only bit &H80
                        ' of byte 1.
                        DirectValue(1) += CByte(&H80)
                    End If
                    ' In 16-bit mode the mode byte is always &HFF; the pins that fill DirectMode
                    ' in 8-bit mode go to latch bytes 5 to 7 here instead.
                    UC_Programmer.SelectedBxProgrammer.DirectAccess(&H80, &HFF)
                    UC_Programmer.SelectedBxProgrammer.DirectLatchAccess(DirectValue)
                    ' The latch is written twice. The second write differs only in bit 7 of byte
                    ' 0, which the &HF0 start value always sets, so the hardware sees that bit go
                    ' from set to clear. For example, &HF5 becomes &H75.
                    DirectValue(0) = DirectValue(0) And CByte(&H7F)
                    UC_Programmer.SelectedBxProgrammer.DirectLatchAccess(DirectValue)
                End If

            ElseIf (mTestProgrammer.DeviceModel = BxDeviceModel.BX32 Or mTestProgrammer.DeviceModel = BxDeviceModel.BX32P) And CInt(mTestProgrammer.HardwareVersion) < 2 Then

                ' Older BX32/BX32P boards (hardware version below 2) use five single-byte latches
                ' written through DirectAccess instead of DirectLatchAccess. Pin index 15 is not
                ' mapped to any latch.
                Dim BX3240LatchLo As Byte = 0
                Dim BX3240LatchMed As Byte = 0
                Dim BX3240LatchHi As Byte = 0
                Dim BX3240ReadLatchLo As Byte = 0
                Dim BX3240ReadLatchHi As Byte = 0

                ' BX3240
                'PF1
                If CInt(HardwareTestStep.PinState(0)) = 0 Then
                    ' As in the other maps, each latch bit is added at most once, so no latch byte
                    ' can exceed 255.
                    BX3240LatchHi += CByte(&H80)
                End If
                ' E1
                If HardwareTestStep.PinState(1) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240LatchHi += CByte(&H10)
                End If
                'PG1
                If CInt(HardwareTestStep.PinState(2)) = 0 Then
                    BX3240ReadLatchHi += CByte(&H80)
                End If
                ' G1
                If HardwareTestStep.PinState(3) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240ReadLatchHi += CByte(&H10)
                End If
                ' L0 -CE
                If HardwareTestStep.PinState(4) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240ReadLatchLo += CByte(&H80)
                End If
                ' L1 -OE
                If HardwareTestStep.PinState(5) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240ReadLatchLo += CByte(&H40)
                End If
                ' A0
                If HardwareTestStep.PinState(6) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240ReadLatchLo += CByte(&H20)
                End If
                ' A1
                If HardwareTestStep.PinState(7) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240ReadLatchLo += CByte(&H10)
                End If
                ' A2
                If HardwareTestStep.PinState(8) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240ReadLatchLo += CByte(&H8)
                End If
                ' A3
                If HardwareTestStep.PinState(9) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240ReadLatchLo += CByte(&H4)
                End If
                ' A4
                If HardwareTestStep.PinState(10) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240ReadLatchLo += CByte(&H2)
                End If
                ' A5
                If HardwareTestStep.PinState(11) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240ReadLatchLo += CByte(&H1)
                End If
                ' A6
                If HardwareTestStep.PinState(12) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240LatchLo += CByte(&H1)
                End If
                ' A7
                If HardwareTestStep.PinState(13) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240LatchLo += CByte(&H2)
                End If
                ' A8
                If HardwareTestStep.PinState(14) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240LatchLo += CByte(&H4)
                End If
                ' A9  (A9 - LP A14)
                If HardwareTestStep.PinState(16) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240LatchLo += CByte(&H8)
                End If
                ' A10  (A10 - LP A13)
                If HardwareTestStep.PinState(17) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240LatchLo += CByte(&H10)
                End If
                ' A11 (A11 - LP A0)
                If HardwareTestStep.PinState(18) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240LatchLo += CByte(&H20)
                End If
                ' A12 (A12 - LP A1)
                If HardwareTestStep.PinState(19) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240LatchLo += CByte(&H40)
                End If
                ' A13 (A13 - LP A2)
                If HardwareTestStep.PinState(20) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240LatchLo += CByte(&H80)
                End If
                ' -E14 (-E14 - LP A4)
                If HardwareTestStep.PinState(21) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240LatchMed += CByte(&H1)
                End If
                ' -O8  (-O8 - LP A12)
                If HardwareTestStep.PinState(22) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240ReadLatchHi += CByte(&H4)
                End If
                ' -E8  DS/-LDS (-E8 - LP A5)
                If CInt(HardwareTestStep.PinState(23)) = 0 Then
                    BX3240LatchMed += CByte(&H2)
                End If
                ' -O10 A15 ( -O10 - LP A11)
                If HardwareTestStep.PinState(24) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240ReadLatchHi += CByte(&H8)
                End If
                ' -E10 (-E10 - LP A3)
                If CInt(HardwareTestStep.PinState(25)) = 0 Then
                    BX3240ReadLatchHi += CByte(&H2)
                End If
                ' -O6  (-O6 - LP A15)
                If HardwareTestStep.PinState(26) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240ReadLatchHi += CByte(&H1)
                End If
                ' A11
                If HardwareTestStep.PinState(27) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240ReadLatchHi += CByte(&H20)
                End If
                '-OE
                If HardwareTestStep.PinState(28) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240ReadLatchHi += CByte(&H40)
                End If
                If HardwareTestStep.PinState(29) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240LatchHi += CByte(&H20)
                End If
                If HardwareTestStep.PinState(30) = BxHardwareTestPinState.DigitalHigh Then
                    BX3240LatchHi += CByte(&H40)
                End If
                ' Both read latches share data address &HA0. Each value is written there and then
                ' strobed with a one-bit pulse on &H90 (&H8 for the high read latch, &H4 for the
                ' low one) and cleared back to 0 before the next value overwrites &HA0.
                UC_Programmer.SelectedBxProgrammer.DirectAccess(&HA0, BX3240ReadLatchHi)
                UC_Programmer.SelectedBxProgrammer.DirectAccess(&H90, &H8)
                UC_Programmer.SelectedBxProgrammer.DirectAccess(&H90, &H0)

                ' The low read latch reuses &HA0, which is why the high latch must already be
                ' strobed in by the pulse above.
                UC_Programmer.SelectedBxProgrammer.DirectAccess(&HA0, BX3240ReadLatchLo)
                UC_Programmer.SelectedBxProgrammer.DirectAccess(&H90, &H4)
                UC_Programmer.SelectedBxProgrammer.DirectAccess(&H90, &H0)

                ' The three output latches go out after the strobes. LatchHi is written to &H90
                ' last, so the strobe pulses on that address do not leave it overwritten.
                UC_Programmer.SelectedBxProgrammer.DirectAccess(&H80, BX3240LatchLo)
                UC_Programmer.SelectedBxProgrammer.DirectAccess(&H90, BX3240LatchHi)
                UC_Programmer.SelectedBxProgrammer.DirectAccess(&HC0, BX3240LatchMed)

            End If
            ' Blocks the calling thread for WaitTimeBeforeMeasurement milliseconds after the pins
            ' are set and before measuring.
            Thread.Sleep(HardwareTestStep.WaitTimeBeforeMeasurement)

            Dim TestOk As Boolean = True
            ' One socket number and one reading per chip pin. The reading array is replaced by the
            ' result of MeasureValue.
            Dim TestBoardSockets As Byte() = New Byte(mTestProgrammer.PinCount - 1) {}
            Dim TestBoardPins As Double() = New Double(mTestProgrammer.PinCount - 1) {}

            For PinIndex As Integer = 0 To mTestProgrammer.PinCount - 1 Step 1
                ' Socket numbers are 1-based and shifted by PinOffset. For example, a 40-pin chip
                ' (offset 4) measures sockets 5 to 44.
                TestBoardSockets(PinIndex) = CByte(PinIndex + PinOffset + 1)
            Next

            ' The tester returns the readings in the same order as the socket list, so index i
            ' belongs to chip pin i + 1.
            TestBoardPins = BxUsbDeviceManager.Singleton.BXT48.MeasureValue(TestBoardSockets, CByte(5))

            For PinIndex As Integer = 0 To mTestProgrammer.PinCount - 1
                ' The reading is kept on the step, which is how SaveButton_Click can later write
                ' measured values.
                HardwareTestStep.PinVoltage(PinIndex).MeasuredValue = TestBoardPins(PinIndex)
                ' The limits are inclusive: a reading equal to MinValue or MaxValue passes. The
                ' loop does not stop at the first failure, so every pin is checked and reported.
                If HardwareTestStep.PinVoltage(PinIndex).MeasuredValue < HardwareTestStep.PinVoltage(PinIndex).MinValue Or HardwareTestStep.PinVoltage(PinIndex).MeasuredValue > HardwareTestStep.PinVoltage(PinIndex).MaxValue Then
                    ' The reported pin number is 1-based, matching the chip pin rather than the
                    ' array index.
                    txtTestResults.Text &= "Fehler bei '" & HardwareTestStep.TestName & "'! Pin " & CStr(PinIndex + 1) & " fehlerhaft!" & Environment.NewLine
                    TestOk = False
                End If
            Next
            Return TestOk
        End If

    End Function 'PerformTestStep

    ''' <summary>
    ''' Writes every step in lstTestSteps as a plain-text block: a programmer-type header, then per
    ''' step its name, voltages, mode, wait time and one line per pin.
    ''' </summary>
    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click

        ' A dialog appears only when no file name is known yet; cancelling it leaves without
        ' writing anything.
        If String.IsNullOrEmpty(mTestFileName) Then
            If SaveFileDialog1.ShowDialog = DialogResult.OK Then
                ' The chosen name is kept, so later saves write straight to the same file without
                ' asking.
                mTestFileName = SaveFileDialog1.FileName
            Else
                Exit Sub
            End If
        End If

        ' UpdateTestStep runs before the list is read, so whatever it changes in the steps is
        ' included in the file.
        UpdateTestStep()
        ' StreamWriter with only a path replaces any existing file content rather than appending.
        Dim sw As New StreamWriter(mTestFileName)
        sw.WriteLine("ProgrammerType: " & mTestProgrammer.ToString)
        Dim LineIndex As Integer = 0
        ' For Each converts each list item to BxHardwareTestStep, so every item in lstTestSteps
        ' must be of that type.
        For Each TestStep As BxHardwareTestStep In lstTestSteps.Items
            ' Steps are numbered from 0 in list order.
            sw.WriteLine("Test step: " & LineIndex)
            sw.WriteLine(" Name: " & TestStep.TestName)
            ' ToString follows the current culture, so a comma decimal separator is turned into a
            ' dot. For example, "12,5" is written as "12.5", keeping the file the same on any
            ' regional setting.
            sw.WriteLine(" Vpp: " & Replace(TestStep.VppVoltage.ToString, ",", "."))
            sw.WriteLine(" Vcc: " & Replace(TestStep.VccVoltage.ToString, ",", "."))
            sw.WriteLine(" BX40Mode16Bit: " & TestStep.Bx40Mode16Bit.ToString)
            sw.WriteLine(" WaitTimeBeforeMeasurement: " & TestStep.WaitTimeBeforeMeasurement.ToString)
            ' Writes one line per PinState entry, for example " Pin: 3, VCC, min, max, measured":
            ' the 1-based pin number, the enum name and three dot-decimal values.
            For PinIndex As Integer = 0 To TestStep.PinState.GetUpperBound(0)
                sw.WriteLine(" Pin: " & CStr(PinIndex + 1) & ", " & TestStep.PinState(PinIndex).ToString & ", " & Replace(TestStep.PinVoltage(PinIndex).MinValue.ToString, ",", ".") & ", " & Replace(TestStep.PinVoltage(PinIndex).MaxValue.ToString, ",", ".") & ", " & Replace(TestStep.PinVoltage(PinIndex).MeasuredValue.ToString, ",", "."))
            Next
            LineIndex = LineIndex + 1
        Next

        ' Closing flushes the buffered lines to disk; until then the file may be incomplete.
        sw.Close()
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only for menu items it is attached to with AddHandler.
    ''' </summary>
    Private Sub OpenLastFile(ByVal sender As Object, ByVal e As EventArgs)
        Dim mItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        ' The sender must be a ToolStripMenuItem with a non-null Tag holding the file path.
        ' Otherwise TryCast gives Nothing, or Tag is Nothing, and this line throws a
        ' NullReferenceException.
        OpenFile(mItem.Tag.ToString)
    End Sub


    Private Sub OpenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenButton.Click

    End Sub

End Class
End Namespace
