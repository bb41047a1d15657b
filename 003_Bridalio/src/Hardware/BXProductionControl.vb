' Implements a Windows Forms control that represents one attached programmer on a production
' screen. It shows the device, the current job, the selected file, a progress bar and a pass
' counter, and it lets the operator pick a chip variant, a data file and chip options, or take the
' programmer in or out of production. Public properties and buttons only store state in fields and
' then call shared refresh helpers (UpdateControls, UpdateSpecificButtons, ShowPassCounter), so
' every display is rebuilt from those fields. Chip changes go through
' UpdateProgrammerSpecificChipOptions, which keeps the option settings in line with the effective
' chip variant and reports to ProductionProcessControl. Toggling production status notifies the
' registered observers.
Imports System.Collections.ObjectModel

Imports Bridalio.Shared
Imports Bridalio.Windows.Forms
Imports Bridalio.Localizer

Namespace Hardware
''' <summary>
''' Implements ILanguageObserver so LanguageChanged can rebuild every localized text when the
''' language changes; the constructor registers the instance with StringProvider.
''' </summary>
Public Class BXProductionControl
    Implements Localizer.ILanguageObserver

    ''' <summary>
    ''' May be Nothing; when it is set, it is told about option changes for this control's
    ''' programmer each time UpdateProgrammerSpecificChipOptions runs.
    ''' </summary>
    Public ProductionProcessControl As ProcessControl

#Region "****** Observers ******"

    ''' <summary>
    ''' Observers are notified only in ToggleUsedInProduction, each receiving this control, so they
    ''' can read the new UsedInProduction value; callers add to the collection through the Observers
    ''' property.
    ''' </summary>
    Private mObservers As New Collection(Of iObserver)

#End Region

#Region "Classfields"

    Private mChipName As String

#End Region

#Region "ConstructorDestructor"

    Private mProgrammer As BXProgrammer
    ''' <summary>
    ''' Set to True only by the start button click; only the PlayButtonPressed setter can set it
    ''' back to False.
    ''' </summary>
    Private mPlayButtonPressed As Boolean = False
    Public Sub New(ByVal Owner As BXProgrammer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        mProgrammer = Owner
        lblProgrammer.Text = mProgrammer.DeviceName & " (" & mProgrammer.SerialNumber & ") FW " & mProgrammer.FirmwareVersion
        lblInfoOrProgressBar.Text = ""
        ' Assigning through the property runs its Select Case even when the value is unchanged, so
        ' the progress bar starts hidden for None.
        Me.CurrentProgrammerJob = BxProgrammerJob.None
        ' Registers for LanguageChanged callbacks so the texts follow language switches.
        StringProvider.AddLanguageObserver(Me)
    End Sub

#End Region

#Region "Programm Options Setting"
    ''' <summary>
    ''' Fallback chip variant used when per-programmer chip selection is disabled; it only takes
    ''' effect when greater than zero.
    ''' </summary>
    Private NotSpecificChipVariantID As Integer = BxConst.InvalidChipVariantID
    ''' <summary>
    ''' Fallback data file for the options form when per-programmer file selection is disabled.
    ''' </summary>
    Private NotSpecificFileName As String = ""

    ''' <summary>
    ''' Each assignment immediately recomputes the option settings, since the effective chip variant
    ''' may change.
    ''' </summary>
    Public WriteOnly Property SetNotSpecificChipVariantID() As Integer
        Set(ByVal value As Integer)
            NotSpecificChipVariantID = value
            Me.UpdateProgrammerSpecificChipOptions()
        End Set
    End Property

    Public WriteOnly Property SetNotSpecificFileName() As String
        Set(ByVal value As String)
            NotSpecificFileName = value
            Me.UpdateProgrammerSpecificChipOptions()
        End Set
    End Property

    ''' <summary>
    ''' The effective variant is the fallback when chip selection is disabled and the fallback is
    ''' positive; otherwise it is this programmer's own variant, which may still be
    ''' InvalidChipVariantID. For example, with chip selection disabled, a fallback of 5 and
    ''' existing options for variant 3, a new BxChipOptionSettings(5, old settings) replaces them;
    ''' if the options already have variant 5, the object is kept as it is.
    ''' </summary>
    Private Sub UpdateProgrammerSpecificChipOptions()
        Dim ChipVariantID As Integer
        If Me.mProgrammerSpecificChipEnabled = False AndAlso NotSpecificChipVariantID > 0 Then
            ChipVariantID = NotSpecificChipVariantID
        Else
            ChipVariantID = Me.ProgrammerSpecificChipVariantID
        End If

        If Me.ProgrammerSpecificChipOptions Is Nothing Then
            Me.ProgrammerSpecificChipOptions = New BxChipOptionSettings(ChipVariantID)
        ElseIf Me.ProgrammerSpecificChipOptions.ChipWorkDataSettings.ChipVariantID <> ChipVariantID Then
            ' The previous settings object is passed to the new one when the variant changes,
            ' instead of starting from a bare constructor.
            Me.ProgrammerSpecificChipOptions = New BxChipOptionSettings(ChipVariantID, Me.ProgrammerSpecificChipOptions)
        End If

        ' The process control is notified on every call, even when the options object was kept
        ' unchanged.
        If Not ProductionProcessControl Is Nothing Then
            ProductionProcessControl.ProgrammerSpecificOptionsChanged(mProgrammer)
        End If
    End Sub

#End Region

#Region "Observers propertys"
    Public ReadOnly Property Observers() As Collection(Of iObserver)
        Get
            Return mObservers
        End Get
    End Property

#End Region

#Region "Properties"
    Private mCurrentProgrammerJob As BxProgrammerJob
    ''' <summary>
    ''' Only a real change swaps the job image and refreshes the labels, but progress bar visibility
    ''' is checked on every assignment.
    ''' </summary>
    Public Property CurrentProgrammerJob() As BxProgrammerJob
        Get
            Return mCurrentProgrammerJob
        End Get
        Set(ByVal value As BxProgrammerJob)
            If value <> mCurrentProgrammerJob Then

                'change Job
                mCurrentProgrammerJob = value
                Me.picActualJob.Image = BxProgrammerUtilities.GetProgrammerJobImage(mCurrentProgrammerJob)

                'Update the Controls
                UpdateControls()

            End If

            'Show Progressbar only, if current job is something else than "None".
            Select Case mCurrentProgrammerJob
                ' These three jobs count as idle: the bar is reset to 0 and hidden, so the next
                ' job starts from an empty bar.
                Case BxProgrammerJob.None, _
                     BxProgrammerJob.WaitForUsb, _
                     BxProgrammerJob.WaitForProgrammer

                    'stop showing progress
                    If pbProgress.Value > 0 Then
                        pbProgress.Value = 0
                    End If
                    pbProgress.Visible = False

                Case Else
                    If Not pbProgress.Visible Then
                        pbProgress.Visible = True
                    End If
            End Select
        End Set
    End Property

    Public Property PlayButtonPressed() As Boolean
        Get
            Return mPlayButtonPressed
        End Get
        Set(ByVal Value As Boolean)
            mPlayButtonPressed = Value
        End Set
    End Property

    Public ReadOnly Property BXProgrammer() As BXProgrammer
        Get
            Return mProgrammer
        End Get
    End Property

    ''' <summary>
    ''' The setter refreshes all the displays; the job label itself is built from
    ''' mProgrammerSpecificChipName.
    ''' </summary>
    Public Property ChipName() As String
        Get
            Return mChipName
        End Get
        Set(ByVal value As String)
            mChipName = value


            'Update the Controls
            UpdateControls()
        End Set
    End Property

    ''' <summary>
    ''' Any click on the toolbar re-syncs the production font, tooltips and job label.
    ''' </summary>
    Private Sub ProgrammerToolbar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProgrammerToolbar.Click
        UsedInProductionButtonUpdate()

    End Sub
    Private mProgrammerFont As Font
    ''' <summary>
    ''' Shows production status by making the programmer label bold when in production and regular
    ''' otherwise. The new font is assigned before the previous one is disposed, so the label never
    ''' holds a disposed font. On the first call the old font is Nothing, so the designer's font is
    ''' left alone.
    ''' </summary>
    Private Sub UsedInProductionButtonUpdate()
        ShowButtonToolTips()

        Dim FStyle As FontStyle
        If UsedInProduction Then
            FStyle = FontStyle.Bold
        Else
            FStyle = FontStyle.Regular
        End If
        Dim OldFont As Font = mProgrammerFont
        mProgrammerFont = New Font(lblProgrammer.Font.FontFamily, _
            lblProgrammer.Font.Size, FStyle)
        lblProgrammer.Font = mProgrammerFont
        If Not OldFont Is Nothing Then
            OldFont.Dispose()
        End If
        ShowLblCurrentJob()
    End Sub

    ''' <summary>
    ''' Ticks drive Blink; StartErrorBlinkTimer sets the interval and starts it.
    ''' </summary>
    Private WithEvents ErrorBlinkTimer As New Timer
    Private ErrorBlinkButton As ToolStripButton
    Private ErrorBlinkCounter As Integer

    ''' <summary>
    ''' Each tick while the counter is above zero toggles Checked and counts down. With a count of
    ''' 10 at 200 ms, ten ticks toggle the button and the eleventh stops the timer and clears
    ''' Checked, so the blink lasts about 2.2 seconds.
    ''' </summary>
    Private Sub Blink(ByVal sender As Object, ByVal e As System.EventArgs) Handles ErrorBlinkTimer.Tick
        If ErrorBlinkCounter > 0 Then
            If Not ErrorBlinkButton Is Nothing Then
                ErrorBlinkButton.Checked = Not ErrorBlinkButton.Checked
            Else
                ErrorBlinkTimer.Enabled = False
            End If
            ErrorBlinkCounter -= 1
        Else
            ErrorBlinkTimer.Enabled = False
            ErrorBlinkButton.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' A call during a running blink switches to the new button and count; the earlier button keeps
    ''' whatever Checked state it had at that moment.
    ''' </summary>
    Private Sub StartErrorBlinkTimer(ByVal Button As System.Windows.Forms.ToolStripButton, ByVal Count As Integer)
        ErrorBlinkCounter = Count
        ErrorBlinkButton = Button
        ErrorBlinkTimer.Interval = 200
        ErrorBlinkTimer.Enabled = True
    End Sub

#End Region

#Region "Language Change"

    ''' <summary>
    ''' Rebuilds every localized text with the newly selected language.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        UpdateControls()
    End Sub

#End Region

#Region "Internal Helper"
    ''' <summary>
    ''' Each helper recomputes its text from fields, so this can be called after any state change.
    ''' </summary>
    Private Sub UpdateControls()

        'ShowToolTips
        Me.ShowButtonToolTips()

        'Show current Job in label lblCurrentJob
        Me.ShowLblCurrentJob()

        'Show file info in label lblInfoOrProgressBar
        Me.ShowLblInfoOrProgressBar()

    End Sub

    ''' <summary>
    ''' Decision order: not in production and idle shows Inactive. Idle with chip selection enabled
    ''' shows a prompt, or the chip name if one is set. Every other case, including idle in
    ''' production with chip selection disabled, shows the job name from BxProgrammerUtilities
    ''' followed by "...".
    ''' </summary>
    Private Sub ShowLblCurrentJob()
        If UsedInProduction = False And _
           CurrentProgrammerJob = BxProgrammerJob.None Then

            lblCurrentJob.Text = StringProvider.Strings.Common.Inactive
            Exit Sub
        End If

        If CurrentProgrammerJob = BxProgrammerJob.None And _
            mProgrammerSpecificChipEnabled Then
            'Chip variant
            If mProgrammerSpecificChipName = "" Then
                lblCurrentJob.Text = StringProvider.Strings.Chip.Process.PleaseChooseAChip

            Else
                lblCurrentJob.Text = StringProvider.WithColon(StringProvider.Strings.Chip.Common.Chip) & mProgrammerSpecificChipName
            End If

        Else
            'Job
            lblCurrentJob.Text = BxProgrammerUtilities.GetProgrammerDoingJobName(mCurrentProgrammerJob) & "..."
        End If

    End Sub

    ''' <summary>
    ''' The label is visible only while idle and while ProgrammerSpecificFileEnabled is True, which
    ''' reads OpenFileButton.Enabled, so a lock also hides it. FileInfo.Name shortens a path such as
    ''' D:\fw\image.hex to image.hex.
    ''' </summary>
    Private Sub ShowLblInfoOrProgressBar()
        If ProgrammerSpecificFileEnabled And _
               mCurrentProgrammerJob = BxProgrammerJob.None Then

            If Not mProgrammerSpecificFileName = "" Then
                Dim FI As New IO.FileInfo(mProgrammerSpecificFileName)
                'String for buttons
                lblInfoOrProgressBar.Text = StringProvider.WithColon(StringProvider.Strings.Files.File) & FI.Name
            Else
                lblInfoOrProgressBar.Text = StringProvider.Strings.Files.Messages.PleaseSpecifyAFile
            End If

            lblInfoOrProgressBar.Visible = True
        Else
            lblInfoOrProgressBar.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The chip tooltip shows the name only when a variant above InvalidChipVariantID is set. The
    ''' options tooltip is cleared here, so the non-standard-options text set by ShowOptionsSettings
    ''' lasts only until the next refresh.
    ''' </summary>
    Private Sub ShowButtonToolTips()
        'UsedInProduction 
        If UsedInProduction Then
            UsedInProductionButton.ToolTipText = StringProvider.Strings.Programmer.ProgrammerUsedInProduction

        Else
            UsedInProductionButton.ToolTipText = StringProvider.Strings.Programmer.ProgrammerNotUsedInProduction

        End If
        BlinkLEDButton.ToolTipText = StringProvider.Strings.Programmer.BlinkProgrammerLED
        'Chip variant
        If mProgrammerSpecificChipVariantID > BxConst.InvalidChipVariantID Then
            ChipButton.ToolTipText = mProgrammerSpecificChipName

        Else
            ChipButton.ToolTipText = StringProvider.Strings.Chip.Process.PleaseChooseAChip

        End If

        'File
        'BrowseFileButton
        If Not mProgrammerSpecificFileName = "" Then

            OpenFileButton.ToolTipText = mProgrammerSpecificFileName

        Else
            OpenFileButton.ToolTipText = StringProvider.Strings.Files.Messages.PleaseSpecifyAFile

        End If

        'chip specific options
        OptionsButton.ToolTipText = ""
    End Sub
#End Region

#Region "Count"
    ''' <summary>
    ''' Copies and Pass feed the counter label; Pass 3 with Copies 10 shows the localized pass label
    ''' followed by 3/10.
    ''' </summary>
    Private mCopies As Integer
    Public Property Copies() As Integer
        Get
            Return mCopies
        End Get
        Set(ByVal value As Integer)
            mCopies = value
            ShowPassCounter()

        End Set
    End Property

    Private mPass As Integer
    Public Property Pass() As Integer
        Get
            Return mPass
        End Get
        Set(ByVal value As Integer)
            mPass = value
            ShowPassCounter()

        End Set
    End Property

    Private Sub ShowPassCounter()
        ' Visibility depends on the global device manager, which checks all programmers, not only
        ' this control's flags.
        If BxUsbDeviceManager.Singleton.CheckIfAnyProgrammerSpezificActiv Then
            Me.PassCounterLabel.Text = StringProvider.WithColon(StringProvider.Strings.Chip.Common.LabelPass) & mPass & "/" & mCopies
            Me.PassCounterLabel.Visible = True
        Else
            Me.PassCounterLabel.Visible = False
        End If
    End Sub

#End Region

#Region "Chip"

#Region "Handling"

    ''' <summary>
    ''' Each selection button is enabled only when its feature flag is set and neither lock is
    ''' active. Auto-identify always follows the chip button; after that, the labels and the pass
    ''' counter are refreshed.
    ''' </summary>
    Private Sub UpdateSpecificButtons()
        ChipButton.Enabled = (mProgrammerSpecificChipEnabled And Not (mOperatorLock Or mInUseLock))
        AutoIdentifyBtn.Enabled = ChipButton.Enabled
        OpenFileButton.Enabled = (mProgrammerSpecificFileEnabled And Not (mOperatorLock Or mInUseLock))
        OptionsButton.Enabled = (mProgrammerSpecificChipOptionsEnabled And Not (mOperatorLock Or mInUseLock))

        UpdateControls()
        ShowPassCounter()
    End Sub

#End Region

#Region "SpecificChip"

    Private mProgrammerSpecificChipVariantID As Integer = BxConst.InvalidChipVariantID
    Public ReadOnly Property ProgrammerSpecificChipVariantID() As Integer
        Get
            Return mProgrammerSpecificChipVariantID
        End Get

    End Property

    Private mProgrammerSpecificChipName As String = ""
    Public ReadOnly Property ProgrammerSpecificChipName() As String
        Get
            Return mProgrammerSpecificChipName


        End Get
    End Property

    ''' <summary>
    ''' Stores the id and name without validation, refreshes the displays, and then recomputes the
    ''' option settings, which may rebuild them for the new variant and notify the process control.
    ''' </summary>
    Public Sub SetChipVariant(ByVal ChipVariantID As Integer, ByVal ChipName As String)

        'Set the variant and Name
        mProgrammerSpecificChipVariantID = ChipVariantID
        mProgrammerSpecificChipName = ChipName

        'Show ToolTips
        ChipButton.ToolTipText = ChipName

        UpdateControls()
        UpdateProgrammerSpecificChipOptions()

    End Sub

    Private mProgrammerSpecificChipEnabled As Boolean
    ''' <summary>
    ''' The pass count is cleared through the field, so no separate counter refresh runs;
    ''' UpdateSpecificButtons redraws the counter. The options are recomputed last because enabling
    ''' or disabling the chip selection can switch the effective variant between the fallback and
    ''' this programmer's own variant.
    ''' </summary>
    Public Property ProgrammerSpecificChipEnabled() As Boolean
        Get
            Return mProgrammerSpecificChipEnabled
        End Get
        Set(ByVal Value As Boolean)
            mProgrammerSpecificChipEnabled = Value

            mPass = 0

            'show current Production Job
            ShowLblCurrentJob()

            UpdateSpecificButtons()

            UpdateProgrammerSpecificChipOptions()

        End Set
    End Property


    ''' <summary>
    ''' Uses the shared ChipBrowser instance, filtered to this programmer's id and hardware version;
    ''' only an OK result applies a selection, so a cancel leaves the current chip unchanged.
    ''' </summary>
    Private Sub BrowseChip()
        Dim Browser As ChipBrowser = ChipBrowser.GetInstance
        Browser.ShowChipsForProgrammerID = Me.BXProgrammer.ProgrammerID
        Browser.ShowChipsForProgrammerHardwareVersion = Me.BXProgrammer.HardwareVersion
        Browser.UpdateView()
        Browser.BringToFront()

        Browser.FocusFilterText()

        If Browser.ShowDialog = DialogResult.OK Then
            SetChipVariant(Browser.ChipVariantID, Browser.ManufacturerAndChipName)
        End If
    End Sub


    ''' <summary>
    ''' A wait cursor is shown and the button disabled, then DoEvents lets the form repaint before
    ''' the blocking identify call; Finally restores both even if identification throws.
    ''' </summary>
    Private Sub AutoidentifyChip()
        Me.Cursor = Cursors.WaitCursor
        Me.AutoIdentifyBtn.Enabled = False
        Application.DoEvents()
        Try
            If Me.BXProgrammer.AutoIdentifyChip Then
                SetChipVariant(Me.BXProgrammer.ChipVariantId, Me.BXProgrammer.ChipVariantName)
            End If
        Finally
            Me.Cursor = Cursors.Default
            Me.AutoIdentifyBtn.Enabled = True
        End Try
    End Sub


    ''' <summary>
    ''' In production, a variant of zero or less counts as not selected: the chip button blinks ten
    ''' times and a modal message is shown before False is returned.
    ''' </summary>
    Public Function ValidateChipSelection() As Boolean
        'does not valid in Pareto Mode
        If UsedInProduction = False Then
            Return True
        End If

        'no chip selected
        If ProgrammerSpecificChipVariantID <= 0 Then
            StartErrorBlinkTimer(ChipButton, 10)
            BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Process.PleaseChooseAChip)

            Return False
        Else
            Return True
        End If
    End Function

#End Region

#Region "SpecificFile"

    Private mProgrammerSpecificFileName As String = String.Empty
    ''' <summary>
    ''' The setter only refreshes the info label and tooltips; whether the file exists is checked
    ''' later by ValidateFileSelection.
    ''' </summary>
    Public Property ProgrammerSpecificFileName() As String
        Get
            Return mProgrammerSpecificFileName
        End Get
        Set(ByVal value As String)
            mProgrammerSpecificFileName = value

            ShowLblInfoOrProgressBar()
            ShowButtonToolTips()
        End Set
    End Property

    Private mProgrammerSpecificFileEnabled As Boolean
    ''' <summary>
    ''' The getter returns the button state rather than the stored flag, so it reads False while a
    ''' lock is active even if the flag is True.
    ''' </summary>
    Public Property ProgrammerSpecificFileEnabled() As Boolean
        Get
            Return OpenFileButton.Enabled
        End Get
        Set(ByVal Value As Boolean)
            mProgrammerSpecificFileEnabled = Value
            mPass = 0
            UpdateSpecificButtons()
        End Set
    End Property

    ''' <summary>
    ''' The dialog opens at the current file; an OK result is assigned through the property so the
    ''' label and tooltip refresh.
    ''' </summary>
    Private Sub BrowseFile()
        OpenFileDialog.FileName = mProgrammerSpecificFileName

        If OpenFileDialog.ShowDialog = DialogResult.OK Then
            ProgrammerSpecificFileName = OpenFileDialog.FileName

        End If

    End Sub


    ''' <summary>
    ''' Checks run in a fixed order: out of production passes at once, then an empty name and then a
    ''' missing file each blink the file button, show a message and return False.
    ''' </summary>
    Public Function ValidateFileSelection() As Boolean


        'does not valid in Pareto Mode
        If UsedInProduction() = False Then
            Return True
        End If

        'no File selected
        If Me.ProgrammerSpecificFileName = "" Then
            StartErrorBlinkTimer(OpenFileButton, 10)
            BxMsgBox.ShowDialog(StringProvider.Strings.Files.Messages.PleaseSpecifyAFile)

            Return False
        End If

        'file does not exist
        If Not (New IO.FileInfo(ProgrammerSpecificFileName)).Exists Then
            StartErrorBlinkTimer(OpenFileButton, 10)
            BxMsgBox.ShowDialog(StringProvider.Strings.Files.Messages.PleaseChooseAnExistingFile)

            Return False
        End If

        Return True
    End Function

#End Region

#Region "SpecificChipOptions"

    Private mChipOptionSettings As BxChipOptionSettings
    ''' <summary>
    ''' The setter only stores the value; UpdateProgrammerSpecificChipOptions and
    ''' ShowOptionsSettings are the writers that keep it in line with the chip variant.
    ''' </summary>
    Public Property ProgrammerSpecificChipOptions() As BxChipOptionSettings
        Get
            Return mChipOptionSettings

        End Get
        Set(ByVal value As BxChipOptionSettings)
            mChipOptionSettings = value

        End Set
    End Property

    Private mProgrammerSpecificChipOptionsEnabled As Boolean = False
    ''' <summary>
    ''' Like the file property, the getter reports OptionsButton.Enabled, so locks make it read
    ''' False.
    ''' </summary>
    Public Property ProgrammerSpecificChipOptionsEnabled() As Boolean
        Get
            Return OptionsButton.Enabled

        End Get
        Set(ByVal Value As Boolean)
            mProgrammerSpecificChipOptionsEnabled = Value
            mPass = 0
            ShowButtonToolTips()
            UpdateSpecificButtons()
        End Set
    End Property

    ''' <summary>
    ''' Picks the variant by the same rule as UpdateProgrammerSpecificChipOptions. The fallback file
    ''' is used whenever file selection is disabled, even when it is empty.
    ''' </summary>
    Private Sub ShowOptionsSettings()
        Dim ChipVariantID As Integer = BxConst.InvalidChipVariantID
        If mProgrammerSpecificChipEnabled = False AndAlso NotSpecificChipVariantID > 0 Then
            ChipVariantID = NotSpecificChipVariantID
        Else
            ChipVariantID = Me.ProgrammerSpecificChipVariantID
        End If

        Dim DataSourceFileName As String
        If mProgrammerSpecificFileEnabled = False Then
            DataSourceFileName = NotSpecificFileName
        Else
            DataSourceFileName = mProgrammerSpecificFileName
        End If


        Dim ForCodeSnippetProgrammer As Boolean = False
        ' Code snippet mode is off when there is no programmer.
        If Not Me.BXProgrammer Is Nothing Then
            ForCodeSnippetProgrammer = Me.BXProgrammer.UsesCodeSnippets
        End If

        ' The form returns the settings that replace the current ones; the tooltip then lists
        ' whatever differs from the standard options.
        ProgrammerSpecificChipOptions = BxChipOptions.ShowChipOptionForm(ChipVariantID, ProgrammerSpecificChipOptions, DataSourceFileName, ProcessControlMode.ProductionMode, ForCodeSnippetProgrammer)
        'Show Tooltips
        OptionsButton.ToolTipText = BxChipSettingsUtilities.GetNonStandardOptionsString(Me.ProgrammerSpecificChipOptions, ForCodeSnippetProgrammer)

    End Sub

#End Region

#End Region


#Region "UsedInProduction"
    ''' <summary>
    ''' Operator and in-use locks are independent; the selection buttons stay disabled while either
    ''' one is set.
    ''' </summary>
    Public Sub OperatorLock(ByVal Lock As Boolean)
        mOperatorLock = Lock
        UpdateSpecificButtons()
    End Sub
    Public Sub InUseLock(ByVal Lock As Boolean)
        mInUseLock = Lock
        UpdateSpecificButtons()
    End Sub


    Private mOperatorLock As Boolean = False

    Private mInUseLock As Boolean = False


    ''' <summary>
    ''' Starts in production. The setter only swaps images, and only when the value actually
    ''' changes; ToggleUsedInProduction adds the label, tooltip and button refreshes.
    ''' </summary>
    Private myUsedInProduction As Boolean = True
    Public Property UsedInProduction() As Boolean
        Get
            Return myUsedInProduction
        End Get
        Set(ByVal value As Boolean)
            If Not myUsedInProduction = value Then
                myUsedInProduction = value
                If myUsedInProduction Then
                    UsedInProductionButton.Image = My.Resources.programmer_on_24x24_32
                    picUsedInProduction.Image = My.Resources.production_programmer_enabled
                Else
                    UsedInProductionButton.Image = My.Resources.programmer_off_24x24_32
                    picUsedInProduction.Image = My.Resources.production_programmer_diabled

                End If
            End If
        End Set
    End Property

#End Region

#Region "Events"
    Private Sub BlinkLEDButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlinkLEDButton.Click
        mProgrammer.ShowProgrammer()
    End Sub

    ''' <summary>
    ''' Only records the press; nothing in this control starts a process.
    ''' </summary>
    Private Sub StartProcessButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartProcessButton.Click
        mPlayButtonPressed = True
    End Sub

    Private Sub UsedInProductionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsedInProductionButton.Click
        ToggleUsedInProduction()
    End Sub
    Private Sub picUsedInProduction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picUsedInProduction.Click
        ToggleUsedInProduction()
    End Sub

    ''' <summary>
    ''' Order: flip the flag, update the font and tooltips, notify observers so they see the new
    ''' value, then re-evaluate the buttons and labels.
    ''' </summary>
    Private Sub ToggleUsedInProduction()
        Me.UsedInProduction = Not Me.UsedInProduction
        UsedInProductionButtonUpdate()
        If Not mObservers Is Nothing Then
            For Each ob As iObserver In mObservers
                ob.Notify(Me)
            Next
        End If
        UpdateSpecificButtons()
    End Sub

    Private Sub ChipButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChipButton.Click
        BrowseChip()
    End Sub


    Private Sub OpenFileButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFileButton.Click
        BrowseFile()
    End Sub

    Private Sub OptionsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsButton.Click
        ShowOptionsSettings()
    End Sub

    Private Sub AutoIdentifyBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AutoIdentifyBtn.Click
        AutoidentifyChip()
    End Sub
#End Region

End Class
End Namespace
