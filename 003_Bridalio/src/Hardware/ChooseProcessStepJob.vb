' Shows one process job as a row with a button, a "use in process" checkbox, a progress bar and a
' not-supported icon. The constructor stores the job type and sets the button image, then
' registers the control for language changes, which set the button text and tooltip. The Disposed
' handler removes that registration again. Supported and four lock flags all feed UpdateLock,
' which decides what is enabled and visible. Paint strikes through the job name while the job is
' supported but not checked.
#Region " Imports "

Imports Bridalio.Localizer

#End Region

Namespace Hardware
Public Class ChooseProcessStepJob

    Inherits System.Windows.Forms.UserControl
    Implements ILanguageObserver

#Region " Events "

    ' Declaration
    Public Event ProcessButtonClicked(ByVal sender As Object)

#End Region

#Region " Properties "

    Public ReadOnly Property JobType() As BxProcessJob
        Get
            Return mJobType
        End Get
    End Property
    Private mJobType As BxProcessJob
    Public Property PercentDone() As Integer
        Get
            Return mPercentDone
        End Get
        Set(ByVal Value As Integer)
            mPercentDone = Value
            ' The stored value and the bar are set together, so the getter always returns what the
            ' bar was last given.
            PB_Progress.Value = mPercentDone
        End Set
    End Property
    Private mPercentDone As Integer
    Public Property Supported() As Boolean
        Get
            Return mSupported
        End Get
        Set(ByVal Value As Boolean)
            ' Used follows Supported, so an unsupported job is unchecked and a job that becomes
            ' supported is checked again; Refresh then redraws the strike line.
            If mSupported <> Value Then
                mSupported = Value
                Me.Used = mSupported
                UpdateLock()
                Refresh()
            End If
        End Set
    End Property
    Private mSupported As Boolean = True
    Public Property Used() As Boolean
        Get
            Return C_UseInProcess.Checked
        End Get
        Set(ByVal Value As Boolean)
            ' Repaints only on a real change, because Paint draws the strike line from the
            ' checkbox state.
            If Value <> C_UseInProcess.Checked Then
                C_UseInProcess.Checked = Value
                Refresh()
            End If
        End Set
    End Property
    Public Property ProgressBarVisible() As Boolean
        Get
            Return PB_Progress.Visible
        End Get
        Set(ByVal Value As Boolean)
            PB_Progress.Visible = Value
        End Set
    End Property
    Public Function GetProgressBar() As Bridalio.Windows.Forms.BxPercentProgressBar
        Return PB_Progress
    End Function
    Public Property SmallDisplayMode() As Boolean
        Get
            Return mSmallDisplayMode
        End Get
        Set(ByVal Value As Boolean)
            mSmallDisplayMode = Value

            Dim pbLeft As Integer

            If mSmallDisplayMode Then
                ' In small mode the bar starts 6 px right of the button image; for example Left 0,
                ' ImageOffset.X 2 and a 16 px image give 24. Otherwise it starts at a fixed 230.
                pbLeft = Me.B_Process.Left + Me.B_Process.ImageOffset.X + 6
                If Not Me.B_Process.Image Is Nothing Then pbLeft += Me.B_Process.Image.Width
            Else
                pbLeft = 230
            End If

            PB_Progress.Left = pbLeft
            ' The bar then stretches to 3 px short of the control's right edge.
            PB_Progress.Width = Me.Width - PB_Progress.Left - 3
        End Set
    End Property
    Private mSmallDisplayMode As Boolean

#End Region

#Region " Functions "

    Public Sub New(ByVal JobType As BxProcessJob)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        mJobType = JobType
        B_Process.Image = BxProgrammerUtilities.GetProcessJobImage(mJobType, 16)

        ' Paired with RemoveLanguageObserver in the Disposed handler.
        StringProvider.AddLanguageObserver(Me)
    End Sub

    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged

        B_Process.Text = BxProgrammerUtilities.GetProcessJobName(mJobType)
        ToolTip.SetToolTip(pboNotSupported, StringProvider.Strings.Chip.Common.FunctionIsNotSupportedByThisChip)

    End Sub

#End Region

#Region " Handlers "

    ' Den Click-Event handeln
    Private Sub C_UseInProcess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_UseInProcess.Click
        ' Repaints so the strike line appears or vanishes as the checkbox is toggled.
        Refresh()
    End Sub
    Private Sub ChooseProcessStepJob_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        StringProvider.RemoveLanguageObserver(Me)
    End Sub
    Private Sub B_Process_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_Process.ButtonClicked

        ' Event auslösen
        RaiseEvent ProcessButtonClicked(Me)

    End Sub

    Private mOperatorLock As Boolean = False
    Private mInUseLock As Boolean = False
    Private mProductionModeLock As Boolean = False
    Private mModusDisableLock As Boolean = False

    Public Sub OperatorLock(ByVal Lock As Boolean)
        mOperatorLock = Lock
        UpdateLock()
    End Sub

    Public Sub InUseLock(ByVal Lock As Boolean)
        mInUseLock = Lock
        UpdateLock()
    End Sub

    Public Sub ProductionModeLock(ByVal Lock As Boolean)
        mProductionModeLock = Lock
        UpdateLock()
    End Sub

    Public Sub ModusDisableLock(ByVal Lock As Boolean)
        mModusDisableLock = Lock
        ' Sets Used to True whether the lock is being set or cleared.
        Me.Used = True
        UpdateLock()
    End Sub

    Private Sub UpdateLock()

        ' The button is disabled by the operator, in-use and production locks, and by an
        ' unsupported job; the mode lock does not touch it.
        If Not (mOperatorLock Or mInUseLock Or mProductionModeLock) Then
            B_Process.Enabled = Supported
        Else
            B_Process.Enabled = False
        End If

        ' The checkbox is disabled by the operator, in-use and mode locks, but not by the
        ' production lock.
        If Not (mOperatorLock Or mInUseLock Or mModusDisableLock) Then
            C_UseInProcess.Enabled = True
        Else
            C_UseInProcess.Enabled = False
        End If


        ' Button ebenso disabled aussehen lassen. Jedoch geht nur der
        ' Click-Event

        If Not mOperatorLock AndAlso Not mInUseLock AndAlso mProductionModeLock AndAlso Supported Then
            B_Process.FakeEnabled = True
        Else
            B_Process.FakeEnabled = False
        End If

        ' An unsupported job swaps the checkbox for the not-supported icon.
        pboNotSupported.Visible = Not Supported
        C_UseInProcess.Visible = Supported

    End Sub

#End Region

    Private Sub ChooseProcessStepJob_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' Keeps the bar's width and sets its height to 4 px less than the control's. It is centred
        ' vertically, so a height of 24 gives a bar of 20 with top 2. Its right edge sits 10 px
        ' from the control's right edge.
        PB_Progress.Height = Me.Height - 4
        Dim left As Integer = Me.Width - PB_Progress.Width - 10
        Dim top As Integer = CInt((Me.Height / 2) - (PB_Progress.Height / 2))
        PB_Progress.Location = New Point(left, top)

    End Sub

    Private Sub ChooseProcessStepJob_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        ' The line runs along the vertical middle, starting 4 px past the button image and as long
        ' as the measured width of the button text.
        If Me.Supported AndAlso Not C_UseInProcess.Checked Then  ' draw a line
            Dim TextWidth As Integer = CInt(Bridalio.Shared.BxDrawing.BxFontUtilities.MeasureStringWidth(Me.B_Process.Text, Me.B_Process))
            Dim leftStart As Integer = Me.B_Process.Image.Size.Width + 4
            e.Graphics.DrawLine(Pens.Black, Me.B_Process.Location.X + leftStart, CInt(Me.Height / 2), B_Process.Location.X + leftStart + TextWidth, CInt(Me.Height / 2))
        End If

    End Sub
End Class
End Namespace
