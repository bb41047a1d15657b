' Runs the test-and-calibration routine on a chosen programmer from a form and reports the
' outcome. The selection control decides whether the start button is enabled. The start handler
' checks the model, readiness and firmware, then locks the UI while the programmer's
' TestAndCalibrate runs against the progress bar. It then shows the result text, writes it to a
' desktop file and reports pass or fail against the limits. Closing is refused while the abort
' button is disabled, which is the case during a test, and language changes update the window
' title.
Imports Bridalio.Localizer
Imports Bridalio.Windows.Forms

Namespace Hardware
Public Class BxProgrammerTestGUI
    Implements ILanguageObserver
    Private Sub btnStartTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTest.ButtonClicked

        ' With nothing selected UpdateButton keeps the start button disabled; this check guards
        ' the handler anyway.
        If UC_ChooseProgrammer.SelectedBxProgrammer Is Nothing Then Return

        With UC_ChooseProgrammer.SelectedBxProgrammer

            If .DeviceModel <> BxDeviceModel.BX48 Then
                BxMsgBox.ShowDialog(StringProvider.Strings.Programmer.TestAndCalibration.TestOnlyWithBX48)
                Return
            End If

            ' A programmer that is not ready ends the handler before any control is disabled.
            If Not BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(UC_ChooseProgrammer.SelectedBxProgrammer, True) Then Return

            ' Firmware versions are compared as strings, which orders them by number only while
            ' both sides are zero-padded to the same width: "01.10" >= "01.09" because '1' > '0'
            ' at the fourth character. This init runs before the minimum-version check below.
            If .FirmwareVersion >= "01.20" Then
                UC_ChooseProgrammer.SelectedBxProgrammer.BX48InitTouchKeyIC()
            End If

            If .FirmwareVersion < "01.04" Then

                BxMsgBox.ShowDialog(StringProvider.Strings.Programmer.TestAndCalibration.TestNewerFirmwareVersionRequired)
                Return
            End If

            PB_Progress.Visible = True
            PB_Progress.Value = 0
            Me.Cursor = Cursors.WaitCursor
            btnStartTest.Enabled = False
            ' Disabling abort also makes Me_FormClosing cancel any close, so the window stays open
            ' while the test runs.
            btnAbort.Enabled = False
            UC_ChooseProgrammer.Enabled = False
            txtResults.Text = ""

            Dim bxApplication As String = My.Application.Info.ProductName.ToLower
            ' The product name chooses the mode: any name containing "prog-production" in any
            ' letter case switches both the result text and the limit check to production mode.
            Dim bProductionMode As Boolean = bxApplication.Contains("prog-production")

            Try
            Dim path As String = ""
            Dim test = .TestAndCalibrate(bProductionMode, PB_Progress)
            ' A Nothing result skips the result text, the file and the final message box.
            If (test IsNot Nothing) Then

                txtResults.Text = test.GetResultText(bProductionMode) & Environment.NewLine & Environment.NewLine
                If .FirmwareVersion >= "01.09" Then
                    txtResults.Text += BxProgrammerReadCalibrationValues.ReadCalibrationValues(Me.UC_ChooseProgrammer.SelectedBxProgrammer)
                End If

                ' The report goes to a fixed desktop path and is overwritten on each run; the
                ' final message names this path.
                path = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "TestAndCalibration.txt")
                System.IO.File.WriteAllText(path, txtResults.Text)
                txtResults.Visible = True
                Me.Height = 400

            End If

            ' Controls are re-enabled before the modal result dialog opens; the Finally block
            ' repeats this so the UI is also restored when the test throws.
            btnStartTest.Enabled = True
            btnAbort.Enabled = True
            UC_ChooseProgrammer.Enabled = True
            Me.Cursor = Cursors.Default

            If (test IsNot Nothing) Then
                Dim msg As String
                If test.CheckLimits(bProductionMode) Then
                    msg = StringProvider.Strings.Programmer.TestAndCalibration.TestSuccessfully
                Else
                    msg = StringProvider.Strings.Programmer.TestAndCalibration.TestFailed
                End If
                msg &= " " & String.Format(StringProvider.Strings.Files.Messages.DetailsAreSavedToFile, path)
                BxMsgBox.ShowDialog(msg)
            End If

            Finally
                btnStartTest.Enabled = True
                btnAbort.Enabled = True
                UC_ChooseProgrammer.Enabled = True
                Me.Cursor = Cursors.Default
                PB_Progress.Visible = False
            End Try
        End With
    End Sub

    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
        Me.Text = StringProvider.Strings.Programmer.TestAndCalibration.TestHeader
    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.ButtonClicked
        Me.Close()
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Abort is disabled only while a test runs, so closing is cancelled exactly then.
        e.Cancel = Not btnAbort.Enabled
    End Sub

    Public Sub New()
        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        StringProvider.AddLanguageObserver(Me)
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        ' The form height is set to 300 when the device manager holds more than four devices.
        If BxUsbDeviceManager.Singleton.Count > 4 Then
            Me.Height = 300
        End If
        UpdateButton()
    End Sub
    Private Sub UC_ChooseProgrammer_ProgrammerSelectionChanged(ByVal sender As Object, ByVal BxProgrammer As BXProgrammer) Handles UC_ChooseProgrammer.ProgrammerSelectionChanged
        UpdateButton()
    End Sub
    Private Sub UpdateButton()
        btnStartTest.Enabled = UC_ChooseProgrammer.SelectedBxProgrammer IsNot Nothing
    End Sub
End Class
End Namespace
