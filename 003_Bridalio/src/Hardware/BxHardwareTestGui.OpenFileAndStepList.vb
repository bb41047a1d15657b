' Holds the part of the hardware test control that loads a text test sequence into the step list,
' copies and reorders steps, writes raw latch bytes to the selected programmer, and reacts to
' control changes. OpenFile builds BxHardwareTestStep objects line by line. Selecting a programmer
' type sets mTestProgrammer, whose PinCount sizes each later step. The step-editing handlers call
' CheckForModifiedSteps before they change the list or selection. Edits to the wait time or BX40
' mode set mModifiedStep, which OpenFile clears after loading.
Imports Bridalio.serial
Imports Bridalio.Shared

Namespace Hardware
Partial Public Class BxHardwareTestGui
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Open a sequence file and display it
    ''' </summary>
    ''' <param name="Filename">File to open</param>
    Private Sub OpenFile(ByVal Filename As String)

        ' Placeholder with zero pins, so field lines that come before any "test step" header still
        ' have an object to write to.
        Dim TestStep As New BxHardwareTestStep(0)

        Dim MyFileStream = New IO.StreamReader(Filename)
        Try

        lstTestSteps.Items.Clear()

        Do Until MyFileStream.EndOfStream

            ' Each line has the form "header: content". The header is the text before the first
            ' colon. An empty line or one without a colon holds no header and is skipped.
            Dim MyLine As String = MyFileStream.ReadLine.Trim
            If MyLine.IndexOf(":") = -1 Then Continue Do

            ' Kopfzeile abtrennen
            Dim MyHead As String = MyLine.Substring(0, MyLine.IndexOf(":"))

            ' Inhalt abtrennen
            Dim MyContent As String = MyLine.Substring(MyHead.Length + 1).Trim

            ' Kopfzeile interpretieren
            Select Case MyHead.ToLower
                ' Selects the combo item whose text equals the content. If no item matches, the
                ' selection stays as it was. Changing the selection raises
                ' cboTestProgrammerType_SelectedIndexChanged, which sets mTestProgrammer, so this
                ' line must come before the "test step" lines that read its PinCount.
                Case "programmertype"
                    For MyValue As Int32 = 0 To cboTestProgrammerType.Items.Count - 1
                        If MyContent = cboTestProgrammerType.Items(MyValue).ToString Then
                            cboTestProgrammerType.SelectedIndex = MyValue
                        End If
                    Next MyValue

                ' Each "test step" header starts a fresh step sized to the current programmer's
                ' pin count.
                Case "test step"
                    TestStep = New BxHardwareTestStep(mTestProgrammer.PinCount)
                ' The step is added to the list as soon as its name is read. The list holds the
                ' same object, so vpp, vcc, pin and other lines that follow still change the
                ' listed step.
                Case "name"
                    TestStep.TestName = MyContent
                    lstTestSteps.Items.Add(TestStep)

                Case "vpp"
                    TestStep.VppVoltage = Number.BxValPlus(MyContent)

                Case "vcc"
                    TestStep.VccVoltage = Number.BxValPlus(MyContent)

                ' Only "true", in any letter case, enables the mode; any other text gives False.
                Case "bx40mode16bit"
                    If MyContent.ToLower = "true" Then
                        TestStep.Bx40Mode16Bit = True
                    Else
                        TestStep.Bx40Mode16Bit = False
                    End If

                Case "waittimebeforemeasurement"
                    TestStep.WaitTimeBeforeMeasurement = CInt(Number.BxValPlus(MyContent))

                ' Expects five comma-separated fields: pin number, state name, min, max and
                ' measured voltage. For example, "pin: 3,<state>,1.5,2.5,2.0" writes index 2,
                ' because pin numbers in the file start at 1 and the arrays start at 0.
                Case "pin"
                    Dim PinData() As String = MyContent.Split(","c)
                    Dim MyPinNum As Int32 = CInt(Number.BxValPlus(PinData(0)))
                    ' Status interpretieren
                    For Each MyValue As BxHardwareTestPinState In [Enum].GetValues(GetType(BxHardwareTestPinState))
                        ' The state text must match an enum member name exactly after trimming. If
                        ' nothing matches, the step keeps its initial state for that pin.
                        If PinData(1).Trim = MyValue.ToString Then TestStep.PinState(MyPinNum - 1) = MyValue
                    Next MyValue
                    TestStep.PinVoltage(MyPinNum - 1).MinValue = Number.BxValPlus(PinData(2))
                    TestStep.PinVoltage(MyPinNum - 1).MaxValue = Number.BxValPlus(PinData(3))
                    TestStep.PinVoltage(MyPinNum - 1).MeasuredValue = Number.BxValPlus(PinData(4))
            End Select

        Loop

        ' Steps just loaded count as unmodified.
        mModifiedStep = False

        If lstTestSteps.Items.Count > 0 Then
            ' erste Zeile auswählen
            lstTestSteps.SelectedIndex = 0
        End If

        Finally
            ' The reader is closed even when a malformed line throws during parsing.
            MyFileStream.Close()
        End Try
    End Sub

    Private Sub cboTestProgrammerType_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboTestProgrammerType.SelectedIndexChanged
        ' TryCast yields Nothing when no item is selected or the item is not a
        ' BxProgrammerHardwareInfo.
        mTestProgrammer = TryCast(cboTestProgrammerType.SelectedItem, BxProgrammerHardwareInfo)
        UpdateComboboxes()
    End Sub

    Private Sub CopyButton_Click(sender As Object, e As System.EventArgs) Handles CopyButton.Click
        If lstTestSteps.SelectedItem IsNot Nothing Then
            ' Änderungen vorher merken; ansonsten gehen diese bei der Kopie verloren
            CheckForModifiedSteps()
            ' Kopie erzeugen und der Liste anfügen
            Dim MyTestStep As BxHardwareTestStep = DirectCast(lstTestSteps.SelectedItem, BxHardwareTestStep).Clone
            ' Neues Item der Liste anfügen
            lstTestSteps.Items.Add(MyTestStep)

            ' Das neue Item ausgewählt darstellen
            lstTestSteps.SelectedItem = MyTestStep
        End If
    End Sub

    ''' <summary>
    ''' The modified step is stored before the list is rearranged. The index is captured first
    ''' because removing the item clears the selection. Example: the item at index 3 is removed and
    ''' reinserted at 2. The top item stays where it is but is selected again.
    ''' </summary>
    Private Sub TestUpButton_Click(sender As Object, e As System.EventArgs) Handles TestUpButton.Click
        CheckForModifiedSteps()
        If lstTestSteps.SelectedItem IsNot Nothing Then
            Dim StepIndex As Int32 = lstTestSteps.SelectedIndex
            Dim StepItem = lstTestSteps.SelectedItem
            If lstTestSteps.SelectedIndex > 0 Then
                lstTestSteps.Items.Remove(StepItem)
                lstTestSteps.Items.Insert(StepIndex - 1, StepItem)
            End If
            lstTestSteps.SelectedItem = StepItem
        End If
    End Sub

    ''' <summary>
    ''' Same as moving up, in the other direction. For example, in a five-item list, index 3 moves
    ''' to 4, and the last item stays in place.
    ''' </summary>
    Private Sub TestStepDownButton_Click(sender As Object, e As System.EventArgs) Handles TestStepDownButton.Click
        CheckForModifiedSteps()
        If lstTestSteps.SelectedItem IsNot Nothing Then
            Dim StepIndex As Int32 = lstTestSteps.SelectedIndex
            Dim StepItem = lstTestSteps.SelectedItem
            If lstTestSteps.SelectedIndex < lstTestSteps.Items.Count - 1 Then
                lstTestSteps.Items.Remove(StepItem)
                lstTestSteps.Items.Insert(StepIndex + 1, StepItem)
            End If
            lstTestSteps.SelectedItem = StepItem
        End If
    End Sub

    Private Sub btnDirectLatchAccess_Click(sender As Object, e As System.EventArgs) Handles btnDirectLatchAccess.Click
        ' Without a selected programmer, a message is shown and nothing is sent.
        If UC_Programmer.SelectedBxProgrammer Is Nothing Then
            MsgBox("Bitte erst ein Programmiergerät auswählen!")
            Exit Sub
        End If

        ' Inhalt der Latches bestimmen
        Dim NewLatchValue(0 To 8) As Byte
        ' Nine latches, 0 to 8. Convert.ToByte rounds the decimal control value and throws
        ' OverflowException outside 0–255.
        NewLatchValue(0) = Convert.ToByte(numLatch0.Value)
        NewLatchValue(1) = Convert.ToByte(numLatch1.Value)
        NewLatchValue(2) = Convert.ToByte(numLatch2.Value)
        NewLatchValue(3) = Convert.ToByte(numLatch3.Value)
        NewLatchValue(4) = Convert.ToByte(numLatch4.Value)
        NewLatchValue(5) = Convert.ToByte(numLatch5.Value)
        NewLatchValue(6) = Convert.ToByte(numLatch6.Value)
        NewLatchValue(7) = Convert.ToByte(numLatch7.Value)
        NewLatchValue(8) = Convert.ToByte(numLatch8.Value)

        ' Daten senden
        UC_Programmer.SelectedBxProgrammer.DirectLatchAccess(NewLatchValue)
    End Sub

    ''' <summary>
    ''' Wait time edits mark the current step as modified.
    ''' </summary>
    Private Sub numWaitTime_ValueChanged(sender As Object, e As System.EventArgs) Handles numWaitTime.ValueChanged
        mModifiedStep = True
    End Sub

    Private Sub cboBX40Mode_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboBX40Mode.SelectedIndexChanged
        mModifiedStep = True
    End Sub

    ''' <summary>
    ''' Passes the control's selected programmer on to BX48HardwareTest1. It reads the property
    ''' rather than the event argument.
    ''' </summary>
    Private Sub UC_Programmer_ProgrammerSelectionChanged(sender As Object, BxProgrammer As BXProgrammer) Handles UC_Programmer.ProgrammerSelectionChanged
        BX48HardwareTest1.SelectedProgrammer = UC_Programmer.SelectedBxProgrammer
    End Sub

    Private Sub R_BX40_Pin28Dig_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin28Dig.CheckedChanged
    End Sub

    ''' <summary>
    ''' The VPP and VCC pin-assignment buttons route their changes to BX40RadioButtonChanged.
    ''' </summary>
    Private Sub R_BX40_Pin26VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin26VPP.CheckedChanged
        BX40RadioButtonChanged()

    End Sub

    Private Sub R_BX40_Pin29VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin29VPP.CheckedChanged
        BX40RadioButtonChanged()

    End Sub

    Private Sub R_BX40_Pin1Dig_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin1Dig.CheckedChanged
    End Sub

    Private Sub R_BX40_Pin20Dig_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin20Dig.CheckedChanged
    End Sub

    Private Sub R_BX40_Pin29Dig_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin29Dig.CheckedChanged
    End Sub

    Private Sub R_BX40_Pin29VCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin29VCC.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

End Class
End Namespace
