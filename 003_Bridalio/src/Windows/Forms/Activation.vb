' Shows a licence-activation dialog that offers activation over the internet or through a separate
' telephone dialog, or deferral during a 30-day trial window. Licence must be assigned before the
' form loads, because the Load handler reads its start dates. The dialog result is Yes when
' activation succeeds or is deferred, and No when the user closes it.
Imports Bridalio.Localizer

Namespace Windows.Forms
Public Class Activation
    Implements Bridalio.Localizer.ILanguageObserver

    Public Property Licence() As BxLicence
        Get
            Return myLicence
        End Get
        Set(ByVal value As BxLicence)
            myLicence = value
        End Set
    End Property

    Dim myLicence As BxLicence

    Private Sub Activation_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim today As Date = Now
        today = today.Date
        Dim lastDay As TimeSpan = today.Subtract(myLicence.DateOfFirstProgrammStart)
        ' Fix drops partial days, so a first start 10.7 days ago gives 30 - 10 = 20 remaining
        ' days.
        Dim remainingDays As Integer = CInt(30 - Fix(lastDay.TotalDays))
        ' Deferral is allowed only while days remain and the recorded last program start lies
        ' before the current time.
        Me.ActivateLaterButton.Enabled = remainingDays <= 30 AndAlso remainingDays > 0 AndAlso myLicence.DateOfLastProgramStart < Now
        ' Clamps the count to the bar's range, so -5 days shows 0.
        ProgressBar1.Value = Math.Max(0, Math.Min(ProgressBar1.Maximum, remainingDays))
        ' The label's initial text is used as the format template, so its {0} placeholder receives
        ' the clamped day count.
        Me.ActivationTimeLabel.Text = String.Format(Me.ActivationTimeLabel.Text, ProgressBar1.Value)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActivateButton.Click
        ' No is the default result, and it is replaced only when activation succeeds.
        Me.DialogResult = DialogResult.No

        If Me.RadioInternet.Checked() Then
            If myLicence.DoInternetActivation Then
                Me.DialogResult = DialogResult.Yes
                Me.Hide()
                BxMsgBox.ShowInfoDialog(Me, StringProvider.Strings.Dialogs.Activation.ActivationSuccess)
                Me.Close()
            Else
                BxMsgBox.ShowErrorDialog(Me, StringProvider.Strings.Dialogs.Activation.ActivationFailed)
            End If
        Else
            ' This form stays hidden while the telephone dialog runs. Abort shows it again so the
            ' user can choose another way, and OK is reported to the caller as Yes.
            Me.Hide()
            Using TelefonActivation1 As New TelefonActivation
                TelefonActivation1.License = myLicence
                Select Case TelefonActivation1.ShowDialog()
                    Case System.Windows.Forms.DialogResult.OK
                        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
                        Me.Close()
                    Case System.Windows.Forms.DialogResult.Cancel
                        Me.Close()
                    Case System.Windows.Forms.DialogResult.Abort
                        Me.Show()
                    Case Else
                        Me.Close()
                End Select
            End Using
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActivateLaterButton.Click
        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.DialogResult = DialogResult.No
        Me.Close()
    End Sub

    Public Sub New()
        InitializeComponent()
        ' Applies the localized texts right after the controls are created.
        LanguageChanged(Me)
    End Sub

    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
        Me.Text = My.Application.Info.ProductName
        Me.HowToLabel.Text = String.Format(StringProvider.Strings.Dialogs.Activation.HowWhouldYouLikeToActivateX, My.Application.Info.ProductName)
        Me.ActivateButton.Text = StringProvider.Strings.Dialogs.Activation.ActivateNow
        Me.ActivateLaterButton.Text = StringProvider.Strings.Dialogs.Activation.ActivateLater
        Me.CloseButton.Text = StringProvider.Strings.Common.Close
        Me.RadioInternet.Text = StringProvider.Strings.Dialogs.Activation.InternetActivation
        Me.RadioEmailOrTelephone.Text = StringProvider.Strings.Dialogs.Activation.ByEmailOrTelephon
    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
    End Sub
End Class
End Namespace
