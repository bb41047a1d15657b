' Holds one measured quantity of a programmer test: the expected voltage, the allowed over and
' under tolerance in percent, and one measured voltage per pin. Callers store readings with
' AddMeasurement and judge each pin with CheckLimits, whose rules depend on the test type.
' ErrorInPercent gives the raw deviation of a pin from the expected value.
Namespace Hardware
Public Class BxProgrammerTestStep

    ''' <summary>
    ''' Read when each instance's MeasuredVoltage array is created, so a change affects only
    ''' instances created afterwards.
    ''' </summary>
    Public Shared PinCount As Integer = 48

    Public ReadOnly Property ExpectedVoltage() As Double
        Get
            Return mExpectedVoltage
        End Get
    End Property
    Public Sub New(ByVal ProgrammerTestType As BxProgrammerTestType, ByVal ExpectedVoltage As Double, ByVal MaxErrorOverPercent As Double, ByVal MaxErrorUnderPercent As Double)
        mExpectedVoltage = ExpectedVoltage
        mMaxErrorOverPercent = MaxErrorOverPercent
        mMaxErrorUnderPercent = MaxErrorUnderPercent
        mProgrammerTestType = ProgrammerTestType
    End Sub
    Public ReadOnly Property ProgrammerTestType() As BxProgrammerTestType
        Get
            Return mProgrammerTestType
        End Get
    End Property

    ''' <summary>
    ''' VB array bounds are upper bounds, so this holds PinCount + 1 values, indices 0 to 48 with
    ''' the default.
    ''' </summary>
    Public MeasuredVoltage(Bridalio.Hardware.BxProgrammerTestStep.PinCount) As Double
    Private mExpectedVoltage As Double
    Private mMaxErrorOverPercent As Double
    Private mMaxErrorUnderPercent As Double
    Private mProgrammerTestType As BxProgrammerTestType

    Public Sub AddMeasurement(ByVal Pin As Integer, ByVal Result As Double)
        MeasuredVoltage(Pin) = Result
    End Sub
    Public Function ErrorInPercent(ByVal Pin As Integer) As Double
        ' Returns a fraction rather than a percentage: 5.1 V measured against 5.0 V expected gives
        ' 0.02.
        Return (MeasuredVoltage(Pin) / mExpectedVoltage) - 1
    End Function

    Public Function CheckLimits(ByVal Pin As Integer, ByVal TestUncalibratedVoltages As Boolean) As Boolean
        Select Case mProgrammerTestType
            Case BxProgrammerTestType.V1, BxProgrammerTestType.V2
                ' These supply steps are judged by a single reading, so any pin argument is
                ' redirected to index 0.
                Pin = 0

            Case BxProgrammerTestType.V1_Uncalibrated, BxProgrammerTestType.V2_Uncalibrated
                If TestUncalibratedVoltages Then
                    Pin = 0
                Else
                    Return True
                End If

            Case BxProgrammerTestType.VPP_Uncalibrated, BxProgrammerTestType.VHH_Uncalibrated, BxProgrammerTestType.VCC_Uncalibrated, BxProgrammerTestType.VCCIO_Uncalibrated
                ' Uncalibrated steps pass automatically unless uncalibrated voltages are being
                ' tested.
                If Not TestUncalibratedVoltages Then Return True

        End Select


        Select Case mProgrammerTestType
            Case BxProgrammerTestType.C14, BxProgrammerTestType.C15, BxProgrammerTestType.C16, BxProgrammerTestType.DigitalOutLow

                ' These low-level checks ignore the tolerances and pass at 0.2 V or below.
                If MeasuredVoltage(Pin) > 0.2 Then Return False
                Return True

            Case Else
                ' Tolerance window with a fixed 0.05 V margin on both sides: expected 5.0 V with
                ' 5% under and 10% over accepts 4.70 V to 5.55 V.
                If MeasuredVoltage(Pin) < mExpectedVoltage * (100 - mMaxErrorUnderPercent) / 100 - 0.05 Then Return False
                If MeasuredVoltage(Pin) > mExpectedVoltage * (100 + mMaxErrorOverPercent) / 100 + 0.05 Then Return False

        End Select
        Return True

    End Function
End Class
End Namespace
