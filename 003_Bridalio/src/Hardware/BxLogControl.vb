' Hosts a job log view with pass and fail counters, Save and Clear buttons, and keeps the counter
' labels and shared chip statistics in step with the view. Whenever the log view raises
' CounterChanged, one handler rebuilds both localized labels, enables or disables the buttons, and
' copies the counts into the statistics singleton. The constructor registers the control as a
' language observer, and a language switch reruns that same handler so the labels pick up the new
' text.
Imports Bridalio.Localizer

Namespace Hardware
Public Class BxLogControl
    Implements Bridalio.Localizer.ILanguageObserver

#Region " ILanguageObserver "

    ''' <summary>
    ''' Reuses the counter handler because the label captions are the only localized text this
    ''' control rebuilds at run time.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
        Me.Counter_Changed(Me, EventArgs.Empty)
    End Sub

#End Region

    ''' <summary>
    ''' Gives callers direct access to the embedded view, for example to add entries or read its
    ''' counters.
    ''' </summary>
    ReadOnly Property Log() As Bridalio.Hardware.JobLogView
        Get
            Return Me.LogView
        End Get
    End Property

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Bridalio.Localizer.StringProvider.AddLanguageObserver(Me)
    End Sub

#Region "Logv View"
    Private Sub ClearButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearButton.Click
        LogView.ClearLog()
    End Sub

    Private myFailedCounter As Integer
    Private myPassCounter As Integer

    ''' <summary>
    ''' Each counter is formatted with "n0", so 12345 becomes "12,345" in an English culture, after
    ''' a caption that has a colon appended.
    ''' </summary>
    Private Sub Counter_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles LogView.CounterChanged
        Me.PassLabel.Text = String.Format("{0} {1:n0}", Bridalio.Localizer.StringProvider.WithColon(Bridalio.Localizer.StringProvider.Strings.Chip.Common.LabelPass), LogView.PassCounter)
        Me.FailLabel.Text = String.Format("{0} {1:n0}", Bridalio.Localizer.StringProvider.WithColon(Bridalio.Localizer.StringProvider.Strings.Chip.Common.LabelFail), LogView.FailCounter)
        ' Save and Clear stay enabled only while at least one chip was counted; with pass 0 and
        ' fail 0 both are disabled.
        Dim membersavailable As Boolean = (LogView.PassCounter > 0 OrElse LogView.FailCounter > 0)
        Me.SaveButton.Enabled = membersavailable
        Me.ClearButton.Enabled = membersavailable
        ' The statistics singleton is overwritten with the view's totals on every change, so it
        ' always mirrors the log view.
        Dim Statistics As Bridalio.Windows.Forms.BxProgExpressStatistics = Bridalio.Windows.Forms.BxProgExpressStatistics.Instance
        Statistics.PassedChips = LogView.PassCounter
        Statistics.FailedChips = LogView.FailCounter
    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        Using sfd As New SaveFileDialog

            sfd.Filter = Bridalio.Localizer.StringProvider.Strings.Files.Filter.TextFileFilter
            If sfd.ShowDialog() = DialogResult.OK Then
                LogView.SaveLogTreeView(sfd.FileName)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Overwriting the pass counter is offered only while the statistics singleton's
    ''' ProductionCounter flag is set.
    ''' </summary>
    Private Sub PassLabel_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PassLabel.MouseDown
        If (Bridalio.Windows.Forms.BxProgExpressStatistics.Instance.ProductionCounter) Then
            Dim newValue As String
            newValue = InputBox("Set passed chip count. format: [0-9]+", "Overwrite pass counter")
            If Not String.IsNullOrEmpty(newValue) Then
                ' The pattern admits digits only, so signs, spaces and blanks are ignored; a digit
                ' string above 2147483647 passes the test but fails Integer.Parse and reaches the
                ' message box.
                If (System.Text.RegularExpressions.Regex.IsMatch(newValue, "^\d+$")) Then
                    Try
                        Me.LogView.PassCounter = Integer.Parse(newValue)
                    Catch ex As Exception 'FormatException or OverflowException
                        MsgBox("Failed to parse the number '" & newValue & "'. Maybe an overflow?!?", MsgBoxStyle.Critical)
                    End Try
                End If
            End If
        End If
    End Sub
#End Region

End Class
End Namespace
