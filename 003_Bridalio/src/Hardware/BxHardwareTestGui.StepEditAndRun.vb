Imports Bridalio.Windows.Forms
Imports Bridalio.Windows.Forms.Cells
Imports Bridalio.[Shared]

Namespace Hardware
Partial Public Class BxHardwareTestGui
    Inherits System.Windows.Forms.UserControl

#Region "Member"

    'Aktueller Testschritt 
    '// Flag das anzeigt, das ein Step modifiziert wurde (in der GUI!)

#End Region

#Region "Private Methods"
    Private Sub UpdateTestStep()
        If Not mActualTestStep Is Nothing Then
            mActualTestStep.TestName = txtTestStepName.Text

            'Vcc/Vpp auslesen
            mActualTestStep.VppVoltage = DirectCast(cboVpp.SelectedItem, BxVoltageItem).NominalValue
            ' Both voltage boxes need a selection, or the cast yields Nothing and reading
            ' NominalValue throws.
            mActualTestStep.VccVoltage = DirectCast(cboVcc.SelectedItem, BxVoltageItem).NominalValue

            'BX40 Modus 
            If cboBX40Mode.SelectedIndex = 0 Then
                mActualTestStep.Bx40Mode16Bit = False
            Else
                mActualTestStep.Bx40Mode16Bit = True
            End If

            'Wartezeit
            mActualTestStep.WaitTimeBeforeMeasurement = CInt(numWaitTime.Value)

            'Für jeden Pin (also in jeder Zeile einmal) ;-)
            Dim Row As Integer

            'Für jeden Pin den Pinzustand ablesen
            For Row = 0 To mTestProgrammer.PinCount - 1
                ' Row index equals pin index, so the grid needs at least PinCount rows. Column 1
                ' holds the pin state, 2 the minimum, 3 the maximum and 4 the measured voltage.
                If DirectCast(grdPins.Rows(Row).Cells(1), FastComboboxCell).SelectedItem IsNot Nothing Then
                    ' An empty pin state cell keeps the step's previous state for that pin.
                    mActualTestStep.PinState(Row) = DirectCast(DirectCast(grdPins.Rows(Row).Cells(1), FastComboboxCell).SelectedItem, BxHardwareTestPinStateItem).PinState
                End If

                mActualTestStep.PinVoltage(Row).MinValue = Number.BxValPlus(DirectCast(grdPins.Rows(Row).Cells(2), FastTextCell).Text)
                mActualTestStep.PinVoltage(Row).MaxValue = Number.BxValPlus(DirectCast(grdPins.Rows(Row).Cells(3), FastTextCell).Text)
                mActualTestStep.PinVoltage(Row).MeasuredValue = Number.BxValPlus(DirectCast(grdPins.Rows(Row).Cells(4), FastTextCell).Text)
            Next

            ' Repaints the list so the changed step is drawn with its new values.
            lstTestSteps.Invalidate()
        End If
    End Sub
#End Region

#Region "Event Methods - Test Schritt hinzufügen"
    '// Event feuert wenn der Name des Testschrittes geändert wird
    Private Sub txtTestStepName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTestStepName.TextChanged
        '// Testschritt wurde geändert (GUI wurde geändert) und kann nicht ausgewählt/überschrieben werden
        mModifiedStep = True
    End Sub

    '// Event feuert wenn die Vpp-Spannung des Testschrittes geändert wird
    Private Sub cboVpp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboVpp.SelectedIndexChanged
        '// Testschritt wurde geändert (GUI wurde geändert) und kann nicht ausgewählt/überschrieben werden
        mModifiedStep = True
    End Sub

    '// Event feuert wenn die Vcc-Spannung des Testschrittes geändert wird
    Private Sub cboVcc_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboVcc.SelectedIndexChanged
        '// Testschritt wurde geändert (GUI wurde geändert) und kann nicht ausgewählt/überschrieben werden
        mModifiedStep = True
    End Sub
#End Region

#Region "Event Methods - Testdurchlauf"
    Private Sub PerformTestButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PerformTestButton.Click
        Dim TestOK As Boolean

        'Sicherheitsabfrage
        CheckForModifiedSteps()

        txtTestResults.Text = ""

        ' Runs after the results box is cleared, so a missing selection also wipes the old
        ' results.
        If lstTestSteps.SelectedItem Is Nothing Then
            BxMsgBox.ShowDialog("Bitte erst einen Testschritt auswählen!")
            Return
        End If

        'Prüfen ob Programmer bereit ist
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        If BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(UC_Programmer.SelectedBxProgrammer, True) = False Then
            Return
        End If

        Dim TestStep As BxHardwareTestStep

        'Testschritt nach Index und nicht nach Name heraussuchen, denn die Namen 
        'können ja doppelt vorkommen. Deshalb Index des ListBox aufrufen lassen.
        TestStep = DirectCast(lstTestSteps.SelectedItem, BxHardwareTestStep)

        TestOK = PerformTestStep(TestStep)

        'Test ist beendet
        TestFinished(TestOK)
    End Sub

    ''' <summary>
    ''' Same order as the single step: check modified steps, clear results, refresh the programmer
    ''' list, then check it is ready.
    ''' </summary>
    Private Sub btnStartAutomaticTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartAutomaticTest.Click
        Dim TestOK As Boolean = True

        'Sicherheitsabfrage
        CheckForModifiedSteps()

        txtTestResults.Text = ""

        'Prüfen ob Programmer bereit ist
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        If BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(UC_Programmer.SelectedBxProgrammer, True) = False Then
            Return
        End If

        'Alle Testschritte durchlaufen
        Dim TestStep As BxHardwareTestStep
        ' Steps run in list order and every step runs even after one fails; TestOK only goes from
        ' True to False. An empty list leaves TestOK True and reports the device as in order.
        For Each TestStep In lstTestSteps.Items
            If Not PerformTestStep(TestStep) Then
                TestOK = False
            End If
        Next

        'Test ist beendet
        TestFinished(TestOK)

        'Pindriver ausschalten
        UC_Programmer.SelectedBxProgrammer.DeactivatePinDriver(True)
    End Sub
#End Region

#Region "Private Method - End of Test"
    Private Sub TestFinished(ByVal TestOK As Boolean)
        'Eingabewerte nachziehen (waren noch nicht komplett)
        UpdatePinTableValues()

        'Test beendet und Testdaten aufzeichnen
        txtTestResults.Text &= "Programmiergerät: " & UC_Programmer.SelectedBxProgrammer.SerialNumber

        ' The result text is written before the error dialog opens, so it is visible while the
        ' dialog is shown.
        If Not TestOK Then
            txtTestResults.Text &= " DAS GERÄT IST FEHLERHAFT!" & Environment.NewLine
        Else
            txtTestResults.Text &= " Das Gerät ist in Ordnung!" & Environment.NewLine
        End If

        ' "HH" is the 24-hour clock, so 01:00 and 13:00 print differently.
        txtTestResults.Text &= "Test beendet um: " & Format(Now, "HH:mm:ss") & Environment.NewLine

        If TestOK = False Then
            BxMsgBox.ShowDialog("Es sind Fehler während des Tests aufgetreten!", MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
        End If
    End Sub

#End Region
End Class
End Namespace
