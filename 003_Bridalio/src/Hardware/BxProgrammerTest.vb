' Collects measured test steps for one programmer and judges them pin by pin. AddTest adds steps.
' CheckLimits asks each step about every pin from 1 to the pin count and stops at the first one
' out of limits. GetResultText uses that overall result to decide which per-pin lines go into a
' localized report. GetResultTableForAsicTest builds a tab-separated table of percentage
' deviations, ordered by connector pin. The serial number and pin count are fixed when the object
' is built.
Imports System.Collections.ObjectModel

Namespace Hardware

    Public Class BxProgrammerTest

        Private mPinCount As Integer
        Private mProgrammerSerialNumber As String
        Private mProgrammerTestSteps As Collection(Of BxProgrammerTestStep)

        ''' <summary>
        ''' Callers cannot use this constructor; it only creates the empty step collection.
        ''' </summary>
        Private Sub New()
            mProgrammerTestSteps = New Collection(Of BxProgrammerTestStep)
        End Sub

        Public Sub New(ByVal ProgrammerSerialNumber As String, ByVal PinCount As Integer)
            mProgrammerTestSteps = New Collection(Of BxProgrammerTestStep)
            Me.mProgrammerSerialNumber = ProgrammerSerialNumber
            Me.mPinCount = PinCount
        End Sub

        Public Sub AddTest(ByVal ProgrammerTestStep As BxProgrammerTestStep)
            mProgrammerTestSteps.Add(ProgrammerTestStep)
        End Sub

        ''' <summary>
        ''' Returns the collection object itself, so items added through it take part in CheckLimits
        ''' and in both reports.
        ''' </summary>
        Public ReadOnly Property ProgrammerTestSteps() As Collection(Of BxProgrammerTestStep)
            Get
                Return mProgrammerTestSteps
            End Get
        End Property

        ''' <summary>
        ''' Returns True when there are no steps or the pin count is 0 or less. The flag is passed
        ''' unchanged to each step's own check.
        ''' </summary>
        Public Function CheckLimits(ByVal TestUncalibratedVoltages As Boolean) As Boolean
            For Each TestStep As BxProgrammerTestStep In mProgrammerTestSteps
                For i As Integer = 1 To mPinCount
                    If Not TestStep.CheckLimits(i, TestUncalibratedVoltages) Then
                        Return False
                    End If
                Next i
            Next TestStep
            Return True
        End Function

        Public Sub GetResultTableForAsicTest(ByVal Detailed As Boolean, ByVal ProgrammerSerialNumber As String)
            ' Header row: two label columns, then one column per step showing its type without
            ' "_Uncalibrated" and its expected voltage, for example "VPP 12V".
            Dim ResultString As String = "ASIC" & ControlChars.Tab & "Test" & ControlChars.Tab
            Dim PinNo As Integer
            Dim Col As Integer
            For Each TestStep As BxProgrammerTestStep In mProgrammerTestSteps
                ResultString &= Replace(TestStep.ProgrammerTestType.ToString(), "_Uncalibrated", "") & " " & CStr(TestStep.ExpectedVoltage) & "V" & ControlChars.Tab
            Next TestStep
            ResultString &= Environment.NewLine

            ' Rows are built for connector pins 51 to 75. For each pin, every programmer pin N is
            ' mapped to a connector pin and written out if the two match.
            For Pin As Integer = 51 To 75
                For N As Integer = 1 To mPinCount
                    ' N 1–12 maps to 52, 54 … 74 in column 1; N 13–24 maps to the same even pins
                    ' in column 2; N 25–36 maps to 73 down to 51 in column 2; N 37–48 maps to 73
                    ' down to 51 in column 1. So each connector pin can produce two rows, one for
                    ' each column.
                    Select Case N
                        Case 1 To 12
                            PinNo = N * 2 + 50
                            Col = 1
                        Case 13 To 24
                            PinNo = N * 2 + 26
                            Col = 2
                        Case 25 To 36
                            PinNo = 123 - N * 2
                            Col = 2
                        Case 37 To 48
                            PinNo = 147 - N * 2
                            Col = 1
                    End Select
                    ' Connector numbers from 63 up move up by one, so N=7 (64) becomes 65 and N=31
                    ' (61) stays 61. No N ever lands on 63.
                    If PinNo >= 63 Then
                        PinNo += 1
                    End If

                    If Pin = PinNo Then
                        ResultString &= ProgrammerSerialNumber & "-" & CStr(Col) & ControlChars.Tab & "Pin " & CStr(Pin) & ControlChars.Tab
                        For Each TestStep As BxProgrammerTestStep In mProgrammerTestSteps
                            ' The deviation is (measured / expected − 1) × 100 rounded to two
                            ' places: 12.3 V against 12 V gives "2.5%".
                            ResultString &= System.Math.Round(((TestStep.MeasuredVoltage(N) / TestStep.ExpectedVoltage) - 1) * 100, 2).ToString() & "%" & ControlChars.Tab
                        Next
                        ResultString &= Environment.NewLine
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Detailed adds the measured value to each line, and it is also passed to CheckLimits as
        ''' the flag for uncalibrated voltages.
        ''' </summary>
        Public Function GetResultText(ByVal Detailed As Boolean) As String
            Dim Result As New System.Text.StringBuilder
            Dim StepDetailed As String
            Dim StepNotDetailed As String
            If Detailed Then
                StepDetailed = "{0} inaccuracy: {1:0.00%} Value: {2:0.000}"
                StepNotDetailed = "{0} {1} Voltage: {2:0.000}V"
            Else
                StepDetailed = "{0} inaccuracy: {1:0.00%}"
                StepNotDetailed = "{0} {1}"
            End If

            ' The overall result filters the listing: if all pins pass, every step is listed for
            ' every pin; if any step fails, only the failing lines are shown.
            Dim TestOK As Boolean = CheckLimits(Detailed)
            If TestOK Then
                Result.AppendLine(Bridalio.Localizer.StringProvider.Strings.Programmer.TestAndCalibration.TestSuccessfully)
            Else
                Result.AppendLine(Bridalio.Localizer.StringProvider.Strings.Programmer.TestAndCalibration.TestFailed)
            End If

            Result.AppendLine(Bridalio.Localizer.StringProvider.WithColon(Localizer.StringProvider.Strings.Chip.SerialNumbers.SerialNumber) & mProgrammerSerialNumber)
            Result.AppendLine(Bridalio.Localizer.StringProvider.WithColon(Localizer.StringProvider.Strings.Common.Date) & Now.Date)

            For PinNumer As Integer = 1 To mPinCount
                Dim PinHeaderWritten As Boolean = False
                For Each TestStep As BxProgrammerTestStep In mProgrammerTestSteps
                    Select Case TestStep.ProgrammerTestType
                        ' These four test types produce no per-pin lines.
                        Case BxProgrammerTestType.IspSupplyVoltage
                        Case BxProgrammerTestType.ProgrammerCurrent
                        Case BxProgrammerTestType.PowerFailureProgrammerCurrent
                        Case BxProgrammerTestType.PullDownCheck
                        Case BxProgrammerTestType.V1, BxProgrammerTestType.V1_Uncalibrated,
                             BxProgrammerTestType.V2, BxProgrammerTestType.V2_Uncalibrated,
                             BxProgrammerTestType.VCCIO, BxProgrammerTestType.VCCIO_Uncalibrated,
                             BxProgrammerTestType.VHH, BxProgrammerTestType.VHH_Uncalibrated,
                             BxProgrammerTestType.VPP, BxProgrammerTestType.VPP_Uncalibrated

                            Dim Status As String
                            If TestStep.CheckLimits(PinNumer, Detailed) Then
                                Status = "OK"
                            Else
                                Status = "FAILED"
                            End If

                            If TestOK = True Or Status = "FAILED" Then
                                ' A pin's header is written only before its first line, so pins
                                ' with nothing to show get no header.
                                If PinHeaderWritten = False Then
                                    PinHeaderWritten = True
                                    Result.AppendLine()
                                    Result.AppendLine("Pin " & PinNumer & ":")
                                End If
                                ' Voltage lines show the type, OK or FAILED, and the measured
                                ' voltage when Detailed is set.
                                Result.AppendLine(String.Format(StepNotDetailed, " " & TestStep.ProgrammerTestType.ToString(), Status, TestStep.MeasuredVoltage(PinNumer)))
                            End If
                        Case Else
                            ' Other types are checked again here and show the expected voltage to
                            ' one decimal. The % format multiplies by 100, so an error of 0.0123
                            ' prints as 1.23%.
                            If TestOK = True Or TestStep.CheckLimits(PinNumer, Detailed) = False Then
                                If PinHeaderWritten = False Then
                                    PinHeaderWritten = True
                                    Result.AppendLine()
                                    Result.AppendLine("Pin " & PinNumer & ":")
                                End If
                                Dim Status As String
                                Status = " " & TestStep.ProgrammerTestType.ToString() & String.Format(" {0:0.0}V", TestStep.ExpectedVoltage)
                                Result.AppendLine(String.Format(StepDetailed, Status, TestStep.ErrorInPercent(PinNumer), TestStep.MeasuredVoltage(PinNumer)))
                            End If
                    End Select
                Next
            Next
            Return Result.ToString()
        End Function
    End Class

End Namespace
