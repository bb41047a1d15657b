' Models the steps of a programmer hardware self-test and supplies the helper logic its editing UI
' needs. A BxHardwareTestStep holds, for every programmer pin, a requested BxHardwareTestPinState
' and a BxVoltageItem window, plus the VPP and VCC settings and wait time for that step. Clone
' copies a step with its measured values cleared. BxHardwareTestPinStateItem wraps a single state
' so a list can show it by a readable name. BxHardwareTestUtilities fills WinForms combo boxes
' with the voltages offered for each device model, and CheckValidPinState decides whether a state
' may be assigned to a pin for a given model, hardware version and byte or word mode.
Imports Bridalio.Shared

Namespace Hardware

    ''' <summary>
    ''' Wraps one BxHardwareTestPinState so that a list control, which shows items by ToString,
    ''' displays a readable label instead of the enum member name.
    ''' </summary>
    Public Class BxHardwareTestPinStateItem

#Region "Variables"

        ''' <summary>
        ''' Set only by the constructor and exposed read-only, so an item never changes the state it
        ''' shows.
        ''' </summary>
        Private mPinState As Bridalio.Hardware.BxHardwareTestPinState

#End Region

#Region "Contructor"

        Public Sub New(ByVal State As BxHardwareTestPinState)
            Me.mPinState = State
        End Sub

#End Region


#Region "Public Properties"


        Public ReadOnly Property PinState() As BxHardwareTestPinState
            Get
                Return Me.mPinState
            End Get
        End Property

#End Region

#Region "Override ToString"

        ''' <summary>
        ''' Maps each known state to its display text. An enum value not listed here, such as one
        ''' cast from an out-of-range integer, falls to Case Else and shows "Not Defined".
        ''' </summary>
        Public Overrides Function ToString() As String
            Select Case Me.PinState
                Case BxHardwareTestPinState.DigitalLow
                    Return "Digital Low"
                Case BxHardwareTestPinState.DigitalHigh
                    Return "Digital High"
                Case BxHardwareTestPinState.VPP
                    Return "VPP"
                Case BxHardwareTestPinState.VHH
                    Return "VHH"
                Case BxHardwareTestPinState.VCC
                    Return "VCC"
                Case BxHardwareTestPinState.VCCIO
                    Return "VCCIO"
                Case BxHardwareTestPinState.GND
                    Return "GND"
                Case BxHardwareTestPinState.NotTested
                    Return "Not Tested"
                Case Else
                    Return "Not Defined"
            End Select
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Pairs a pin state with its voltage window. Both are public fields with no defaults, so
    ''' Voltage is Nothing until a caller assigns it.
    ''' </summary>
    Public Class BxHardwareTestPinSettings

#Region "Public Variables"

        Public PinState As BxHardwareTestPinState
        Public Voltage As BxVoltageItem

#End Region

    End Class

    ''' <summary>
    ''' One test step. PinState and PinVoltage are parallel arrays indexed by zero-based pin
    ''' position, so element i of each describes the same pin.
    ''' </summary>
    Public Class BxHardwareTestStep

#Region "Public Variables"

        Public TestName As String
        Public VppVoltage As Double
        Public VccVoltage As Double
        Public Bx40Mode16Bit As Boolean
        Public WaitTimeBeforeMeasurement As Integer
        ''' <summary>
        ''' Its length is the pin count. Clone reads the count from this array's upper bound, so
        ''' PinVoltage must be at least as long.
        ''' </summary>
        Public PinState() As BxHardwareTestPinState
        Public PinVoltage() As BxVoltageItem

#End Region

#Region "Contructor"

        ''' <summary>
        ''' Kept private so code outside the class cannot build a step whose pin arrays were never
        ''' allocated.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Allocates both arrays, starts every pin as untested with a fresh voltage item, and names
        ''' the step "New".
        ''' </summary>
        Public Sub New(ByVal ProgrammerPins As Integer)
            Me.TestName = "New"
            ' ReDim takes the upper bound, hence the minus one: 40 pins gives indices 0 to 39.
            ' With 0 pins the bound is -1, which yields empty arrays, and the loop below does not
            ' run.
            ReDim Me.PinState(ProgrammerPins - 1)
            ReDim Me.PinVoltage(ProgrammerPins - 1)
            For i As Integer = 0 To ProgrammerPins - 1
                Me.PinState(i) = BxHardwareTestPinState.NotTested
                ' Each pin gets its own BxVoltageItem object, so changing one pin's window never
                ' affects another pin.
                Me.PinVoltage(i) = New BxVoltageItem(0, 0, 25)
            Next
        End Sub

#End Region


#Region "Public Functions"

        ''' <summary>
        ''' Builds a new step of the same pin count through the public constructor, then copies the
        ''' scalar settings and the per-pin states. Voltage windows are copied field by field into
        ''' the new step's own BxVoltageItem objects rather than sharing the source objects, so
        ''' editing the copy leaves the original untouched.
        ''' </summary>
        Public Function Clone() As BxHardwareTestStep
            ' GetUpperBound(0) is the last index, so adding one restores the count. An upper bound
            ' of 31 gives a 32-pin copy, and an empty array (bound -1) gives 0.
            Dim newStep As New BxHardwareTestStep(Me.PinState.GetUpperBound(0) + 1)
            ' A step named "Erase" becomes "Erase copy". Cloning the copy appends the suffix
            ' again.
            newStep.TestName = Me.TestName & " copy"
            newStep.VppVoltage = Me.VppVoltage
            newStep.VccVoltage = Me.VccVoltage
            newStep.Bx40Mode16Bit = Me.Bx40Mode16Bit
            newStep.WaitTimeBeforeMeasurement = Me.WaitTimeBeforeMeasurement
            For i As Integer = 0 To Me.PinState.GetUpperBound(0)
                newStep.PinState(i) = Me.PinState(i)
                newStep.PinVoltage(i).MinValue = Me.PinVoltage(i).MinValue
                newStep.PinVoltage(i).MaxValue = Me.PinVoltage(i).MaxValue
                newStep.PinVoltage(i).NominalValue = Me.PinVoltage(i).NominalValue
                ' The measurement is a result of running the step, not part of its definition, so
                ' the copy starts at zero.
                newStep.PinVoltage(i).MeasuredValue = 0
            Next
            Return newStep
        End Function


#End Region

#Region "Override ToString"

        ''' <summary>
        ''' Lets a list of steps show each step by its name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.TestName
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Holds only shared helpers and no instance state, so the calls may come in any order.
    ''' </summary>
    Public Class BxHardwareTestUtilities

#Region "Combobox Functions"

        ''' <summary>
        ''' Replaces the combo box contents with the VPP choices for the model. Each branch clears
        ''' the box first, so calling it again does not duplicate items. A model without a branch
        ''' leaves the box as it was.
        ''' </summary>
        Friend Shared Sub SetComboBoxVppVoltages(ByVal comboBox As System.Windows.Forms.ComboBox, ByVal DeviceModel As Bridalio.Hardware.BxDeviceModel)
            Dim freeVoltage As Double
            Select Case DeviceModel
                Case BxDeviceModel.BX32, BxDeviceModel.BX32P
                    ' The same value, 2, is passed as the second constructor argument of every VPP
                    ' item for this model, and likewise for the other models.
                    freeVoltage = 2
                    comboBox.Items.Clear()
                    comboBox.Items.Add(New BxVoltageItem(12.5, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(15, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(21, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(24, freeVoltage))
                Case BxDeviceModel.BX40
                    freeVoltage = 2
                    comboBox.Items.Clear()
                    ' The BX40 offers sixteen fixed VPP levels in ascending order, from 6.67 to
                    ' 25.
                    comboBox.Items.Add(New BxVoltageItem(6.67, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(7.72, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(9.21, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(10.25, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(11.61, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(12.65, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(14.15, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(15.19, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(16.49, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(17.52, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(19.05, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(20.06, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(21.42, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(22.46, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(23.96, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(25, freeVoltage))
                Case BxDeviceModel.BX48
                    freeVoltage = 2
                    comboBox.Items.Clear()
                    comboBox.Items.Add(New BxVoltageItem(5, freeVoltage))
                    comboBox.Items.Add(New BxVoltageItem(12, freeVoltage))
            End Select
        End Sub


        ''' <summary>
        ''' Adds VCC choices built with the three-argument BxVoltageItem constructor. Only the BX40
        ''' branch clears the box first. The BX32/BX32P and BX48 branches append to whatever items
        ''' the box already holds.
        ''' </summary>
        Friend Shared Sub SetComboBoxVccVoltages(ByVal comboBox As System.Windows.Forms.ComboBox, ByVal DeviceModel As Bridalio.Hardware.BxDeviceModel)
            Select Case DeviceModel
                Case BxDeviceModel.BX32, BxDeviceModel.BX32P
                    comboBox.Items.Add(New BxVoltageItem(3.3, 3.3, 3.4))
                    comboBox.Items.Add(New BxVoltageItem(3.6, 3.5, 3.8))
                    comboBox.Items.Add(New BxVoltageItem(5, 5, 5.2))
                    comboBox.Items.Add(New BxVoltageItem(6.5, 6.4, 6.6))
                Case BxDeviceModel.BX40
                    comboBox.Items.Clear()
                    comboBox.Items.Add(New BxVoltageItem(3.3, 3.3, 3.4))
                    comboBox.Items.Add(New BxVoltageItem(3.6, 3.5, 3.8))
                    comboBox.Items.Add(New BxVoltageItem(5, 5, 5.2))
                    comboBox.Items.Add(New BxVoltageItem(6.5, 6.4, 6.6))
                Case BxDeviceModel.BX48
                    comboBox.Items.Add(New BxVoltageItem(3.3, 2, 4))
                    comboBox.Items.Add(New BxVoltageItem(5, 4, 6))
            End Select
        End Sub

        ''' <summary>
        ''' Adds VCCIO choices. The BX32/BX32P and BX40 branches empty the box first and add the
        ''' same three items. The BX48 branch appends its two items without clearing.
        ''' </summary>
        Friend Shared Sub SetComboBoxVccioVoltages(ByVal comboBox As System.Windows.Forms.ComboBox, ByVal DeviceModel As Bridalio.Hardware.BxDeviceModel)
            Select Case DeviceModel
                Case BxDeviceModel.BX32, BxDeviceModel.BX32P
                    comboBox.Items.Clear()
                    comboBox.Items.Add(New BxVoltageItem(3.3, 3.2, 3.4))
                    comboBox.Items.Add(New BxVoltageItem(3.5, 3.4, 3.6))
                    comboBox.Items.Add(New BxVoltageItem(5, 4.8, 5.1))
                Case BxDeviceModel.BX40
                    comboBox.Items.Clear()
                    comboBox.Items.Add(New BxVoltageItem(3.3, 3.2, 3.4))
                    comboBox.Items.Add(New BxVoltageItem(3.5, 3.4, 3.6))
                    comboBox.Items.Add(New BxVoltageItem(5, 4.8, 5.1))
                Case BxDeviceModel.BX48
                    comboBox.Items.Add(New BxVoltageItem(3.3, 2, 4))
                    comboBox.Items.Add(New BxVoltageItem(5, 4, 6))
            End Select
        End Sub

#End Region


#Region "Common Functions"

        ''' <summary>
        ''' Decides whether a pin may take a given state. The BX48 accepts everything. The BX40 and
        ''' BX32/BX32P check per-state pin tables, with BX32/BX32P split by hardware version and the
        ''' digital states further split by WordModeUsedAtBX32And40. Any combination that no table
        ''' accepts ends at the final Return False.
        ''' </summary>
        Friend Shared Function CheckValidPinState(ByVal PinNumber As Integer, ByVal PinState As BxHardwareTestPinState, ByVal DeviceModel As BxDeviceModel, ByVal HardwareVersion As String, ByVal WordModeUsedAtBX32And40 As Boolean) As Boolean
            ' No restriction is applied for the BX48: every pin and every state, including VHH and
            ' VCCIO, returns True.
            If DeviceModel = BxDeviceModel.BX48 Then
                Return True
            Else
                ' Every case of this Select returns, so a BX40 call never reaches the BX32 tests
                ' below. VHH, VCCIO and any other unlisted state fall to Case Else and are
                ' rejected.
                If DeviceModel = BxDeviceModel.BX40 Then
                    Select Case PinState
                        Case BxHardwareTestPinState.VPP
                            Select Case PinNumber
                                Case 1, 5, 7, 28, 30, 31
                                    Return True
                                Case 26, 29
                                    ' Pins 26 and 29 accept VPP only from hardware version 2 on.
                                    ' With a value of 1 the comparison fails and False is
                                    ' returned; with 2 or more, True. Here the value is converted
                                    ' by CInt before comparing, while the BX32 tests compare the
                                    ' BxValPlus result directly.
                                    Return CInt(Number.BxValPlus(HardwareVersion)) >= 2
                                Case Else
                                    Return False
                            End Select
                        Case BxHardwareTestPinState.VCC
                            Select Case PinNumber
                                ' Pin 29 appears in both the VPP and VCC tables, and pin 30 in
                                ' both the VPP and GND tables, so one pin can allow more than one
                                ' supply state.
                                Case 24, 32, 34, 36, 40
                                    Return True
                                Case 29
                                    Return CInt(Number.BxValPlus(HardwareVersion)) >= 2
                                Case Else
                                    Return False
                            End Select
                        Case BxHardwareTestPinState.GND
                            Select Case PinNumber
                                Case 11, 20, 21, 30
                                    Return True
                                Case Else
                                    Return False
                            End Select
                        Case BxHardwareTestPinState.DigitalLow, BxHardwareTestPinState.DigitalHigh
                            ' Digital drive is allowed on every pin except a short excluded list,
                            ' which differs between byte mode and word mode. For example, pin 3 is
                            ' rejected in byte mode but accepted in word mode, while pin 40 is
                            ' rejected in both.
                            If Not WordModeUsedAtBX32And40 Then
                                Select Case PinNumber
                                    Case 3, 4, 26, 36, 37, 40
                                        Return False
                                    Case Else
                                        Return True
                                End Select
                            Else
                                Select Case PinNumber
                                    Case 11, 30, 40
                                        Return False
                                    Case Else
                                        Return True
                                End Select
                            End If
                        Case BxHardwareTestPinState.NotTested
                            Return True
                        Case Else
                            Return False
                    End Select
                End If
                ' BX32 and BX32P share these tables. From hardware version 2 on they allow more
                ' pins than the branch below: VPP on 22, 25 and 27, VCC on 25, and GND on 7, 17
                ' and 26. Every case here returns.
                If (DeviceModel = BxDeviceModel.BX32 Or DeviceModel = BxDeviceModel.BX32P) And Number.BxValPlus(HardwareVersion) >= 2 Then
                    Select Case PinState
                        Case BxHardwareTestPinState.VPP
                            Select Case PinNumber
                                Case 1, 3, 22, 24, 25, 26, 27
                                    Return True
                                Case Else
                                    Return False
                            End Select
                        Case BxHardwareTestPinState.VCC
                            Select Case PinNumber
                                Case 20, 25, 28, 30, 32
                                    Return True
                                Case Else
                                    Return False
                            End Select
                        Case BxHardwareTestPinState.GND
                            Select Case PinNumber
                                Case 7, 16, 17, 26
                                    Return True
                                Case Else
                                    Return False
                            End Select
                        Case BxHardwareTestPinState.DigitalLow, BxHardwareTestPinState.DigitalHigh
                            If Not WordModeUsedAtBX32And40 Then
                                Select Case PinNumber
                                    Case 22, 32, 33
                                        Return False
                                    Case Else
                                        Return True
                                End Select
                            Else
                                Select Case PinNumber
                                    Case 7, 26, 36
                                        Return False
                                    Case Else
                                        Return True
                                End Select
                            End If
                        Case BxHardwareTestPinState.NotTested
                            Return True
                        Case Else
                            Return False
                    End Select
                End If
                ' Covers hardware versions below 2. This Select has no Case Else, so VHH, VCCIO
                ' and other unlisted states drop through to the final Return False.
                If (DeviceModel = BxDeviceModel.BX32 Or DeviceModel = BxDeviceModel.BX32P) And Number.BxValPlus(HardwareVersion) < 2 Then
                    Select Case PinState
                        Case BxHardwareTestPinState.VPP
                            Select Case PinNumber
                                Case 1, 3, 24, 26
                                    Return True
                                Case Else
                                    Return False
                            End Select
                        Case BxHardwareTestPinState.VCC
                            Select Case PinNumber
                                Case 20, 28, 30, 32
                                    Return True
                                Case Else
                                    Return False
                            End Select
                        Case BxHardwareTestPinState.GND
                            Select Case PinNumber
                                Case 16
                                    Return True
                                Case Else
                                    Return False
                            End Select
                        Case BxHardwareTestPinState.DigitalLow, BxHardwareTestPinState.DigitalHigh
                            ' Only byte mode is handled here. With word mode set on this hardware,
                            ' the If does nothing and the call ends at the final Return False, so
                            ' every digital state is rejected.
                            If Not WordModeUsedAtBX32And40 Then
                                Select Case PinNumber
                                    Case 16, 32
                                        Return False
                                    Case Else
                                        Return True
                                End Select
                            End If
                        Case BxHardwareTestPinState.NotTested
                            Return True
                    End Select
                End If
            End If
            ' Reached by models without a branch above and by the older BX32/BX32P cases noted
            ' above, so any combination not explicitly allowed is refused.
            Return False
        End Function

#End Region

    End Class

End Namespace
