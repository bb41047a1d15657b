Namespace Hardware
''' <summary>
''' The control wraps a start button that has a drop-down arrow, plus a copy-count spin box, and
''' raises their clicks and value changes as its own events. It keeps the button's title and image
''' in step with Appeareance and Mode.
''' </summary>
Public Class ChooseProcessSteps
    ''' <summary>
    ''' ArrowClicked is raised when the button's drop-down is about to open, and that opening is
    ''' then cancelled.
    ''' </summary>
    Public Event ArrowClicked(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' StartProcess fires on every button click, after the statistics dialog when that applies.
    ''' </summary>
    Public Event StartProcess(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event CopyNumberChanged(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' This is cached so the getter reports the requested visibility rather than N_Copies.Visible,
    ''' which reads False while a parent is hidden.
    ''' </summary>
    Private mCopiesVisible As Boolean = True
    ''' <summary>
    ''' It starts as NotSpecified, which OnUpdateAppeareance matches in no case, so the button title
    ''' stays as designed until a specific value is set.
    ''' </summary>
    Private myAppeareance As ProcessControlMode = ProcessControlMode.NotSpecified
    Private myMode As ChooseProcessStepsMode = ChooseProcessStepsMode.Normal

    Public Property Appeareance() As ProcessControlMode
        Get
            Return myAppeareance
        End Get
        Set(ByVal value As ProcessControlMode)
            ' Only a real change refreshes the title; assigning the same value does nothing.
            If value <> myAppeareance Then
                myAppeareance = value
                Me.OnUpdateAppeareance()
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is hidden from the designer and not serialized, so its state comes only from code such
    ''' as the constructor.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public Property FakeDropdownOpen() As Boolean
        Get
            ' The flag lives on StartProcessButton, not in this control.
            Return Me.StartProcessButton.FakeDropDownButtonPressed
        End Get
        Set(ByVal value As Boolean)
            Me.StartProcessButton.FakeDropDownButtonPressed = value
        End Set
    End Property
    ''' <summary>
    ''' This shadows the control's own Text, so reading or setting it goes to the button caption.
    ''' </summary>
    Public Shadows Property Text() As String
        Get
            Return Me.StartProcessButton.Text
        End Get
        Set(ByVal value As String)
            Me.StartProcessButton.Text = value
        End Set
    End Property
    Public Property Mode() As ChooseProcessStepsMode
        Get
            Return myMode
        End Get
        Set(ByVal value As ChooseProcessStepsMode)
            ' A change swaps the image and also recomputes the title, because the title depends on
            ' both Mode and Appeareance.
            If value <> myMode Then
                myMode = value
                OnModeChanged()
            End If
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        ' This must run after InitializeComponent, because the button has to exist; the drop-down
        ' part is drawn pressed from the start.
        FakeDropdownOpen = True
    End Sub

    ''' <summary>
    ''' Anzahl der Kopien
    ''' </summary>
    Public Property Copies() As Integer
        Get
            ' Reads and writes go straight to N_Copies, so setting a new value also raises
            ' CopyNumberChanged through its ValueChanged handler.
            Return N_Copies.Value
        End Get
        Set(ByVal value As Integer)
            N_Copies.Value = value
        End Set
    End Property

    Public Property CopiesVisible() As Boolean
        Get
            Return Me.mCopiesVisible
        End Get
        Set(ByVal value As Boolean)
            mCopiesVisible = value
            ' Hiding the spin box also suppresses the label drawn in StartProcessButton_Paint,
            ' which checks CopiesVisible.
            N_Copies.Visible = mCopiesVisible
        End Set
    End Property

    Private myUseCopySetsLabelInsteadOfCopy As Boolean
    Public Property UseCopySetsLabelInsteadOfCopy() As Boolean
        Get
            Return myUseCopySetsLabelInsteadOfCopy
        End Get
        Set(ByVal value As Boolean)
            If value <> myUseCopySetsLabelInsteadOfCopy Then
                myUseCopySetsLabelInsteadOfCopy = value
                ' Invalidate(True) repaints child controls too, so the button redraws its label
                ' with the other text.
                Me.Invalidate(True)
            End If
        End Set
    End Property

    Private Sub RibbonMenuButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent ArrowClicked(Me, New EventArgs)
    End Sub


    Private Sub StartProcessButton_ButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartProcessButton.ButtonClicked
        ' The statistics dialog is shown only when the production counter is on and Mode is
        ' Normal; in any other Mode the click just raises StartProcess.
        If Windows.Forms.BxProgExpressStatistics.Instance.ProductionCounter AndAlso Mode = ChooseProcessStepsMode.Normal Then
            Windows.Forms.BxStatisticsDialog.CommonDialog.Show()
        End If
        ' This is raised after the dialog call, so handlers run once Show returns.
        RaiseEvent StartProcess(Me, New EventArgs)
    End Sub

    Private Sub ChooseProcessSteps_Paint(ByVal pevent As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub N_Copies_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles N_Copies.ValueChanged
        ' N_Copies changes are passed on with this control as sender.
        RaiseEvent CopyNumberChanged(Me, EventArgs.Empty)
    End Sub


    Private Sub OnUpdateAppeareance()
        ' The title ID depends on both values: each listed Appeareance has one ID for Normal and
        ' another for any other Mode, so ChipRead with StopRed gives 1774. NotSpecified and
        ' unlisted values leave the title unchanged.
        Select Case Appeareance
            Case ProcessControlMode.ChipProgramming
                Select Case Mode
                    Case ChooseProcessStepsMode.Normal
                        Me.StartProcessButton.TitleStringID = 1232
                    Case Else
                        Me.StartProcessButton.TitleStringID = 1776
                End Select
            Case ProcessControlMode.ChipCopy
                Select Case Mode
                    Case ChooseProcessStepsMode.Normal
                        Me.StartProcessButton.TitleStringID = 1231
                    Case Else
                        Me.StartProcessButton.TitleStringID = 1777
                End Select
            Case ProcessControlMode.ChipRead
                Select Case Mode
                    Case ChooseProcessStepsMode.Normal
                        Me.StartProcessButton.TitleStringID = 1233
                    Case Else
                        Me.StartProcessButton.TitleStringID = 1774
                End Select
            Case ProcessControlMode.ProductionMode
                Select Case Mode
                    Case ChooseProcessStepsMode.Normal
                        Me.StartProcessButton.TitleStringID = 1234
                    Case Else
                        Me.StartProcessButton.TitleStringID = 1775
                End Select
        End Select
    End Sub


    ''' <summary>
    ''' The two locks are independent, and the button is enabled only while both are clear.
    ''' </summary>
    Private mOperatorLock As Boolean = False
    Public Sub OperatorLock(ByVal Lock As Boolean)
        mOperatorLock = Lock
        UpdateLock()
    End Sub

    Private mInUseLock As Boolean = False
    Public Sub InUseLock(ByVal Lock As Boolean)
        mInUseLock = Lock
        UpdateLock()
    End Sub

    Private Sub UpdateLock()
        ' Either lock alone disables the button, so releasing one keeps it disabled while the
        ' other is held: OperatorLock(True), InUseLock(True), OperatorLock(False) leaves it
        ' disabled.
        If mOperatorLock = False And mInUseLock = False Then

            StartProcessButton.Enabled = True

        Else

            StartProcessButton.Enabled = False

        End If
    End Sub

    Private Sub StartProcessButton_BeforeOpeningDropDown(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles StartProcessButton.BeforeOpeningDropDown
        RaiseEvent ArrowClicked(Me, EventArgs.Empty)
        ' Cancelling stops the button's own drop-down from opening, so the arrow acts only as a
        ' signal to ArrowClicked handlers.
        e.Cancel = True
    End Sub

    Private Sub StartProcessButton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles StartProcessButton.Paint
        ' The label is drawn on the button's surface in its Paint handler, positioned relative to
        ' N_Copies.
        If Me.CopiesVisible Then
            Dim labelFont As New Font("Tahoma", 8, FontStyle.Regular)
            ' The text comes from the localizer, and the copy-sets text replaces it when
            ' UseCopySetsLabelInsteadOfCopy is set.
            Dim labelText As String = Localizer.StringProvider.Strings.Chip.Common.NumberOfCopies
            If Me.UseCopySetsLabelInsteadOfCopy Then
                labelText = Localizer.StringProvider.Strings.Chip.Common.CopySets
            End If
            ' The width is measured against this control rather than labelFont, and 8 px are added
            ' as margin.
            Dim labelWidth As Integer = [Shared].BxDrawing.BxFontUtilities.MeasureStringWidth(labelText, Me)
            labelWidth = labelWidth + 8
            ' The label sits right-aligned over the spin box, 20 px above it. For example,
            ' N_Copies at x 315 and width 60 gives Right 375; with a text width of 70, labelWidth is
            ' 78 and the rectangle is (299, 5, 78, 24).
            Dim labelBounds As New Rectangle(Me.N_Copies.Right - labelWidth + 2, Me.N_Copies.Location.Y - 20, labelWidth, 24)
            System.Windows.Forms.TextRenderer.DrawText(e.Graphics, labelText, labelFont, labelBounds, Color.Black, Color.Transparent, TextFormatFlags.Right Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter)
            ' The font is created on every paint and released here.
            labelFont.Dispose()
        End If
    End Sub

    Private Sub OnModeChanged()
        Select Case Mode
            Case ChooseProcessStepsMode.Normal
                Me.StartProcessButton.Image = Windows.Forms.BxImages.Media_Play_Blue_48x48
            Case ChooseProcessStepsMode.StopBlue
                Me.StartProcessButton.Image = Windows.Forms.BxImages.Media_Stop_Blue_48x48
            Case ChooseProcessStepsMode.StopRed
                Me.StartProcessButton.Image = Windows.Forms.BxImages.Media_Stop_Red_48x48
            ' Any other Mode keeps the current image.
            Case Else
        End Select
        ' The title is refreshed here because the Appeareance setter only reacts to changes of its
        ' own value.
        OnUpdateAppeareance()
    End Sub

End Class
End Namespace
