' A user control for bench-testing programmer hardware in two variants, BX32 and BX40. On load it
' fills each variant's step list with labels and a parallel Messinfo array with the expected
' reading for each step. VPP/VCC combo changes and the direct-access button reach the selected
' programmer only while live mode is checked, and any exception is shown in a message box. A
' second area edits a list of BxHardwareTestStep objects. Selecting a step first saves pending
' edits (tracked by mModifiedStep), then rebuilds the pin grid through CreateRowPinTable and
' UpdatePinTableValues against mActualTestStep and mTestProgrammer.
Imports Bridalio.Shared
Imports Bridalio.Windows.Forms.Cells
Imports Bridalio.Windows.Forms.Rows

Namespace Hardware
Partial Public Class BxHardwareTestGui
    Inherits System.Windows.Forms.UserControl

#Region "Messinfo"

    ''' <summary>
    ''' Adds one label to L_BX32 per step and stores the expected reading at the same index in
    ''' BX32Messinfo, so list item i pairs with BX32Messinfo(i). It writes 25 pairs, indices 0 to
    ''' 24. The pairing holds only if L_BX32 starts empty, which it does when this runs once from
    ''' Load.
    ''' </summary>
    Private Sub Bx32MessSchritte()
        ' Shared index for both the list and the array; it is incremented after every pair so the
        ' two never drift apart.
        Dim count As Integer = 0
        L_BX32.Items.Add("Digital all / VPP12.5V VCC6.5V")
        BX32Messinfo(count) = "Pin 1: < 0.1 Volt"
        count += 1
        L_BX32.Items.Add("VPP Pin 1")
        BX32Messinfo(count) = "Pin 1: 12.4-12.7 Volt"
        count += 1
        L_BX32.Items.Add("VPP = 15V")
        BX32Messinfo(count) = "Pin 1: 15.0-15.3 Volt"
        count += 1
        L_BX32.Items.Add("VPP = 21V")
        BX32Messinfo(count) = "Pin 1: 20.9-21.2 Volt"
        count += 1
        L_BX32.Items.Add("VPP = 24V")
        BX32Messinfo(count) = "Pin 1: 23.5-24.1 Volt"
        count += 1
        L_BX32.Items.Add("Digital all")
        BX32Messinfo(count) = "Pin 1: < 0.1 Volt"
        count += 1
        L_BX32.Items.Add("VPP Pin 3")
        BX32Messinfo(count) = "Pin 3: ~24 Volt"
        count += 1
        L_BX32.Items.Add("Digital all")
        BX32Messinfo(count) = "Pin 3: < 0.1 Volt"
        count += 1
        L_BX32.Items.Add("VCC Pin 12")
        BX32Messinfo(count) = "Pin 12: ~6.5 Volt"
        count += 1
        L_BX32.Items.Add("Digital all")
        BX32Messinfo(count) = "Pin 12: < 0.1 Volt"
        count += 1
        L_BX32.Items.Add("VCC Pin 20")
        BX32Messinfo(count) = "Pin 20: ~6.5 Volt"
        count += 1
        L_BX32.Items.Add("Digital all")
        BX32Messinfo(count) = "Pin 20: < 0.1 Volt"
        count += 1
        L_BX32.Items.Add("VPP Pin 24")
        BX32Messinfo(count) = "Pin 24: ~24 Volt"
        count += 1
        L_BX32.Items.Add("Digital all")
        BX32Messinfo(count) = "Pin 24: ~ 5 Volt"
        count += 1
        L_BX32.Items.Add("VPP Pin 26")
        BX32Messinfo(count) = "Pin 26: ~24 Volt"
        count += 1
        L_BX32.Items.Add("Digital all")
        BX32Messinfo(count) = "Pin 26: < 0.1 Volt"
        count += 1
        L_BX32.Items.Add("VCC Pin 28")
        BX32Messinfo(count) = "Pin 28: ~6.5 Volt"
        count += 1
        L_BX32.Items.Add("Digital all")
        BX32Messinfo(count) = "Pin 28: < 0.1 Volt"
        count += 1
        L_BX32.Items.Add("VCC Pin 30")
        BX32Messinfo(count) = "Pin 30: ~6.5 Volt"
        count += 1
        L_BX32.Items.Add("Digital all")
        BX32Messinfo(count) = "Pin 30: < 0.1 Volt"
        count += 1
        L_BX32.Items.Add("VCC Pin 32")
        BX32Messinfo(count) = "Pin 32: ~6.5 Volt"
        count += 1
        L_BX32.Items.Add("VCC = 5.0V")
        BX32Messinfo(count) = "Pin 32: 4.9-5.2 Volt"
        count += 1
        L_BX32.Items.Add("VCC = 3.5V")
        BX32Messinfo(count) = "Pin 32: 3.5-3.8 Volt"
        count += 1
        L_BX32.Items.Add("VCC = 3.3V")
        BX32Messinfo(count) = "Pin 32: 3.2-3.5 Volt"
        count += 1
        L_BX32.Items.Add("Digital all / VPP12.5V")
        BX32Messinfo(count) = "Pin 32: < 0.1 Volt"
        ' The final increment leaves count at 25, one past the last stored index; nothing reads it
        ' afterwards.
        count += 1
    End Sub


    ''' <summary>
    ''' Same scheme as Bx32MessSchritte for L_BX40 and BX40Messinfo, with 64 pairs at indices 0 to
    ''' 63. The VPP and VCC ladder steps give each nominal value a window of about ±0.1 V, e.g.
    ''' 7.72V maps to 7.62–7.92.
    ''' </summary>
    Private Sub Bx40MessSchritte()
        Dim count As Integer = 0
        L_BX40.Items.Add("Digital all / VPP6.67V VCC6.5V")
        BX40Messinfo(count) = "Pin 1: < 0.1 Volt"
        count += 1
        L_BX40.Items.Add("VPP Pin 1")
        BX40Messinfo(count) = "Pin 1: 6.57-6.87 Volt"
        count += 1
        L_BX40.Items.Add("VPP = 7.72V")
        BX40Messinfo(count) = "Pin 1: 7.62-7.92 Volt"
        count += 1
        L_BX40.Items.Add("VPP = 9.21V")
        BX40Messinfo(count) = "Pin 1: 9.11-9.41 Volt"
        count += 1
        L_BX40.Items.Add("VPP = 10.25V")
        BX40Messinfo(count) = "Pin 1: 10.15-10.45 Volt"
        count += 1
        L_BX40.Items.Add("VPP = 11.61V")
        BX40Messinfo(count) = "Pin 1: 11.51-11.81 Volt"
        count += 1
        L_BX40.Items.Add("VPP = 12.65V")
        BX40Messinfo(count) = "Pin 1: 12.55-12.85 Volt"
        count += 1
        L_BX40.Items.Add("VPP = 14.15V")
        BX40Messinfo(count) = "Pin 1: 14.05-14.35 Volt"
        count += 1
        L_BX40.Items.Add("VPP = 15.19V")
        BX40Messinfo(count) = "Pin 1: 15.09-15.39 Volt"
        count += 1
        L_BX40.Items.Add("VPP = 16.49V")
        BX40Messinfo(count) = "Pin 1: 16.39-16.69 Volt"
        count += 1
        L_BX40.Items.Add("VPP = 17.52V")
        BX40Messinfo(count) = "Pin 1: 17.42-17.72 Volt"
        count += 1
        L_BX40.Items.Add("VPP = 19.05V")
        BX40Messinfo(count) = "Pin 1: 18.95-19.25 Volt"
        count += 1
        L_BX40.Items.Add("VPP = 20.06V")
        BX40Messinfo(count) = "Pin 1: 19.96-20.26 Volt"
        count += 1
        L_BX40.Items.Add("VPP = 21.42V")
        BX40Messinfo(count) = "Pin 1: 21.32-21.62 Volt"
        count += 1
        L_BX40.Items.Add("VPP = 22.46V")
        BX40Messinfo(count) = "Pin 1: 22.36-22.66 Volt"
        count += 1
        L_BX40.Items.Add("VPP = 23.96V")
        BX40Messinfo(count) = "Pin 1: 23.86-24.16 Volt"
        count += 1
        L_BX40.Items.Add("VPP = 25.00V")
        BX40Messinfo(count) = "Pin 1: 24.9-25.2 Volt"
        count += 1
        L_BX40.Items.Add("Digital all")
        BX40Messinfo(count) = "Pin 1: < 0.1 Volt"
        count += 1
        L_BX40.Items.Add("VPP Pin 5")
        BX40Messinfo(count) = "Pin 5: ~25 Volt"
        count += 1
        L_BX40.Items.Add("Digital all")
        BX40Messinfo(count) = "Pin 5: < 0.1 Volt"
        count += 1
        L_BX40.Items.Add("VPP Pin 7")
        BX40Messinfo(count) = "Pin 7: ~25 Volt"
        count += 1
        L_BX40.Items.Add("Digital all")
        BX40Messinfo(count) = "Pin 7: < 0.1 Volt"
        count += 1
        L_BX40.Items.Add("GND Pin 11")
        BX40Messinfo(count) = "Pin 11: < 0.1 Volt"
        count += 1
        L_BX40.Items.Add("Digital all - High")
        BX40Messinfo(count) = "Pin 11: ~5 Volt"
        count += 1
        L_BX40.Items.Add("Digital all")
        BX40Messinfo(count) = "Pin 11:  < 0.1 Volt"
        count += 1
        L_BX40.Items.Add("GND Pin 20")
        BX40Messinfo(count) = "Pin 20: < 0.1 Volt"
        count += 1
        L_BX40.Items.Add("Digital all - High")
        BX40Messinfo(count) = "Pin 20: ~5 Volt"
        count += 1
        L_BX40.Items.Add("Digital all")
        BX40Messinfo(count) = "Pin 20: < 0.1 Volt"
        count += 1
        L_BX40.Items.Add("GND Pin 21")
        BX40Messinfo(count) = "Pin 21: < 0.1 Volt"
        count += 1
        L_BX40.Items.Add("Digital all - High")
        BX40Messinfo(count) = "Pin 21: ~5 Volt"
        count += 1
        L_BX40.Items.Add("Digital all")
        BX40Messinfo(count) = "Pin 21: < 0.1 Volt"
        count += 1
        L_BX40.Items.Add("VCC Pin 24")
        BX40Messinfo(count) = "Pin 24: ~6.5 Volt"
        count += 1
        L_BX40.Items.Add("Digital all")
        BX40Messinfo(count) = "Pin 24: < 0.1 Volt"
        count += 1
        L_BX40.Items.Add("VPP Pin 28")
        BX40Messinfo(count) = "Pin 28: ~25 Volt"
        count += 1
        L_BX40.Items.Add("Digital all")
        BX40Messinfo(count) = "Pin 28: ~5 Volt"
        count += 1
        L_BX40.Items.Add("GND Pin 30")
        BX40Messinfo(count) = "Pin 30: < 0.1 Volt"
        count += 1
        L_BX40.Items.Add("Digital all - High")
        BX40Messinfo(count) = "Pin 30: ~5 Volt"
        count += 1
        L_BX40.Items.Add("VPP Pin 30")
        BX40Messinfo(count) = "Pin 30: ~25 Volt"
        count += 1
        L_BX40.Items.Add("Digital all")
        BX40Messinfo(count) = "Pin 30: < 0.1 Volt"
        count += 1
        L_BX40.Items.Add("VPP Pin 31")
        BX40Messinfo(count) = "Pin 31: ~25 Volt"
        count += 1
        L_BX40.Items.Add("Digital all")
        BX40Messinfo(count) = "Pin 31: < 0.1 Volt"
        count += 1
        L_BX40.Items.Add("VCC Pin 32")
        BX40Messinfo(count) = "Pin 32: ~6.5 Volt"
        count += 1
        L_BX40.Items.Add("Digital all")
        BX40Messinfo(count) = "Pin 32: < 0.1 Volt"
        count += 1
        L_BX40.Items.Add("VCC Pin 34")
        BX40Messinfo(count) = "Pin 34: ~6.5 Volt"
        count += 1
        L_BX40.Items.Add("Digital all")
        BX40Messinfo(count) = "Pin 34: < 0.1 Volt"
        count += 1
        L_BX40.Items.Add("VCC Pin 36")
        BX40Messinfo(count) = "Pin 36: ~6.5 Volt"
        count += 1
        L_BX40.Items.Add("Digital all")
        BX40Messinfo(count) = "Pin 36: < 1.5 Volt"
        count += 1
        L_BX40.Items.Add("VCC Pin 40")
        BX40Messinfo(count) = "Pin 40: ~6.5 Volt"
        count += 1
        L_BX40.Items.Add("VCC = 5.56V")
        BX40Messinfo(count) = "Pin 40: 5.46-5.65 Volt"
        count += 1
        L_BX40.Items.Add("VCC = 5.06V")
        BX40Messinfo(count) = "Pin 40: 4.96-5.16 Volt"
        count += 1
        L_BX40.Items.Add("VCC = 4.97V")
        BX40Messinfo(count) = "Pin 40: 4.87-5.07 Volt"
        count += 1
        L_BX40.Items.Add("VCC = 4.88V")
        BX40Messinfo(count) = "Pin 40: 4.78-4.98 Volt"
        count += 1
        L_BX40.Items.Add("VCC = 4.53V")
        BX40Messinfo(count) = "Pin 40: 4.43-4.63 Volt"
        count += 1
        L_BX40.Items.Add("VCC = 4.47V")
        BX40Messinfo(count) = "Pin 40: 4.37-4.57 Volt"
        count += 1
        L_BX40.Items.Add("VCC = 4.40V")
        BX40Messinfo(count) = "Pin 40: 4.30-4.50 Volt"
        count += 1
        L_BX40.Items.Add("VCC = 4.18V")
        BX40Messinfo(count) = "Pin 40: 4.08-4.28 Volt"
        count += 1
        L_BX40.Items.Add("VCC = 4.12V")
        BX40Messinfo(count) = "Pin 40: 4.02-4.22 Volt"
        count += 1
        L_BX40.Items.Add("VCC = 4.07V")
        BX40Messinfo(count) = "Pin 40: 3.97-4.17 Volt"
        count += 1
        L_BX40.Items.Add("VCC = 3.86V")
        BX40Messinfo(count) = "Pin 40: 3.76-3.96 Volt"
        count += 1
        L_BX40.Items.Add("VCC = 3.81V")
        BX40Messinfo(count) = "Pin 40: 3.71-3.91 Volt"
        count += 1
        L_BX40.Items.Add("VCC = 3.77V")
        BX40Messinfo(count) = "Pin 40: 3.67-3.87 Volt"
        count += 1
        L_BX40.Items.Add("VCC = 3.59V")
        BX40Messinfo(count) = "Pin 40: 3.49-3.69 Volt"
        count += 1
        L_BX40.Items.Add("VCC = 3.38V")
        BX40Messinfo(count) = "Pin 40: 3.28-3.48 Volt"
        count += 1
        L_BX40.Items.Add("Digital all / VPP12.5V")
        ' The last pair has no trailing increment, so count stays at 63, the index of the final
        ' entry.
        BX40Messinfo(count) = "Pin 40: < 0.1 Volt"
    End Sub

#End Region

    ''' <summary>
    ''' Both BX32 combos funnel into one method, so changing either resends both the VPP and VCC
    ''' values together.
    ''' </summary>
    Private Sub C_BX32VPP_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_BX32VPP.SelectedIndexChanged
        BX32SetVoltages()
    End Sub

    Private Sub C_BX32VCC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_BX32VCC.SelectedIndexChanged
        BX32SetVoltages()
    End Sub


    ''' <summary>
    ''' Same pairing for the BX40 combos, which send through BX40SetVoltages.
    ''' </summary>
    Private Sub C_BX40VPP_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_BX40VPP.SelectedIndexChanged
        BX40SetVoltages()
    End Sub

    Private Sub C_BX40VCC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_BX40VCC.SelectedIndexChanged
        BX40SetVoltages()
    End Sub

    ''' <summary>
    ''' Parses the BX32 combo texts with Number.BxValPlus and passes whole numbers to SetVoltages.
    ''' CInt rounds any fraction half-to-even, e.g. 12.5 becomes 12 and 13.5 becomes 14. With live
    ''' mode unchecked nothing is sent, and the change is not remembered for later.
    ''' </summary>
    Private Sub BX32SetVoltages()
        If C_LiveMode.Checked = True Then
            Try
                UC_Programmer.SelectedBxProgrammer.SetVoltages(CInt(Bridalio.Shared.Number.BxValPlus(C_BX32VPP.Text)), 0, CInt(Number.BxValPlus(C_BX32VCC.Text)), 0, 0)
            Catch ex As Exception
                Windows.Forms.BxMsgBox.ShowDialog(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Identical to BX32SetVoltages but reads the BX40 combos; the same CInt rounding applies to
    ''' their values.
    ''' </summary>
    Private Sub BX40SetVoltages()
        If C_LiveMode.Checked = True Then
            Try
                UC_Programmer.SelectedBxProgrammer.SetVoltages(CInt(Number.BxValPlus(C_BX40VPP.Text)), 0, CInt(Number.BxValPlus(C_BX40VCC.Text)), 0, 0)
            Catch ex As Exception
                Windows.Forms.BxMsgBox.ShowDialog(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Setting SelectedIndex raises SelectedIndexChanged, which calls the SetVoltages methods.
    ''' Those only act in live mode, so a load with live mode unchecked touches no hardware. The
    ''' indexes require at least 1 and 3 items in the BX32 combos and 6 and 4 in the BX40 combos,
    ''' otherwise the assignment throws.
    ''' </summary>
    Private Sub BxHardwareTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        C_BX32VPP.SelectedIndex = 0
        C_BX32VCC.SelectedIndex = 2

        C_BX40VPP.SelectedIndex = 5
        C_BX40VCC.SelectedIndex = 3


        ' Fills both step lists once; calling these again would append duplicates and rewrite the
        ' arrays from index 0.
        Bx32MessSchritte()
        Bx40MessSchritte()
        ' Refreshes the device manager's programmer list after the UI is filled, presumably so the
        ' programmer selector has entries.
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
    End Sub

    ''' <summary>
    ''' Every BX40 pin radio button and the digital-high checkbox share one handler. When one radio
    ''' button in a group takes over from another, CheckedChanged fires for both, so the shared
    ''' handler runs twice per switch.
    ''' </summary>
    Private Sub R_BX40_Pin1VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin1VPP.CheckedChanged
        BX40RadioButtonChanged()
    End Sub
    Private Sub R_BX40_Pin5VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin5VPP.CheckedChanged
        BX40RadioButtonChanged()
    End Sub
    Private Sub R_BX40_Pin7VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin7VPP.CheckedChanged
        BX40RadioButtonChanged()
    End Sub
    Private Sub R_BX40_Pin1130GND_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin1130GND.CheckedChanged
        BX40RadioButtonChanged()
    End Sub
    Private Sub R_BX40_Pin20GND_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin20GND.CheckedChanged
        BX40RadioButtonChanged()
    End Sub
    Private Sub R_BX40_Pin21GND_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin21GND.CheckedChanged
        BX40RadioButtonChanged()
    End Sub
    Private Sub R_BX40_Pin24VCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin24VCC.CheckedChanged
        BX40RadioButtonChanged()
    End Sub
    Private Sub R_BX40_Pin28VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin28VPP.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    Private Sub R_BX40_Pin30VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin30VPP.CheckedChanged
        BX40RadioButtonChanged()
    End Sub
    Private Sub R_BX40_Pin31VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin31VPP.CheckedChanged
        BX40RadioButtonChanged()
    End Sub
    Private Sub R_BX40_Pin32VCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin32VCC.CheckedChanged
        BX40RadioButtonChanged()
    End Sub
    Private Sub R_BX40_Pin34VCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin34VCC.CheckedChanged
        BX40RadioButtonChanged()
    End Sub
    Private Sub R_BX40_Pin36VCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin36VCC.CheckedChanged
        BX40RadioButtonChanged()
    End Sub
    Private Sub R_BX40_Pin40VCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin40VCC.CheckedChanged
        BX40RadioButtonChanged()
    End Sub
    ''' <summary>
    ''' Writes one byte to one address through DirectAccess. Only the first three characters of the
    ''' address text are converted. A shorter text makes Substring throw, and a converted value
    ''' outside 0–255 makes CByte throw; both are caught and shown.
    ''' </summary>
    Private Sub B_AccessSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_AccessSend.Click
        ' Passed by reference to both conversions and not inspected afterwards; failures surface
        ' only as exceptions from the conversions or CByte.
        Dim Flag As Boolean
        If C_LiveMode.Checked = True Then
            Try
                Dim T_Address As Byte = CByte(Formating.ConvertToDecimal(C_AccessAddress.Text.Substring(0, 3), Flag))
                Dim T_Data As Byte = CByte(Formating.ConvertToDecimal(T_AccessData.Text, Flag))
                UC_Programmer.SelectedBxProgrammer.DirectAccess(T_Address, T_Data)
            Catch ex As Exception
                Windows.Forms.BxMsgBox.ShowDialog(ex.Message)
            End Try
        End If
    End Sub

    Private Sub C_DigitalHigh_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_DigitalHigh.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

#Region "Programmer Test"

#Region "Teststeps"


#Region "Pintable"

    ''' <summary>
    ''' Builds a five-cell grid row: pin number (read-only, with the integer also kept in Tag),
    ''' pin-state combo, min, max and measured value (read-only). The cells are created empty, and
    ''' UpdatePinTableValues fills the combo and all three voltage texts afterwards.
    ''' </summary>
    Private Function CreateRowPinTable(ByVal PinNumber As Integer, ByVal PinState As BxHardwareTestPinState, ByVal Minvalue As Double, ByVal MaxValue As Double, ByVal MeasuredValue As Double) As FastRow
        Dim cellPinNumber As FastTextCell
        Dim cellPinState As FastComboboxCell
        Dim cellMinValue As FastTextCell
        Dim cellMaxValue As FastTextCell
        Dim cellMeasureValue As FastTextCell

        Dim row As New FastRow

        cellPinNumber = New FastTextCell
        cellPinNumber.Text = PinNumber.ToString
        cellPinNumber.Tag = PinNumber
        cellPinNumber.Readonly = True
        row.Cells.Add(cellPinNumber)

        cellPinState = New FastComboboxCell
        cellPinState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        row.Cells.Add(cellPinState)
        ' State changes go to StepPinStateModified, which writes the chosen state into
        ' mActualTestStep and refills the row's default limits.
        AddHandler cellPinState.TextChanged, AddressOf StepPinStateModified

        cellMinValue = New FastTextCell
        row.Cells.Add(cellMinValue)
        ' Edits to the limit cells only mark the step dirty; the values are taken over when
        ' CheckForModifiedSteps saves the step.
        AddHandler cellMinValue.TextChanged, AddressOf CellModifiedText

        cellMaxValue = New FastTextCell
        row.Cells.Add(cellMaxValue)
        AddHandler cellMaxValue.TextChanged, AddressOf CellModifiedText

        cellMeasureValue = New FastTextCell
        cellMeasureValue.Readonly = True
        row.Cells.Add(cellMeasureValue)
        AddHandler cellMeasureValue.TextChanged, AddressOf CellModifiedText

        Return row
    End Function

    ''' <summary>
    ''' Refreshes every grid row from mActualTestStep, or empties the grid when no step is selected.
    ''' Row pin number n reads index n-1 of the step's PinState and PinVoltage arrays.
    ''' mTestProgrammer must be set, because each row checks pin-state validity against its model
    ''' and hardware version.
    ''' </summary>
    Private Sub UpdatePinTableValues()
        If mActualTestStep Is Nothing Then
            grdPins.Rows.Clear()
            Exit Sub
        End If
        Dim tmpPinNumber As Integer
        Dim tmpComboCell As FastComboboxCell

        For Each row As FastRow In grdPins.Rows
            tmpPinNumber = CInt(Number.BxValPlus(CType(row.Cells(0), FastTextCell).Text))
            tmpComboCell = CType(row.Cells(1), FastComboboxCell)
            ' Clears the combo before refilling so repeated refreshes do not accumulate duplicate
            ' state entries.
            tmpComboCell.Clear()

            For Each CurrentState As BxHardwareTestPinState In [Enum].GetValues(GetType(BxHardwareTestPinState))
                Dim is16Bit As Boolean

                ' Index 0 of cboBX40Mode means not 16-bit and any other index means 16-bit,
                ' matching how ShowTestStep sets the box from Bx40Mode16Bit.
                If cboBX40Mode.SelectedIndex = 0 Then
                    is16Bit = False
                Else
                    is16Bit = True
                End If

                ' Only states the utility accepts for this pin, model, hardware version and mode
                ' are offered, so each pin's combo can hold a different subset.
                If BxHardwareTestUtilities.CheckValidPinState(tmpPinNumber, CurrentState, mTestProgrammer.DeviceModel, mTestProgrammer.HardwareVersion, is16Bit) = True Then

                    tmpComboCell.Add(New BxHardwareTestPinStateItem(CurrentState))

                    ' Points the selection at the entry just added when it matches the stored
                    ' state; Count - 1 is that entry's index.
                    If CurrentState = mActualTestStep.PinState(tmpPinNumber - 1) Then
                        tmpComboCell.SelectedIndex = tmpComboCell.Count - 1
                    End If
                End If
            Next

            ' If the stored state was not offered for this pin, the first valid state is selected
            ' instead; a combo with no valid states stays at -1.
            If tmpComboCell.SelectedIndex = -1 And tmpComboCell.Count > 0 Then
                tmpComboCell.SelectedIndex = 0
            End If
            ' Limits are shown with three decimals and a V suffix, e.g. 4.9 becomes "4.900V".
            CType(row.Cells(2), FastTextCell).Text = Format(mActualTestStep.PinVoltage(tmpPinNumber - 1).MinValue, "0.000V")
            CType(row.Cells(3), FastTextCell).Text = Format(mActualTestStep.PinVoltage(tmpPinNumber - 1).MaxValue, "0.000V")

            Dim str As String
            str = Format(mActualTestStep.PinVoltage(tmpPinNumber - 1).MeasuredValue, "0.000V")
            ' The range test is inclusive at both ends. Outside it, "!!!" is appended: with min
            ' 4.9, max 5.2 and measured 5.3 the cell reads "5.300V!!!", while 5.2 exactly shows no
            ' marker.
            If mActualTestStep.PinVoltage(tmpPinNumber - 1).MeasuredValue >= mActualTestStep.PinVoltage(tmpPinNumber - 1).MinValue And mActualTestStep.PinVoltage(tmpPinNumber - 1).MeasuredValue <= mActualTestStep.PinVoltage(tmpPinNumber - 1).MaxValue Then
                CType(row.Cells(4), FastTextCell).Text = str
            Else
                CType(row.Cells(4), FastTextCell).Text = str & "!!!"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Marks the current step dirty so CheckForModifiedSteps saves it before another step is shown.
    ''' </summary>
    Private Sub CellModifiedValue(ByVal sender As Object, ByVal e As Bridalio.Windows.Forms.Cells.FastBinCellValueChangedEventArgs)
        mModifiedStep = True
    End Sub

    Private Sub CellModifiedText(ByVal sender As Object, ByVal e As System.EventArgs)
        mModifiedStep = True
    End Sub

    ''' <summary>
    ''' Applies a newly chosen pin state. It marks the step dirty, stores the state in
    ''' mActualTestStep, and fills default min/max limits for that state. A limit left at -1 means
    ''' no default could be derived, and the cell then keeps its text.
    ''' </summary>
    Private Sub StepPinStateModified(ByVal sender As Object, ByVal e As System.EventArgs)
        mModifiedStep = True

        Dim CB As FastComboboxCell = CType(sender, FastComboboxCell)
        If CB.SelectedItem Is Nothing Then Exit Sub

        Dim BxHardTestStepItem As BxHardwareTestPinStateItem = TryCast(CB.SelectedItem, BxHardwareTestPinStateItem)
        Dim minvalue As Double = -1
        Dim maxvalue As Double = -1

        ' VPP and VCC take the selected voltage item's window. GND is 0–0.2, DigitalLow 0–0.12,
        ' and NotTested spans 0–25. DigitalHigh runs from 90% of VCC's minimum to VCC's maximum,
        ' e.g. a VCC window of 4.9–5.2 gives 4.41–5.2.
        Select Case BxHardTestStepItem.PinState
            Case BxHardwareTestPinState.VPP
                ' Without a selected VPP item both limits stay -1, so the row's existing limit
                ' texts are kept.
                If cboVpp.SelectedItem IsNot Nothing Then
                    minvalue = CType(cboVpp.SelectedItem, BxVoltageItem).MinValue
                    maxvalue = CType(cboVpp.SelectedItem, BxVoltageItem).MaxValue
                End If
            Case BxHardwareTestPinState.VCC
                If cboVcc.SelectedItem IsNot Nothing Then
                    minvalue = CType(cboVcc.SelectedItem, BxVoltageItem).MinValue
                    maxvalue = CType(cboVcc.SelectedItem, BxVoltageItem).MaxValue
                End If
            Case BxHardwareTestPinState.GND
                minvalue = 0
                maxvalue = 0.2
            Case BxHardwareTestPinState.DigitalHigh
                If cboVcc.SelectedItem IsNot Nothing Then
                    minvalue = CType(cboVcc.SelectedItem, BxVoltageItem).MinValue * 0.9
                    maxvalue = CType(cboVcc.SelectedItem, BxVoltageItem).MaxValue * 1.0
                End If
            Case BxHardwareTestPinState.DigitalLow
                minvalue = 0
                maxvalue = 0.12
            Case BxHardwareTestPinState.NotTested
                minvalue = 0
                maxvalue = 25
        End Select

        ' The pin number comes from the first cell's text and is shifted to the zero-based index
        ' used by the step arrays. mActualTestStep must be set at this point.
        Dim pinNumber As Integer = CInt(Number.BxValPlus(CType(CB.Row.Cells(0), FastTextCell).Text)) - 1
        mActualTestStep.PinState(pinNumber) = BxHardTestStepItem.PinState

        ' The -1 sentinel check relies on every real limit being zero or more.
        If minvalue > -1 Then CType(CB.Row.Cells(2), FastTextCell).Text = Format(minvalue, "0.000V")
        If maxvalue > -1 Then CType(CB.Row.Cells(3), FastTextCell).Text = Format(maxvalue, "0.000V")

    End Sub
#End Region

    ''' <summary>
    ''' Refills the VPP and VCC voltage lists for the current programmer model; with no programmer
    ''' chosen the combos keep their contents.
    ''' </summary>
    Private Sub UpdateComboboxes()
        If mTestProgrammer IsNot Nothing Then
            BxHardwareTestUtilities.SetComboBoxVppVoltages(cboVpp, mTestProgrammer.DeviceModel)
            BxHardwareTestUtilities.SetComboBoxVccVoltages(cboVcc, mTestProgrammer.DeviceModel)
        End If
    End Sub

    ''' <summary>
    ''' A step needs a programmer so its pin arrays can be sized by PinCount; without one the
    ''' handler shows a prompt and returns.
    ''' </summary>
    Private Sub AddStepButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddStepButton.Click
        If mTestProgrammer Is Nothing Then
            Windows.Forms.BxMsgBox.ShowDialog("Bitte zuerst den Programmiergerätetypen auswählen!")
            Exit Sub
        End If
        Dim newStep As New BxHardwareTestStep(mTestProgrammer.PinCount)
        lstTestSteps.Items.Add(newStep)
        ' Selecting the new step raises SelectedIndexChanged, which saves any pending edits of the
        ' previous step and then shows the new one.
        lstTestSteps.SelectedItem = newStep
    End Sub

    ''' <summary>
    ''' After removal, the same position is reselected, clamped to the new last item. With 5 steps
    ''' and index 4 deleted, min(4, 3) selects index 3.
    ''' </summary>
    Private Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        Dim lastSelectedIndex As Integer = Me.lstTestSteps.SelectedIndex

        Me.lstTestSteps.Items.Remove(Me.lstTestSteps.SelectedItem)

        If Me.lstTestSteps.Items.Count > 0 Then
            ' SetSelected raises SelectedIndexChanged, which already calls ShowTestStep, so the
            ' explicit call below shows the step a second time.
            Me.lstTestSteps.SetSelected(Math.Min(lastSelectedIndex, Me.lstTestSteps.Items.Count - 1), True)
            ShowTestStep(TryCast(Me.lstTestSteps.SelectedItem, BxHardwareTestStep))
        End If
    End Sub
    Private Sub lstTestSteps_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTestSteps.SelectedIndexChanged
        ShowTestStep(TryCast(Me.lstTestSteps.SelectedItem, BxHardwareTestStep))
    End Sub

    ''' <summary>
    ''' Saves the displayed step through UpdateTestStep only when an edit handler set the flag. The
    ''' flag is then cleared either way, so the next step starts clean.
    ''' </summary>
    Private Sub CheckForModifiedSteps()
        If Me.mModifiedStep = True Then
            UpdateTestStep()
        End If
        mModifiedStep = False
    End Sub

    ''' <summary>
    ''' Shows the list's currently selected step, whatever argument is passed. Pending edits are
    ''' saved first, while mActualTestStep still refers to the step they belong to.
    ''' </summary>
    Private Sub ShowTestStep(ByVal TestStep As BxHardwareTestStep)
        CheckForModifiedSteps()

        TestStep = TryCast(Me.lstTestSteps.SelectedItem, BxHardwareTestStep)

        If TestStep IsNot Nothing Then
            Me.txtTestStepName.Text = TestStep.TestName

            ' Picks the first VPP item whose nominal value equals the step's; if none matches, the
            ' previous selection stays.
            For Each item As BxVoltageItem In Me.cboVpp.Items
                If item.NominalValue = TestStep.VppVoltage Then
                    Me.cboVpp.SelectedItem = item
                    Exit For
                End If
            Next

            For Each item As BxVoltageItem In Me.cboVcc.Items
                If item.NominalValue = TestStep.VccVoltage Then
                    Me.cboVcc.SelectedItem = item
                    Exit For
                End If
            Next

            ' Mirrors the mapping UpdatePinTableValues reads back: index 1 means 16-bit, index 0
            ' does not.
            If TestStep.Bx40Mode16Bit = True Then
                Me.cboBX40Mode.SelectedIndex = 1
            Else
                Me.cboBX40Mode.SelectedIndex = 0
            End If
            ' NumericUpDown rejects values outside its Minimum/Maximum, so an out-of-range stored
            ' wait time throws here.
            Me.numWaitTime.Value = TestStep.WaitTimeBeforeMeasurement

            Me.grdPins.Rows.Clear()
            ' Builds one row per pin, numbered 1 to PinCount; this uses mTestProgrammer, so a
            ' programmer must be chosen before a step can be shown.
            For count As Integer = 0 To mTestProgrammer.PinCount - 1
                Me.grdPins.Rows.Add(CreateRowPinTable(count + 1, TestStep.PinState(count), TestStep.PinVoltage(count).MinValue, TestStep.PinVoltage(count).MaxValue, TestStep.PinVoltage(count).MeasuredValue))
            Next
        End If

        ' Assigned before the refresh because UpdatePinTableValues reads mActualTestStep. A
        ' Nothing selection results in an empty grid.
        mActualTestStep = TestStep
        UpdatePinTableValues()
    End Sub

#End Region

#End Region

End Class
End Namespace
