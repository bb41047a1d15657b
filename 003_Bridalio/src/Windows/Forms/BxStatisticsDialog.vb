Namespace Windows.Forms
''' <summary>
''' Small window with the production statistics of BxProgExpressStatistics (passed and failed
''' chips, run time, rate). ChooseProcessSteps shows the common instance when a process starts
''' with the production counter on; it refreshes every second while visible.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> Public Class BxStatisticsDialog
    Inherits BxCustomForm

    Private Shared theCommonDialog As BxStatisticsDialog
    Private ReadOnly lblStatistics As New Label
    Private WithEvents RefreshTimer As New Timer With {.Interval = 1000}

    Public Shared ReadOnly Property CommonDialog() As BxStatisticsDialog
        Get
            If theCommonDialog Is Nothing OrElse theCommonDialog.IsDisposed Then
                theCommonDialog = New BxStatisticsDialog()
            End If
            Return theCommonDialog
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        lblStatistics.Dock = DockStyle.Fill
        lblStatistics.Font = New Font("Courier New", 9.0!)
        Me.Controls.Add(lblStatistics)
        Me.ClientSize = New Size(260, 100)
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.Text = "Statistics"
        UpdateStatistics()
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        RefreshTimer.Enabled = Me.Visible
    End Sub

    Private Sub UpdateStatistics() Handles RefreshTimer.Tick
        Dim stats As BxProgExpressStatistics = BxProgExpressStatistics.Instance
        Dim runtime As TimeSpan = stats.Runtime
        lblStatistics.Text = String.Format("Passed:   {0}" & vbCrLf & "Failed:   {1}" & vbCrLf & "Run time: {2}:{3:mm\:ss}" & vbCrLf & "Per hour: {4:n1}",
                                           stats.PassedChips, stats.FailedChips, CLng(Math.Floor(runtime.TotalHours)), runtime, stats.ChipsPerHour)
    End Sub
End Class
End Namespace
