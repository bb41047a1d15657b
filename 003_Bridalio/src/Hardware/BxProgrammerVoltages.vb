' Works out the supply voltages and the current limit for a programmer operation. One constructor
' takes explicit values. The other picks values from the chip's DC settings by job type and verify
' level, applies the ISP override, and checks the result against limits for each BX48 hardware
' version. Both set V1 to 2 V above the larger of VPP and VHH, and V2 to 2 V above the larger of
' VCC and VCCIO. Both scale Imax by 1.2 and add 25, except when over-current monitoring is off, in
' which case Imax is fixed at 250.
Namespace Hardware

    Public Class BxProgrammerVoltages
        Private mVPP As Double
        Private mVHH As Double
        Private mVCC As Double
        Private mVCCIO As Double
        Private mImax As Double
        Private mV1 As Double
        Private mV2 As Double

        Public ReadOnly Property VPP() As Double
            Get
                Return mVPP
            End Get
        End Property

        Public ReadOnly Property VHH() As Double
            Get
                Return mVHH
            End Get
        End Property

        Public ReadOnly Property VCC() As Double
            Get
                Return mVCC
            End Get
        End Property

        Public ReadOnly Property VCCIO() As Double
            Get
                Return mVCCIO
            End Get
        End Property

        Public ReadOnly Property Imax() As Double
            Get
                Return mImax
            End Get
        End Property

        Public ReadOnly Property V1() As Double
            Get
                Return mV1
            End Get
        End Property

        Public ReadOnly Property V2() As Double
            Get
                Return mV2
            End Get
        End Property

        Private Sub New()
        End Sub

        ''' <summary>
        ''' -1 marks an argument as not given: VHH then copies VPP and VCCIO copies VCC. With VPP 12
        ''' and VCC 5, V1 is 14 and V2 is 7.
        ''' </summary>
        Public Sub New(ByVal VPP As Double, ByVal VCC As Double, Optional VHH As Double = -1, Optional VCCIO As Double = -1, Optional Imax As Double = -1)
            If VHH = -1 Then
                VHH = VPP
            End If
            If VCCIO = -1 Then
                VCCIO = VCC
            End If

            Me.mVPP = VPP
            Me.mVHH = VHH
            Me.mVCC = VCC
            Me.mVCCIO = VCCIO
            ' Without an Imax argument the field stays 0, so after scaling the limit is 25.
            If Imax <> -1 Then
                Me.mImax = Imax
            End If
            ' For example, 100 becomes 100 × 1.2 + 25 = 145.
            mImax = mImax * 1.2 + 25
            If GlobalProgrammerSettings.OverCurrentMonitoring = False Then
                mImax = 250
            End If

            mV1 = Math.Max(mVPP, mVHH) + 2
            mV2 = Math.Max(mVCC, mVCCIO) + 2
        End Sub

        Public Sub New(ByVal ChipWorkData As BxChipWorkData, ByVal VerifyVoltage As BxVerifyVoltages, ByVal PinConnectMode As BxPinConnectMode, ByVal HardwareVersion As String, ByVal ProgrammerDeviceModel As BxDeviceModel)

            ' VCCIO is read from the settings first. Only the Minimal and Maximal verify levels
            ' replace it with VCC; Nominal keeps the value from the settings.
            mVCCIO = ChipWorkData.ChipData.DCSettings.VCCIO
            Select Case ChipWorkData.JobType
                Case BxProgrammerJob.ReadSignatur, BxProgrammerJob.CheckChipIsInserted,
                     BxProgrammerJob.GetChipWorkDataByAutoDetect, BxProgrammerJob.WaitForChipInserted, BxProgrammerJob.WaitForChipRemoved
                    mVPP = ChipWorkData.ChipData.DCSettings.VPP_ID
                    mVHH = ChipWorkData.ChipData.DCSettings.VHH_ID
                    mVCC = ChipWorkData.ChipData.DCSettings.VCC_ID

                Case BxProgrammerJob.CheckChipIsEmpty, BxProgrammerJob.ReadChip, BxProgrammerJob.VerifyChip, BxProgrammerJob.None
                    mVPP = ChipWorkData.ChipData.DCSettings.VPP_Read
                    mVHH = ChipWorkData.ChipData.DCSettings.VHH_Read
                    Select Case VerifyVoltage
                        Case BxVerifyVoltages.Minimal
                            mVCC = ChipWorkData.ChipData.DCSettings.VCC_VerifyMin
                            mVCCIO = mVCC
                        Case BxVerifyVoltages.Nominal
                            mVCC = ChipWorkData.ChipData.DCSettings.VCC_Read
                        Case BxVerifyVoltages.Maximal
                            mVCC = ChipWorkData.ChipData.DCSettings.VCC_VerifyMax
                            mVCCIO = mVCC
                    End Select

                Case BxProgrammerJob.ReadChipOptions, BxProgrammerJob.VerifyChipOptions, BxProgrammerJob.IspSupplyVoltageTest
                    mVPP = ChipWorkData.ChipData.DCSettings.VPP_ReadOptions
                    mVHH = ChipWorkData.ChipData.DCSettings.VHH_ReadOptions
                    mVCC = ChipWorkData.ChipData.DCSettings.VCC_ReadOptions

                Case BxProgrammerJob.ProgramChip, BxProgrammerJob.ProgramAfterVerify
                    mVPP = ChipWorkData.ChipData.DCSettings.VPP_Program
                    mVHH = ChipWorkData.ChipData.DCSettings.VHH_Program
                    mVCC = ChipWorkData.ChipData.DCSettings.VCC_Program

                Case BxProgrammerJob.EraseChip
                    mVPP = ChipWorkData.ChipData.DCSettings.VPP_Erase
                    mVHH = ChipWorkData.ChipData.DCSettings.VHH_Erase
                    mVCC = ChipWorkData.ChipData.DCSettings.VCC_Erase

                Case BxProgrammerJob.ProtectChip
                    mVPP = ChipWorkData.ChipData.DCSettings.VPP_Protect
                    mVHH = ChipWorkData.ChipData.DCSettings.VHH_Protect
                    mVCC = ChipWorkData.ChipData.DCSettings.VCC_Protect

                Case BxProgrammerJob.UnprotectChip
                    mVPP = ChipWorkData.ChipData.DCSettings.VPP_Unprotect
                    mVHH = ChipWorkData.ChipData.DCSettings.VHH_Unprotect
                    mVCC = ChipWorkData.ChipData.DCSettings.VCC_Unprotect

                ' This job sets no VPP, VHH or VCC, so they stay 0, V1 becomes 2 and V2 becomes
                ' VCCIO + 2.
                Case BxProgrammerJob.PinConnectionTest

                Case Else
                    ' Any job type not listed is rejected.
                    Throw New System.ArgumentOutOfRangeException("ChipWorkData.JobType")
            End Select

            mImax = ChipWorkData.ChipData.CurrentMax
            If (ChipWorkData IsNot Nothing AndAlso ChipWorkData.ChipWorkDataSettings.IspAccess) Then
                ' For ISP access, VCC comes from millivolts (3300 becomes 3.3) and Imax is set to
                ' 250 before scaling. This runs before V2 is computed, so V2 uses the ISP voltage.
                mVCC = ChipWorkData.ChipWorkDataSettings.IspPowerVoltage_mV / 1000
                mImax = 250
            End If

            mV1 = Math.Max(mVPP, mVHH) + 2
            mV2 = Math.Max(mVCC, mVCCIO) + 2

            ' Only BX48 is checked. For version "01.00", a V1 above 16 is rejected and a V1
            ' between 15.5 and 16 is clamped to 15.5. For "02.00", a V1 above 28 is rejected. Any
            ' other version string is rejected.
            If ProgrammerDeviceModel = BxDeviceModel.BX48 Then
                Select Case HardwareVersion
                    Case "01.00"
                        If mV1 > 16.0 Then
                            Throw New BxErrors.ChipDataNotOk
                        ElseIf mV1 > 15.5 Then
                            mV1 = 15.5
                        End If

                    Case "02.00"
                        If mV1 > 28.0 Then
                            Throw New BxErrors.ChipDataNotOk
                        End If

                    Case Else
                        Throw New BxErrors.ChipDataNotOk
                End Select
            End If

            ' The scaling comes after the ISP override, so an ISP Imax of 250 becomes 325 unless
            ' monitoring is off.
            mImax = mImax * 1.2 + 25
            If GlobalProgrammerSettings.OverCurrentMonitoring = False Then
                mImax = 250
            End If
        End Sub
    End Class

End Namespace
