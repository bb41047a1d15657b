' A Windows Forms control that sets up and runs chip programmer jobs in a chosen mode:
' programming, copy, read, production or hex editor. Setting AppeareanceMode builds that mode's
' chooser controls and an ordered row of step checkboxes, and ShowValidOperations enables only the
' steps the chip database supports. A start click runs ValidateJobs, SendProcessDetailsToJobQueue,
' PutJobsIntoProgrammerJobQueue and StartProgrammerJobQueue, in that order, for each programmer.
' The job queues call back through IJobQueueEventObserver, which updates the shared counters and
' repeats runs through NextCopy or StartNextFreeProgrammer until ProcessEnd returns the control to
' idle.
#Region "Imports"

Imports Bridalio.Shared
Imports Bridalio.Shared.BXIO
Imports Bridalio.Windows.Forms
Imports Bridalio.Localizer
Imports Bridalio.Database
Imports System.IO
Imports System.Collections.ObjectModel

#End Region

Namespace Hardware
''' <summary>
''' Acts as observer for three sources: job queue callbacks (IJobQueueEventObserver, passed in
''' through StartJobQueue), language changes (registered in the constructor) and, in production mode
''' only, the USB device manager (registered in the AppeareanceMode setter, which then calls
''' Notify).
''' </summary>
Public Class ProcessControl
    Implements IJobQueueEventObserver
    Implements ILanguageObserver
    Implements iObserver


#Region "Fields"

    ''' <summary>
    ''' ShowAppearance creates the chooser controls anew for each mode and leaves them Nothing in
    ''' modes that do not use them, so every use further down checks for Nothing first. WithEvents
    ''' lets the Handles clauses follow whichever instance is currently assigned.
    ''' </summary>
    Public WithEvents ChooseProgrammerControl As ChooseProgrammer
    Public WithEvents ChooseSourceChipControl As ChooseChip
    Public WithEvents ChooseDestinationChipControl As ChooseChip
    Public WithEvents ChooseLoadFileControl As ChooseFile
    ''' <summary>
    ''' These three are not declared WithEvents because no handler in this class listens to them;
    ''' their values are only read when a run is prepared or settings are saved.
    ''' </summary>
    Public ChooseSaveFileControl As ChooseFile
    Public ChooseSettingsControl As ChooseChipSettings
    Public ChooseSerialControl As ChooseSerials

    ''' <summary>
    ''' Holds the mode the controls were built for; change it only through AppeareanceMode so that
    ''' the job rows and chooser controls are rebuilt to match.
    ''' </summary>
    Private mAppeareanceMode As ProcessControlMode = ProcessControlMode.NotSpecified

    ''' <summary>
    ''' Counts the step rows added by AddJobToPanel and sets the vertical position of the next row:
    ''' row n is placed at n times the row height.
    ''' </summary>
    Private JobStepCount As Integer

    ''' <summary>
    ''' SocketChanged carries the programmer and chip variant chosen by RefreshSocketImage, so the
    ''' host can show the matching socket picture.
    ''' </summary>
    Public Event SocketChanged(ByVal sender As Object, ByVal e As SocketChangedEventArgs)
    Public Event ShowHexEditor(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ProcessFinished(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ProcessStepFinished(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised before jobs that program or verify against the buffer; a handler can set Cancel on
    ''' the arguments to stop the run before the queue starts.
    ''' </summary>
    Public Event RequestChipWorkData(ByVal sender As Object, ByVal e As RequestChipWorkDataEventArgs)
    Private WithEvents FileObserver As iObserver

    ''' <summary>
    ''' Chip database access, used to ask whether a chip variant supports a programmer job and to
    ''' read per-chip default step settings.
    ''' </summary>
    Private mDb As DBAccess
    Public JobLogView As JobLogView

    ''' <summary>
    ''' The flags below are run state. mStartBySingleJobButton marks a run started from one step row
    ''' rather than the start button; that changes the counting in AllQueueJobsFinished and
    ''' NextCopy.
    ''' </summary>
    Private mOperatorLock As Boolean = False

    Private mStartBySingleJobButton As Boolean = False

    ''' <summary>
    ''' Set in StartProcessClick to whether the WaitForChipInserted row is checked in production
    ''' mode. mProduceProgrammerSpecificSets records whether any programmer has its own copy set,
    ''' which switches the completion test in StartNextFreeProgrammer.
    ''' </summary>
    Private mWaitForChipAutomatic As Boolean
    Private mProduceProgrammerSpecificSets As Boolean

    ''' <summary>
    ''' mCopies is the requested number of copies, mBusy the queues started and not yet finished,
    ''' mPass the finished runs and mFail the faulted runs. For example, with mCopies = 5, mPass = 3
    ''' and mBusy = 2, StartNextFreeProgrammer starts no further programmer.
    ''' </summary>
    Private mCopies As Integer = 1
    Private mBusy As Integer = 0
    Private mPass As Integer = 0
    Private mFail As Integer = 0

    ''' <summary>
    ''' The user's own choice of whether the step list stays open. A start click forces the panel
    ''' visible, and ProcessEnd restores this value afterwards.
    ''' </summary>
    Private JobPanelAllTimeVisible As Boolean = True

    ''' <summary>
    ''' States of the start button. Start means idle. NoFurtherCopies is the first stop level in
    ''' production mode, which finishes running chips but starts no new ones. CancelAllRunningJobs
    ''' cancels the queues outright.
    ''' </summary>
    Private Enum ButtonModeEnum
        Start
        NoFurtherCopies
        CancelAllRunningJobs
    End Enum
    Private iButtonModeStart As ButtonModeEnum = ButtonModeEnum.Start

    ''' <summary>
    ''' Setting the mode also sets the look of the start button. CancelAllRunningJobs is shown red
    ''' only in production mode, where it is the second, harder stop level; other modes show it
    ''' blue.
    ''' </summary>
    Private Property ButtonModeStart() As ButtonModeEnum
        Get
            Return Me.iButtonModeStart
        End Get
        Set(ByVal value As ButtonModeEnum)
            Me.iButtonModeStart = value
            Select Case Me.iButtonModeStart
                Case ButtonModeEnum.Start
                    Me.btnChooseProcessSteps.Mode = ChooseProcessStepsMode.Normal
                Case ButtonModeEnum.NoFurtherCopies
                    Me.btnChooseProcessSteps.Mode = ChooseProcessStepsMode.StopBlue

                Case ButtonModeEnum.CancelAllRunningJobs

                    If Me.AppeareanceMode <> ProcessControlMode.ProductionMode Then
                        Me.btnChooseProcessSteps.Mode = ChooseProcessStepsMode.StopBlue
                    Else
                        Me.btnChooseProcessSteps.Mode = ChooseProcessStepsMode.StopRed
                    End If
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Set by NextCopy for the second and later copies in chip copy mode, so
    ''' PutJobsIntoProgrammerJobQueue skips the first three rows (source signature, read, source
    ''' verify) and reuses the buffer already read from the source chip.
    ''' </summary>
    Private IgnoreFirstThreeJobs As Boolean = False

    Private _supressErrorDialog As Boolean = False

    ''' <summary>
    ''' Remembers a Yes answer to the overwrite-file question when the user ticked "do not ask
    ''' again". It stays set for the lifetime of the control, and ValidateJobs then skips the
    ''' question.
    ''' </summary>
    Private myLastOverrideAnswer As DialogResult = DialogResult.None

#End Region

#Region "Properties"

    ''' <summary>
    ''' Copied into each programmer's job queue by SendProcessDetailsToJobQueue, so a change takes
    ''' effect at the next run, not the running one.
    ''' </summary>
    Public Property SuppressErrorDialog() As Boolean
        Get
            Return Me._supressErrorDialog
        End Get
        Set(ByVal value As Boolean)
            Me._supressErrorDialog = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the whole control for the new mode, in this order: chooser and step rows, step
    ''' availability, socket image, language texts, and the production observer hookup. The steps
    ''' depend on the controls created just before them.
    ''' </summary>
    Public Property AppeareanceMode() As ProcessControlMode
        Get
            Return Me.mAppeareanceMode
        End Get
        Set(ByVal value As ProcessControlMode)
            Me.mAppeareanceMode = value
            Me.ShowAppearance()
            ' Passing True lets ShowValidOperations also apply the chip's default on/off state for
            ' the program and protect rows.
            Me.ShowValidOperations(True)

            ' Production mode creates no programmer chooser, so Nothing is passed and
            ' RefreshSocketImage falls back to the first programmer in the device manager.
            If Me.ChooseProgrammerControl IsNot Nothing Then
                Me.RefreshSocketImage(Me.ChooseProgrammerControl.SelectedBxProgrammer)
            Else
                Me.RefreshSocketImage(Nothing)
            End If

            Me.LanguageChanged(Me)

            If Me.AppeareanceMode = ProcessControlMode.ProductionMode Then

                ' The Contains check keeps repeated switches into production mode from registering
                ' this control more than once, which would make Notify run several times per
                ' device change.
                If Not BxUsbDeviceManager.Singleton.Observers.Contains(Me) Then
                    BxUsbDeviceManager.Singleton.Observers.Add(Me)
                End If

                ' Runs Notify at once so the chip and settings controls get bound to a production
                ' programmer without waiting for the next device event.
                Me.Notify(Me)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Builds the chooser controls and the ordered step rows for the current mode. The row order is
    ''' relied on elsewhere: DoSingleProcessJob reads rows by fixed index, and GetModeSettings and
    ''' SetModeSettings store the checkbox states by position.
    ''' </summary>
    Private Sub ShowAppearance()

        ' Removes the step rows of the previous mode. The chooser fields are then set to Nothing,
        ' so a control that the new mode does not create is not used by any later code.
        Me.JobPanel.Controls.Clear()

        Me.ChooseProgrammerControl = Nothing
        Me.ChooseSourceChipControl = Nothing
        Me.ChooseDestinationChipControl = Nothing
        Me.ChooseLoadFileControl = Nothing
        Me.ChooseSaveFileControl = Nothing
        Me.ChooseSettingsControl = Nothing
        Me.ChooseSerialControl = Nothing

        Me.btnChooseProcessSteps.Appeareance = AppeareanceMode

        ' Each chooser is docked to the top of ButtonPanel. With WinForms docking the control
        ' added last sits highest, so the programmer chooser, added last in each mode that has
        ' one, appears above the chip, file, settings and serial choosers.
        Select Case Me.mAppeareanceMode

            Case ProcessControlMode.ChipProgramming

                'SerNum
                Me.ChooseSerialControl = New ChooseSerials
                Me.ChooseSerialControl.Dock = DockStyle.Top
                Me.ButtonPanel.Controls.Add(Me.ChooseSerialControl)

                Me.ChooseSettingsControl = New ChooseChipSettings
                Me.ChooseSettingsControl.ProcessControlMode = Me.mAppeareanceMode
                Me.ChooseSettingsControl.Dock = DockStyle.Top
                Me.ButtonPanel.Controls.Add(Me.ChooseSettingsControl)

                Me.ChooseLoadFileControl = New ChooseFile(ChooseFile.ChooseFileModeEnum.LoadFile)
                Me.ChooseLoadFileControl.Dock = DockStyle.Top
                Me.ButtonPanel.Controls.Add(Me.ChooseLoadFileControl)

                Me.ChooseDestinationChipControl = New ChooseChip
                Me.ChooseDestinationChipControl.HeaderText = ChooseChip.ChooseChipModeEnum.Chip
                Me.ChooseDestinationChipControl.Dock = DockStyle.Top
                Me.ButtonPanel.Controls.Add(Me.ChooseDestinationChipControl)

                Me.ChooseProgrammerControl = New ChooseProgrammer
                Me.ChooseProgrammerControl.Dock = DockStyle.Top
                Me.ButtonPanel.Controls.Add(Me.ChooseProgrammerControl)

                'Jobs
                Me.AddJobToPanel(BxProcessJob.LoadFileIntoBuffer, True)
                Me.AddJobToPanel(BxProcessJob.VerifyDestinationChipSignature, False)
                Me.AddJobToPanel(BxProcessJob.RemoveProtectionBits, False)
                Me.AddJobToPanel(BxProcessJob.EraseChip, False)
                Me.AddJobToPanel(BxProcessJob.CheckChipIsEmpty, False)
                Me.AddJobToPanel(BxProcessJob.ProgramChipDataWithBuffer, False)
                Me.AddJobToPanel(BxProcessJob.VerifyDestinationChipDataWithBuffer, False)
                Me.AddJobToPanel(BxProcessJob.SetProtectionBits, False)
                Me.AddJobToPanel(BxProcessJob.VerifyChipOptions, False)


            Case ProcessControlMode.ChipCopy

                Me.ChooseDestinationChipControl = New ChooseChip
                Me.ChooseDestinationChipControl.HeaderText = ChooseChip.ChooseChipModeEnum.DestinationChip
                Me.ChooseDestinationChipControl.Dock = DockStyle.Top
                Me.ButtonPanel.Controls.Add(Me.ChooseDestinationChipControl)

                Me.ChooseSourceChipControl = New ChooseChip
                Me.ChooseSourceChipControl.HeaderText = ChooseChip.ChooseChipModeEnum.SourceChip
                Me.ChooseSourceChipControl.Dock = DockStyle.Top
                Me.ButtonPanel.Controls.Add(Me.ChooseSourceChipControl)

                Me.ChooseProgrammerControl = New ChooseProgrammer
                Me.ChooseProgrammerControl.Dock = DockStyle.Top
                Me.ButtonPanel.Controls.Add(Me.ChooseProgrammerControl)

                'Jobs
                Me.AddJobToPanel(BxProcessJob.VerifySourceChipSignature, False)
                Me.AddJobToPanel(BxProcessJob.ReadChipDataIntoBuffer, False)
                Me.AddJobToPanel(BxProcessJob.VerifySourceChipDataWithBuffer, False)
                Me.AddJobToPanel(BxProcessJob.VerifyDestinationChipSignature, False)
                Me.AddJobToPanel(BxProcessJob.RemoveProtectionBits, False)
                Me.AddJobToPanel(BxProcessJob.EraseChip, False)
                Me.AddJobToPanel(BxProcessJob.CheckChipIsEmpty, False)
                Me.AddJobToPanel(BxProcessJob.ProgramChipDataWithBuffer, False)
                Me.AddJobToPanel(BxProcessJob.VerifyDestinationChipDataWithBuffer, False)
                Me.AddJobToPanel(BxProcessJob.SetProtectionBits, False)
                Me.AddJobToPanel(BxProcessJob.VerifyChipOptions, False)


            Case ProcessControlMode.ChipRead

                Me.ChooseSettingsControl = New ChooseChipSettings
                Me.ChooseSettingsControl.ProcessControlMode = Me.mAppeareanceMode
                Me.ChooseSettingsControl.Dock = DockStyle.Top
                Me.ButtonPanel.Controls.Add(Me.ChooseSettingsControl)

                Me.ChooseSaveFileControl = New ChooseFile(ChooseFile.ChooseFileModeEnum.SaveFile)
                Me.ChooseSaveFileControl.Dock = DockStyle.Top
                Me.ButtonPanel.Controls.Add(Me.ChooseSaveFileControl)

                Me.ChooseSourceChipControl = New ChooseChip
                Me.ChooseSourceChipControl.HeaderText = ChooseChip.ChooseChipModeEnum.SourceChip
                Me.ChooseSourceChipControl.Dock = DockStyle.Top
                Me.ButtonPanel.Controls.Add(Me.ChooseSourceChipControl)

                Me.ChooseProgrammerControl = New ChooseProgrammer
                Me.ChooseProgrammerControl.Dock = DockStyle.Top
                Me.ButtonPanel.Controls.Add(Me.ChooseProgrammerControl)

                'Jobs
                Me.AddJobToPanel(BxProcessJob.VerifySourceChipSignature, False)
                Me.AddJobToPanel(BxProcessJob.ReadChipDataIntoBuffer, False)
                Me.AddJobToPanel(BxProcessJob.VerifySourceChipDataWithBuffer, False)
                Me.AddJobToPanel(BxProcessJob.SaveBufferToFile, False)
                Me.AddJobToPanel(BxProcessJob.ShowBufferInHexEditor, False)

                Me.btnChooseProcessSteps.CopiesVisible = False

            Case ProcessControlMode.ProductionMode

                'SerNum
                Me.ChooseSerialControl = New ChooseSerials
                Me.ChooseSerialControl.Dock = DockStyle.Top
                Me.ButtonPanel.Controls.Add(Me.ChooseSerialControl)

                Me.ChooseSettingsControl = New ChooseChipSettings
                Me.ChooseSettingsControl.ProcessControlMode = Me.mAppeareanceMode
                Me.ChooseSettingsControl.Dock = DockStyle.Top
                Me.ButtonPanel.Controls.Add(Me.ChooseSettingsControl)

                Me.ChooseLoadFileControl = New ChooseFile(ChooseFile.ChooseFileModeEnum.LoadFile)
                Me.ChooseLoadFileControl.Dock = DockStyle.Top
                Me.ButtonPanel.Controls.Add(Me.ChooseLoadFileControl)

                Me.ChooseDestinationChipControl = New ChooseChip
                Me.ChooseDestinationChipControl.HeaderText = ChooseChip.ChooseChipModeEnum.Chip
                Me.ChooseDestinationChipControl.Dock = DockStyle.Top
                Me.ButtonPanel.Controls.Add(Me.ChooseDestinationChipControl)

                'Jobs
                Me.AddJobToPanel(BxProcessJob.LoadFileIntoBuffer, False)
                Me.AddJobToPanel(BxProcessJob.WaitForChipInserted, False)
                Me.AddJobToPanel(BxProcessJob.VerifyDestinationChipSignature, False)
                Me.AddJobToPanel(BxProcessJob.RemoveProtectionBits, False)
                Me.AddJobToPanel(BxProcessJob.EraseChip, False)
                Me.AddJobToPanel(BxProcessJob.CheckChipIsEmpty, False)
                Me.AddJobToPanel(BxProcessJob.ProgramChipDataWithBuffer, False)
                Me.AddJobToPanel(BxProcessJob.VerifyDestinationChipDataWithBuffer, False)
                Me.AddJobToPanel(BxProcessJob.SetProtectionBits, False)
                Me.AddJobToPanel(BxProcessJob.VerifyChipOptions, False)
                Me.AddJobToPanel(BxProcessJob.WaitForChipRemoved, False)

            ' Hex editor mode builds no choosers and no rows here; ValidateJobs handles this mode
            ' by treating the destination chip control as the source.
            Case ProcessControlMode.HexEditor

        End Select

        ' Seeds the settings control with the selected chip variant, preferring the destination
        ' chip. In chip copy mode no settings control exists, so nothing is seeded there.
        If Me.ChooseSettingsControl IsNot Nothing Then
            If Me.ChooseDestinationChipControl IsNot Nothing Then
                Me.ChooseSettingsControl.ChipVariantID = Me.ChooseDestinationChipControl.ChipVariantID
            ElseIf Me.ChooseSourceChipControl IsNot Nothing Then
                Me.ChooseSettingsControl.ChipVariantID = Me.ChooseSourceChipControl.ChipVariantID
            End If
        End If

        ' Hands the current programmer to the newly created chip and settings controls.
        Me.SendProgrammerSelectionToChipControls()

    End Sub

    ''' <summary>
    ''' Appends one step row below the existing ones and wires its single-step button to
    ''' DoSingleProcessJob. For example, with a row height of 30 and two rows present, the new row
    ''' is placed at (35, 60), or at (0, 60) in hex editor mode.
    ''' </summary>
    Private Sub AddJobToPanel(ByVal ProcessJob As BxProcessJob, ByVal DisableLocked As Boolean)

        Dim TotalJobHeight As Integer = 0

        Dim TmpProcessStepJob As New ChooseProcessStepJob(ProcessJob)
        Dim TmpPoint As Point

        ' In production mode the rows are locked for production; the run is driven by the start
        ' button and the device manager rather than by single-step clicks.
        If Me.AppeareanceMode = ProcessControlMode.ProductionMode Then
            TmpProcessStepJob.ProductionModeLock(True)
        End If

        If Me.AppeareanceMode = ProcessControlMode.HexEditor Then
            TmpProcessStepJob.SmallDisplayMode = True
        End If

        ' Must come after the SmallDisplayMode setting above, because the compact display can
        ' change the row height used here.
        TotalJobHeight = TmpProcessStepJob.Height * Me.JobStepCount
        If Me.AppeareanceMode = ProcessControlMode.HexEditor Then
            TmpPoint = New Point(0, TotalJobHeight)
        Else
            TmpPoint = New Point(35, TotalJobHeight)
        End If

        TmpProcessStepJob.Location = TmpPoint
        ' The width leaves the left offset plus an 8-pixel margin. The right anchor then stretches
        ' the row with the panel, and JobPanel_Resize also sets the widths when the panel resizes.
        TmpProcessStepJob.Width = Me.JobPanel.Width - TmpPoint.X - 8
        TmpProcessStepJob.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        ' Passes through whether this row's lock stays disabled; only the chip programming
        ' load-file row sets this to True.
        TmpProcessStepJob.ModusDisableLock(DisableLocked)

        Me.JobPanel.Controls.Add(TmpProcessStepJob)
        AddHandler TmpProcessStepJob.ProcessButtonClicked, AddressOf Me.DoSingleProcessJob
        ' Incremented after the row is added, so the next row lands one row height lower.
        Me.JobStepCount += 1
    End Sub

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Opens the chip database used for support checks and registers for language changes. The
    ''' mode-specific controls are not built until AppeareanceMode is set.
    ''' </summary>
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.

        Me.mDb = DBAccess.GetInstance(Database.DataBaseEnum.ChipDb)

        StringProvider.AddLanguageObserver(Me)
    End Sub

    Private Sub Init()
    End Sub


#End Region

#Region "Methods"

#Region "Appeareance"

    ''' <summary>
    ''' Sets both the panel and the remembered preference, so ProcessEnd will not reopen a panel the
    ''' caller has hidden.
    ''' </summary>
    Public Sub SetJobPanelVisible(ByVal value As Boolean)
        Me.JobPanelAllTimeVisible = value
        Me.JobPanel.Visible = value
    End Sub

    Public Sub SetNumberOfCopies(ByVal Copies As Integer)
        Me.btnChooseProcessSteps.Copies = Copies
    End Sub

    ''' <summary>
    ''' JobStepNumber is the row's position in JobPanel in the order ShowAppearance added it. A
    ''' control that is not a step row is skipped by the TryCast.
    ''' </summary>
    Public Sub SetJobState(ByVal JobStepNumber As Integer, ByVal State As Boolean)
        Dim TmpChooseProcessStepJob As ChooseProcessStepJob = TryCast(Me.JobPanel.Controls(JobStepNumber), ChooseProcessStepJob)
        If TmpChooseProcessStepJob IsNot Nothing Then
            TmpChooseProcessStepJob.C_UseInProcess.Checked = State
        End If
    End Sub

#End Region

    Private Sub ProcessControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub


#Region "Common Button event handlers/functions"

    ''' <summary>
    ''' TimeSpan.ToString gives hh:mm:ss with an optional fraction, e.g. 14:03:07.1234567, and the
    ''' first eight characters keep 14:03:07.
    ''' </summary>
    Public Function TimeString() As String
        Return Date.Now.TimeOfDay.ToString.Substring(0, 8)
    End Function

#End Region

    ''' <summary>
    ''' Called from outside when a programmer's options change. False keeps the users' current
    ''' checkbox choices and only updates which rows are supported.
    ''' </summary>
    Public Sub ProgrammerSpecificOptionsChanged(ByVal programmer As BXProgrammer)
        Me.ShowValidOperations(False)
        Me.RefreshSocketImage(programmer)
    End Sub

#Region "Common events"

    ''' <summary>
    ''' Order matters: the chip controls get the new programmer before ShowValidOperations checks
    ''' support against it.
    ''' </summary>
    Private Sub ProgrammerSelectionChanged(ByVal sender As Object, ByVal SelProgrammer As BXProgrammer) Handles ChooseProgrammerControl.ProgrammerSelectionChanged
        Me.SendProgrammerSelectionToChipControls()
        Me.ShowValidOperations(False)
        Me.RefreshSocketImage(SelProgrammer)
    End Sub

    ''' <summary>
    ''' Gives the selected programmer to each chip control and to the settings control. The settings
    ''' control is updated from either branch, so it gets the programmer whichever chip control
    ''' exists.
    ''' </summary>
    Private Sub SendProgrammerSelectionToChipControls()
        If Me.ChooseProgrammerControl IsNot Nothing Then
            If Me.ChooseSourceChipControl IsNot Nothing Then
                Me.ChooseSourceChipControl.Programmer = Me.ChooseProgrammerControl.SelectedBxProgrammer
                If Me.ChooseSettingsControl IsNot Nothing Then Me.ChooseSettingsControl.Programmer = Me.ChooseProgrammerControl.SelectedBxProgrammer
            End If
            If Me.ChooseDestinationChipControl IsNot Nothing Then
                Me.ChooseDestinationChipControl.Programmer = Me.ChooseProgrammerControl.SelectedBxProgrammer
                If Me.ChooseSettingsControl IsNot Nothing Then Me.ChooseSettingsControl.Programmer = Me.ChooseProgrammerControl.SelectedBxProgrammer
            End If
        End If
    End Sub


    ''' <summary>
    ''' A new destination chip changes which steps are possible, so support is rechecked with
    ''' ChipSelectionChanged set. That also resets the program and protect rows to the chip's
    ''' database defaults.
    ''' </summary>
    Private Sub ChooseDestinationChipControl_SelectionChanged(ByVal sender As Object) Handles ChooseDestinationChipControl.SelectionChanged
        Me.ShowValidOperations(True)
        Me.RefreshSocketImage(Me.ChooseDestinationChipControl.Programmer)

        If Me.ChooseSettingsControl IsNot Nothing Then Me.ChooseSettingsControl.ChipVariantID = Me.ChooseDestinationChipControl.ChipVariantID
        ' In production mode the device manager is also told the chip variant, for programmers
        ' that do not use a programmer-specific chip.
        If Me.AppeareanceMode = ProcessControlMode.ProductionMode Then
            BxUsbDeviceManager.Singleton.SetNotSpecificChipVariantIDForProductionMode(Me.ChooseDestinationChipControl.ChipVariantID)
        End If
    End Sub

    ''' <summary>
    ''' Same as the destination handler, for the source chip used in read and copy modes.
    ''' </summary>
    Private Sub ChooseSourceChipControl_SelectionChanged(ByVal sender As Object) Handles ChooseSourceChipControl.SelectionChanged
        Me.ShowValidOperations(True)
        Me.RefreshSocketImage(Me.ChooseSourceChipControl.Programmer)
        If Me.ChooseSettingsControl IsNot Nothing Then Me.ChooseSettingsControl.ChipVariantID = Me.ChooseSourceChipControl.ChipVariantID
        If Me.AppeareanceMode = ProcessControlMode.ProductionMode Then
            BxUsbDeviceManager.Singleton.SetNotSpecificChipVariantIDForProductionMode(Me.ChooseSourceChipControl.ChipVariantID)
        End If
    End Sub

    ''' <summary>
    ''' Builds a binary document from the chosen file or files so the settings control can see the
    ''' data. Unused bytes get the global fill value.
    ''' </summary>
    Private Sub ChooseLoadFileControl_SelectionChanged(ByVal sender As Object) Handles ChooseLoadFileControl.SelectionChanged

        If Me.ChooseSettingsControl IsNot Nothing Then

            Dim NewBinaryDocument As New BxBinaryDocument
            NewBinaryDocument.FillValue = GlobalProgrammerSettings.FillUnusedBytesWith

            Try
                If ChooseLoadFileControl.MultiFileMode = False Then                         'please be aware that ....WriteDocument .. operates internally with Seek (same as in multi loop)

                    ' A missing or empty path leaves the settings control's previous document in
                    ' place.
                    If Me.ChooseLoadFileControl.FilePath <> "" AndAlso File.Exists(Me.ChooseLoadFileControl.FilePath) Then
                        NewBinaryDocument.WriteDocument(Me.ChooseLoadFileControl.FilePath)
                        Me.ChooseSettingsControl.DataSourceBinaryDocument = NewBinaryDocument
                    End If

                Else
                    ' In multi-file mode each file is written at its own buffer offset. Entries
                    ' with an empty or missing path are skipped, and the document is still handed
                    ' over with whatever was written.
                    For Each CurrentChooseFileListObject As IChooseFileObject In Me.ChooseLoadFileControl.MultiFileObjectList

                        If Not String.IsNullOrEmpty(CurrentChooseFileListObject.FilePath) AndAlso File.Exists(CurrentChooseFileListObject.FilePath) Then
                            NewBinaryDocument.Seek(CurrentChooseFileListObject.BufferOffset, SeekOrigin.Begin)
                            NewBinaryDocument.WriteDocument(CurrentChooseFileListObject.FilePath)
                        End If

                    Next

                    Me.ChooseSettingsControl.DataSourceBinaryDocument = NewBinaryDocument
                End If

            Catch ex As BxIntelHexFormatException
                ' On a malformed Intel HEX file the user is told, and the settings control gets no
                ' data document at all rather than a partial one.
                BxMsgBox.ShowErrorDialog(CType(Me.TopLevelControl, Form), StringProvider.Strings.Files.Messages.BadFileFormat & " " & Me.ChooseLoadFileControl.FilePath)
                Me.ChooseSettingsControl.DataSourceBinaryDocument = Nothing
            End Try
        End If

        ' In production mode the file path is passed to the device manager even when the settings
        ' control is absent or the load failed.
        If Me.AppeareanceMode = ProcessControlMode.ProductionMode Then
            BxUsbDeviceManager.Singleton.SetNotSpecificFileNameForProductionMode(Me.ChooseLoadFileControl.FilePath)
        End If


    End Sub

#Region "ValidOperations"

    ''' <summary>
    ''' Marks each step row as supported or not for the chosen chip and programmer. A row is
    ''' supported when at least one of the relevant programmers can perform it. With
    ''' ChipSelectionChanged, the program and protect rows are also switched to the chip's default
    ''' states.
    ''' </summary>
    Private Sub ShowValidOperations(ByVal ChipSelectionChanged As Boolean)

        Dim SelectedProgrammers As New Collection(Of BXProgrammer)
        Dim DestinationChipVariantID As Integer

        ' Outside production mode only the selected programmer counts. In production mode it is
        ' every production-capable programmer that is flagged as used in production.
        If Me.AppeareanceMode <> ProcessControlMode.ProductionMode Then
            SelectedProgrammers.Add(Me.ChooseProgrammerControl.SelectedBxProgrammer)
        Else

            For i As Integer = 0 To BxUsbDeviceManager.Singleton.Count - 1
                Dim CurrentBxProgrammer As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(i)

                ' Bootloader, CY7C68013A, BXT48 and unrecognized devices are passed over. An
                ' unlisted model raises an exception so a new model cannot be ignored silently.
                Select Case CurrentBxProgrammer.DeviceModel

                    Case BxDeviceModel.NotRecognized

                    Case BxDeviceModel.AT89C5130Bootloader

                    Case BxDeviceModel.CY7C68013A

                    Case BxDeviceModel.BXT48

                    Case BxDeviceModel.BX32, BxDeviceModel.BX32P, BxDeviceModel.BX40, BxDeviceModel.BX48, BxDeviceModel.UsbChipProgrammer

                        If Not CurrentBxProgrammer.ProdControl Is Nothing Then

                            'Do not verify job abilities for not used proprammers

                            If CurrentBxProgrammer.ProdControl.UsedInProduction Then
                                SelectedProgrammers.Add(CurrentBxProgrammer)
                            End If
                        End If

                    Case Else
                        Throw New Exception("Unknown device model in ShowValidOperations function...")

                End Select
            Next

            ' With no usable programmer a Nothing entry is added. The inner loop then judges each
            ' row with the NotRecognized model instead of disabling every row for lack of a
            ' programmer.
            If SelectedProgrammers.Count = 0 Then
                SelectedProgrammers.Add(Nothing)
            End If

        End If


        ' Each row in JobPanel is tested against every programmer in the list; m_MatchFound
        ' records whether any one of them supports it.
        For Each CurrentProcessStepJob As ChooseProcessStepJob In JobPanel.Controls

            Dim m_MatchFound As Boolean = False

            For Each CurrentBxProgrammer As BXProgrammer In SelectedProgrammers

                Dim DeviceModel As BxDeviceModel
                Dim UsesCodeSnippets As Boolean

                ' The Nothing placeholder is checked as an unrecognized device without code
                ' snippets.
                If CurrentBxProgrammer Is Nothing Then
                    DeviceModel = BxDeviceModel.NotRecognized
                    UsesCodeSnippets = False

                Else
                    DeviceModel = CurrentBxProgrammer.DeviceModel
                    UsesCodeSnippets = CurrentBxProgrammer.UsesCodeSnippets

                End If

                Dim SourceChipVariantID As Integer


                If Me.ChooseDestinationChipControl IsNot Nothing Then

                    ' A production programmer with its own chip choice is checked against that
                    ' chip instead of the common chip selection.
                    If Me.AppeareanceMode = ProcessControlMode.ProductionMode AndAlso CurrentBxProgrammer IsNot Nothing AndAlso CurrentBxProgrammer.ProdControl.ProgrammerSpecificChipEnabled Then
                        DestinationChipVariantID = CurrentBxProgrammer.ProdControl.ProgrammerSpecificChipVariantID
                    Else
                        DestinationChipVariantID = Me.ChooseDestinationChipControl.ChipVariantID
                    End If

                Else
                    DestinationChipVariantID = BxConst.InvalidChipVariantID
                End If

                If Me.ChooseSourceChipControl IsNot Nothing Then

                    If Me.AppeareanceMode = ProcessControlMode.ProductionMode AndAlso CurrentBxProgrammer IsNot Nothing AndAlso CurrentBxProgrammer.ProdControl.ProgrammerSpecificChipEnabled Then
                        SourceChipVariantID = CurrentBxProgrammer.ProdControl.ProgrammerSpecificChipVariantID
                    Else
                        SourceChipVariantID = Me.ChooseSourceChipControl.ChipVariantID
                    End If

                Else
                    SourceChipVariantID = BxConst.InvalidChipVariantID
                End If

                Dim SupportedByChip As Boolean = True
                Dim SupportedBySettings As Boolean = True

                ' Destination-side rows are mapped to the programmer operation the database is
                ' asked about. The blank check and verify need ReadChip, and the signature and
                ' both wait steps need ReadSignatur. Rows matched by no case keep SupportedByChip
                ' = True.
                If DestinationChipVariantID <> BxConst.InvalidChipVariantID Then

                    Select Case CurrentProcessStepJob.JobType

                        ' Read and source verify are source-side jobs, so the destination check
                        ' leaves them unchanged; the source check below may still decide them.
                        Case BxProcessJob.ReadChipDataIntoBuffer, BxProcessJob.VerifySourceChipDataWithBuffer

                        Case BxProcessJob.CheckChipIsEmpty

                            SupportedByChip = Me.mDb.GetFunctionIsSupported(DestinationChipVariantID, BxProgrammerJob.ReadChip, DeviceModel, UsesCodeSnippets)

                        Case BxProcessJob.EraseChip

                            SupportedByChip = Me.mDb.GetFunctionIsSupported(DestinationChipVariantID, BxProgrammerJob.EraseChip, DeviceModel, UsesCodeSnippets)


                        Case BxProcessJob.ProgramChipDataWithBuffer

                            SupportedByChip = Me.mDb.GetFunctionIsSupported(DestinationChipVariantID, BxProgrammerJob.ProgramChip, DeviceModel, UsesCodeSnippets)


                        Case BxProcessJob.SetProtectionBits

                            SupportedByChip = Me.mDb.GetFunctionIsSupported(DestinationChipVariantID, BxProgrammerJob.ProtectChip, DeviceModel, UsesCodeSnippets)


                        Case BxProcessJob.RemoveProtectionBits

                            SupportedByChip = Me.mDb.GetFunctionIsSupported(DestinationChipVariantID, BxProgrammerJob.UnprotectChip, DeviceModel, UsesCodeSnippets)

                        Case BxProcessJob.VerifyDestinationChipSignature

                            SupportedByChip = Me.mDb.GetFunctionIsSupported(DestinationChipVariantID, BxProgrammerJob.ReadSignatur, DeviceModel, UsesCodeSnippets)

                        Case BxProcessJob.WaitForChipInserted

                            SupportedByChip = Me.mDb.GetFunctionIsSupported(DestinationChipVariantID, BxProgrammerJob.ReadSignatur, DeviceModel, UsesCodeSnippets)

                        Case BxProcessJob.WaitForChipRemoved

                            SupportedByChip = Me.mDb.GetFunctionIsSupported(DestinationChipVariantID, BxProgrammerJob.ReadSignatur, DeviceModel, UsesCodeSnippets)

                        Case BxProcessJob.VerifyDestinationChipDataWithBuffer

                            SupportedByChip = Me.mDb.GetFunctionIsSupported(DestinationChipVariantID, BxProgrammerJob.ReadChip, DeviceModel, UsesCodeSnippets)

                        Case BxProcessJob.VerifyChipOptions

                            SupportedByChip = Me.mDb.GetFunctionIsSupported(DestinationChipVariantID, BxProgrammerJob.ReadChipOptions, DeviceModel, UsesCodeSnippets)

                    End Select


                End If


                ' The source chip check runs after the destination check and can overwrite its
                ' result for the source signature and read rows.
                If SourceChipVariantID <> BxConst.InvalidChipVariantID Then

                    Select Case CurrentProcessStepJob.JobType

                        Case BxProcessJob.VerifySourceChipSignature

                            SupportedByChip = Me.mDb.GetFunctionIsSupported(SourceChipVariantID, BxProgrammerJob.ReadSignatur, DeviceModel, UsesCodeSnippets)

                        Case BxProcessJob.ReadChipDataIntoBuffer

                            SupportedByChip = Me.mDb.GetFunctionIsSupported(SourceChipVariantID, BxProgrammerJob.ReadChip, DeviceModel, UsesCodeSnippets)

                    End Select


                End If


                ' Loading a file and showing the hex editor need no chip support, so they are
                ' always marked supported whatever the checks above gave.
                Select Case CurrentProcessStepJob.JobType

                    Case BxProcessJob.LoadFileIntoBuffer
                        SupportedByChip = True
                        SupportedBySettings = True


                    Case BxProcessJob.ShowBufferInHexEditor
                        SupportedByChip = True
                        SupportedBySettings = True


                    Case Else

                End Select


                If SupportedByChip Then
                    m_MatchFound = True
                End If

            Next

            ' An unsupported row is also unchecked, so a run never queues a step the chip cannot
            ' do.
            If m_MatchFound = False Then
                CurrentProcessStepJob.Used = False
                CurrentProcessStepJob.Supported = False
            Else
                'set cliCklist into supported state
                CurrentProcessStepJob.Supported = True

                'don't show to many checks when destination chip has changed
                If ChipSelectionChanged AndAlso DestinationChipVariantID <> BxConst.InvalidChipVariantID Then
                    ' The defaults come from the Chip table of the chip that owns the variant. A
                    ' non-zero ProgramChipWithBufferByDefaultOn or SetProtectionBitsByDefaultOn
                    ' checks the matching rows; the protect flag also controls the chip options
                    ' row.
                    Dim ChipID As Integer = mDb.GetChipIDFromChipVariantID(DestinationChipVariantID)

                    Select Case CurrentProcessStepJob.JobType
                        Case BxProcessJob.ProgramChipDataWithBuffer, BxProcessJob.ProgramAfterVerify
                            CurrentProcessStepJob.Used = (mDb.GetDataInteger("SELECT ProgramChipWithBufferByDefaultOn FROM Chip WHERE ChipID = " & ChipID, False) <> 0)
                        Case BxProcessJob.SetProtectionBits, BxProcessJob.VerifyChipOptions
                            CurrentProcessStepJob.Used = (mDb.GetDataInteger("SELECT SetProtectionBitsByDefaultOn FROM Chip WHERE ChipID = " & ChipID, False) <> 0)
                    End Select
                End If

            End If

        Next
    End Sub
#End Region


#Region "Counter Controlls"

    ''' <summary>
    ''' Shows "Busy: n / Pass: m" on the start button only while a multi-copy run is active. For
    ''' example, mCopies = 3 during a run shows the counters; a single copy or the idle state shows
    ''' a blank text.
    ''' </summary>
    Private Sub ShowProductionCounter()

        Dim TmpText As String

        If mCopies > 1 And Me.ButtonModeStart <> ButtonModeEnum.Start Then
            TmpText = StringProvider.WithColon(StringProvider.Strings.Chip.Common.LabelBusy) & Me.mBusy & " / "

            TmpText &= StringProvider.WithColon(StringProvider.Strings.Chip.Common.LabelPass) & Me.mPass

        Else
            TmpText = " "

        End If

        Me.btnChooseProcessSteps.Text = TmpText

    End Sub


#End Region

    ''' <summary>
    ''' Delegates to the source chip control when there is one, otherwise to the destination chip
    ''' control. Without either it returns InvalidChipVariantID.
    ''' </summary>
    Public Function AutoIdentifyChip() As Integer

        If Me.ChooseSourceChipControl IsNot Nothing Then
            Return Me.ChooseSourceChipControl.AutoIdentifyChip

        ElseIf Me.ChooseDestinationChipControl IsNot Nothing Then
            Return Me.ChooseDestinationChipControl.AutoIdentifyChip

        End If

        Return BxConst.InvalidChipVariantID

    End Function

    ''' <summary>
    ''' Hands the file name to the load chooser if the mode has one, otherwise to the save chooser;
    ''' modes with neither ignore it.
    ''' </summary>
    Public Sub SelectFile(ByVal Filename As String)
        If Me.ChooseLoadFileControl IsNot Nothing Then
            Me.ChooseLoadFileControl.FilePath = Filename
        ElseIf Me.ChooseSaveFileControl IsNot Nothing Then
            Me.ChooseSaveFileControl.FilePath = Filename
        End If
    End Sub


    ''' <summary>
    ''' One handler for all three button states. In the Start state it validates and launches a run.
    ''' In the other states it stops: first by ending further copies, then by cancelling all queues
    ''' in production mode, and at once in other modes. Each early exit raises ProcessFinished so
    ''' the host leaves its busy state.
    ''' </summary>
    Public Sub StartProcessClick()


        'at least one connected programmer must be inserted into the use in production list.
        mProduceProgrammerSpecificSets = BxUsbDeviceManager.Singleton.CheckIfAnyProgrammerSpezificActiv()

        'update the rest of all copies at the start of a new production set
        BxProductionControlList.Singleton.SetProductionModeCopiesCounter(Me.btnChooseProcessSteps.Copies)


        ' Idle state: the checks below run in order, and each failing check ends the attempt
        ' before anything is queued.
        If Me.ButtonModeStart = ButtonModeEnum.Start Then


            Dim CntOfUsedProgrammers As Integer = 0


            ' Checks that every checked row has its chooser filled in; ValidateJobs shows its own
            ' messages.
            If ValidateJobs = False Then

                RaiseEvent ProcessFinished(Me, EventArgs.Empty)
                Exit Sub

            Else

                If Me.AppeareanceMode = ProcessControlMode.ProductionMode Then

                    ' Every programmer used in production must be ready before any job is sent, so
                    ' a single unready unit stops the whole start.
                    For programmerIndex = 0 To BxUsbDeviceManager.Singleton.Count - 1

                        Dim CurrentBxProgrammer As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(programmerIndex)

                        If CurrentBxProgrammer.ProdControl.UsedInProduction Then

                            If BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(CurrentBxProgrammer, True) = False Then
                                RaiseEvent ProcessFinished(Me, EventArgs.Empty)
                                Exit Sub
                            End If
                        End If

                    Next

                    ' Details are sent to every programmer, used or not. Only the used ones are
                    ' counted, and a used programmer that ended up without a valid chip variant
                    ' aborts the start.
                    For programmerIndex = 0 To BxUsbDeviceManager.Singleton.Count - 1

                        Dim CurrentBxProgrammer As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(programmerIndex)


                        If SendProcessDetailsToJobQueue(CurrentBxProgrammer) = False Then
                            RaiseEvent ProcessFinished(Me, EventArgs.Empty)
                            Exit Sub

                        Else
                            If CurrentBxProgrammer.ProdControl.UsedInProduction Then

                                If CurrentBxProgrammer.ChipVariantId = BxConst.InvalidChipVariantID Then
                                    RaiseEvent ProcessFinished(Me, EventArgs.Empty)
                                    Exit Sub

                                Else
                                    CntOfUsedProgrammers += 1

                                End If
                            End If
                        End If
                    Next

                    ' No programmer is flagged for production, so there is nothing to run; the
                    ' user is told to select one.
                    If CntOfUsedProgrammers = 0 Then
                        BxMsgBox.ShowDialog(StringProvider.Strings.Programmer.SelectProgrammerProduction, MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
                        RaiseEvent ProcessFinished(Me, EventArgs.Empty)
                        Exit Sub
                    End If


                Else

                    ' Outside production mode only the chosen programmer is checked, prepared and,
                    ' below, queued.
                    If BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(Me.ChooseProgrammerControl.SelectedBxProgrammer, True) = False Then
                        RaiseEvent ProcessFinished(Me, EventArgs.Empty)
                        Exit Sub
                    End If

                    If SendProcessDetailsToJobQueue(Me.ChooseProgrammerControl.SelectedBxProgrammer) = False Then
                        RaiseEvent ProcessFinished(Me, EventArgs.Empty)
                        Exit Sub

                    Else

                        If Me.ChooseProgrammerControl.SelectedBxProgrammer.ChipVariantId = BxConst.InvalidChipVariantID Then
                            RaiseEvent ProcessFinished(Me, EventArgs.Empty)
                            Exit Sub
                        End If
                    End If

                End If


                ' The serial number file must hold enough numbers for mCopies, the value last
                ' stored by the copy number handler. mCopies is refreshed from the button right
                ' after this check.
                If Me.ValidateSerialNumberFile(Me.mCopies) = False Then
                    RaiseEvent ProcessFinished(Me, EventArgs.Empty)
                    Exit Sub
                End If

                ' The job panel is shown during a run so the progress bars are visible; ProcessEnd
                ' restores the user's choice later.
                Me.mCopies = Me.btnChooseProcessSteps.Copies
                Me.JobPanel.Visible = True

                ' Production mode gets the two-stage stop (no further copies, then cancel all);
                ' other modes stop in one click.
                If Me.AppeareanceMode = ProcessControlMode.ProductionMode Then
                    Me.ButtonModeStart = ButtonModeEnum.NoFurtherCopies
                Else
                    Me.ButtonModeStart = ButtonModeEnum.CancelAllRunningJobs
                End If


                Me.IgnoreFirstThreeJobs = False
                Me.mStartBySingleJobButton = False
                ' Pass, fail and busy counters start from zero for every new run, including the
                ' device manager's pass counters.
                Me.ResetCounters()

                If Me.AppeareanceMode = ProcessControlMode.ProductionMode Then

                    For Each CurrentProcessStepJob As ChooseProcessStepJob In Me.JobPanel.Controls

                        ' Only the first WaitForChipInserted row is looked at; its checkbox
                        ' decides whether chips are detected automatically.
                        If CurrentProcessStepJob.JobType = BxProcessJob.WaitForChipInserted Then
                            Me.mWaitForChipAutomatic = CurrentProcessStepJob.Used
                            Exit For
                        End If
                    Next

                    'put my job request into the programmers queue
                    Me.StartNextFreeProgrammer()

                Else

                    ' If queuing fails, the control is unlocked and reset to Start before
                    ' ProcessFinished is raised, so the user can try again.
                    If PutJobsIntoProgrammerJobQueue(Me.ChooseProgrammerControl.SelectedBxProgrammer) = False Then
                        Me.InUseLock(False)
                        Me.ButtonModeStart = ButtonModeEnum.Start
                        RaiseEvent ProcessFinished(Me, EventArgs.Empty)
                        Exit Sub
                    End If

                    StartProgrammerJobQueue(Me.ChooseProgrammerControl.SelectedBxProgrammer)

                End If

            End If

        Else

            ' Stop in production mode. Read jobs are cancelled whatever the level. Other running
            ' jobs are cancelled only at the CancelAllRunningJobs level, otherwise they are left
            ' to finish and marked as still active.
            If Me.AppeareanceMode = ProcessControlMode.ProductionMode Then


                ' StopAll is read before the button mode changes below, so it reflects the level
                ' the user just clicked.
                Dim StopAll As Boolean = (Me.ButtonModeStart = ButtonModeEnum.CancelAllRunningJobs)
                Dim bTestForActiveJobs As Boolean = False

                For i As Integer = 0 To BxUsbDeviceManager.Singleton.Count - 1

                    Dim CurrentBxProgrammer As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(i)

                    If CurrentBxProgrammer.Connected = True Then

                        If CurrentBxProgrammer.ProdControl.UsedInProduction Then

                            ' Programmers with no current job need no action.
                            Select Case CurrentBxProgrammer.CurrentProgrammerJob

                                Case BxProgrammerJob.NoJob

                                Case BxProgrammerJob.ReadChip, BxProgrammerJob.ReadChipClone

                                    'Kann problemlos gestoppt werden
                                    CurrentBxProgrammer.JobQueue.CancelJobQueueByStopButton(True)

                                Case Else

                                    If StopAll Then
                                        CurrentBxProgrammer.JobQueue.CancelJobQueueByStopButton(True)
                                    End If

                                    bTestForActiveJobs = True

                            End Select

                        End If

                    End If
                Next


                ' mCopies = 0 keeps StartNextFreeProgrammer from starting new chips, because any
                ' pass count already meets a target of zero.
                Me.mCopies = 0
                ' When nothing is still running, or this was the hard stop, the run ends now.
                ' Otherwise the button moves to the hard-stop state, and the still-running
                ' programmers end the run through their callbacks.
                If bTestForActiveJobs = False Or Me.ButtonModeStart = ButtonModeEnum.CancelAllRunningJobs Then

                    Me.ProcessEnd()
                ElseIf Me.ButtonModeStart = ButtonModeEnum.NoFurtherCopies Then

                    Me.ButtonModeStart = ButtonModeEnum.CancelAllRunningJobs

                End If

            Else

                Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.CancelJobQueueByStopButton(True)

                Me.ProcessEnd()

            End If

        End If


    End Sub

    ''' <summary>
    ''' Starts queued work on each idle production programmer until enough copies are done or
    ''' running, then ends the run once all copies are done and no programmer is busy. The queue
    ''' callbacks call it again through NextCopy after each programmer finishes.
    ''' </summary>
    Private Sub StartNextFreeProgrammer()
        Dim JobInProgress As Boolean = False
        Dim AllCopiesDone As Boolean

        For i As Integer = 0 To BxUsbDeviceManager.Singleton.Count - 1
            Dim CurrentBxProgrammer As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(i)

            ' Records whether any programmer is still working, measured before anything is started
            ' in this pass.
            If CurrentBxProgrammer.CurrentProgrammerJob <> BxProgrammerJob.NoJob Then
                JobInProgress = True
            End If

            Dim CountIsEnough As Boolean

            ' With shared copies the counters decide. For example, mCopies = 4 with mPass = 2 and
            ' mBusy = 1 is not enough yet, so one more programmer may start. With
            ' programmer-specific sets the device manager decides instead, and a target of zero
            ' counts as done.
            If Me.mProduceProgrammerSpecificSets = False Then
                CountIsEnough = (Me.mPass + Me.mBusy >= Me.mCopies)
                AllCopiesDone = (Me.mPass >= Me.mCopies)
            Else
                AllCopiesDone = BxUsbDeviceManager.Singleton.GetAllCopiesDone
                If Me.mCopies = 0 Then AllCopiesDone = True
                CountIsEnough = AllCopiesDone
            End If


            ' A programmer is started only if it is connected, used in production, has no current
            ' job and an empty queue, and, with specific sets, has not yet reached its own copy
            ' count.
            If (AllCopiesDone = False) AndAlso (CountIsEnough = False) AndAlso _
               (CurrentBxProgrammer.Connected) AndAlso _
               (CurrentBxProgrammer.ProdControl.UsedInProduction) AndAlso _
               (CurrentBxProgrammer.CurrentProgrammerJob = BxProgrammerJob.NoJob) AndAlso _
                (CurrentBxProgrammer.JobQueue.Count = 0) AndAlso _
               ((Me.mProduceProgrammerSpecificSets = False) Or _
                (CurrentBxProgrammer.ProdControl.Pass < CurrentBxProgrammer.ProdControl.Copies)) Then

                Try
                    ' Without prepared work data, a programmer with its own set is taken out of
                    ' production, and any other programmer is prepared now. If preparation fails,
                    ' that programmer is skipped for this pass.
                    If CurrentBxProgrammer.ChipWorkData Is Nothing Then
                        If Me.mProduceProgrammerSpecificSets = True Then
                            CurrentBxProgrammer.ProdControl.UsedInProduction = False
                            Continue For
                        End If

                        If Me.SendProcessDetailsToJobQueue(CurrentBxProgrammer) = False Then
                            Continue For

                        End If

                    End If

                    ' A negative chip variant cannot be programmed, so the programmer is taken out
                    ' of production instead of being queued.
                    If CurrentBxProgrammer.ChipVariantId >= 0 Then
                        Me.PutJobsIntoProgrammerJobQueue(CurrentBxProgrammer)
                        Me.StartProgrammerJobQueue(CurrentBxProgrammer)
                    Else
                        CurrentBxProgrammer.ProdControl.UsedInProduction = False

                    End If

                Catch ex As BxErrors.ProgrammerDoesntSupportChipVariant
                    ' A chip variant the programmer cannot handle is reported, cleared, and the
                    ' programmer is removed from production, so later passes do not retry it.
                    BxMsgBox.ShowDialog(ex.Message)
                    CurrentBxProgrammer.SetChipVariant(BxConst.InvalidChipVariantID, String.Empty)
                    CurrentBxProgrammer.ProdControl.UsedInProduction = False
                End Try
            End If
        Next

        ' With no programmers at all the loop does not run, AllCopiesDone stays False and the run
        ' is not ended here.
        If AllCopiesDone And JobInProgress = False Then
            Me.ProcessEnd()
            RaiseEvent ProcessFinished(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Runs the one step whose row button was clicked. It also queues the connection test and any
    ''' earlier steps that step depends on, and the clicked step goes last.
    ''' </summary>
    Private Sub DoSingleProcessJob(ByVal sender As Object)

        ' Single steps always use the programmer chooser's selection; without a selected
        ' programmer the click is refused.
        If Me.ChooseProgrammerControl.SelectedBxProgrammer Is Nothing Then
            BxMsgBox.ShowDialog(StringProvider.Strings.Programmer.PleaseChooseAConnectedProgrammer)
            Exit Sub
        End If

        Me.IgnoreFirstThreeJobs = False
        Me.mStartBySingleJobButton = True

        ' A single step consumes at most one serial number, so only one is required from the
        ' serial file.
        If Me.ValidateSerialNumberFile(1) = False Then
            Exit Sub
        End If


        Dim ClickedProcessStepJob As ChooseProcessStepJob
        ClickedProcessStepJob = TryCast(sender, ChooseProcessStepJob)

        ' Only the clicked job's chooser inputs are validated, whether or not its row is checked.
        If Me.ValidateJobs(ClickedProcessStepJob.JobType) = False Then
            RaiseEvent ProcessFinished(Me, EventArgs.Empty)
            Exit Sub
        End If

        If Me.SendProcessDetailsToJobQueue(Me.ChooseProgrammerControl.SelectedBxProgrammer) = False Then
            Exit Sub
        End If

        If Me.ChooseProgrammerControl.SelectedBxProgrammer.ChipVariantId = BxConst.InvalidChipVariantID Then
            Exit Sub
        End If

        ' Without ISP access, a BX48 with pin contact testing gets a pin test first. It tests the
        ' source chip for read-side steps and the destination chip otherwise.
        If Not Me.ChooseProgrammerControl.SelectedBxProgrammer.ChipWorkData.ChipWorkDataSettings.IspAccess Then

            If Me.ChooseProgrammerControl.SelectedBxProgrammer.DeviceModel = BxDeviceModel.BX48 AndAlso GlobalProgrammerSettings.TestPinContacts Then

                Select Case Me.AppeareanceMode

                    Case ProcessControlMode.ChipRead
                        Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.PinConnectionTestSourceChip, Nothing)

                    Case ProcessControlMode.ChipCopy

                        Select Case ClickedProcessStepJob.JobType

                            Case BxProcessJob.VerifySourceChipSignature, BxProcessJob.ReadChipDataIntoBuffer, BxProcessJob.VerifySourceChipDataWithBuffer
                                Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.PinConnectionTestSourceChip, Nothing)

                            Case Else
                                Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.PinConnectionTestDestinationChip, Nothing)

                        End Select

                    Case Else
                        Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.PinConnectionTestDestinationChip, Nothing)

                End Select



            End If

        Else

            ' With ISP access, the supply voltage test is queued for any device model, on the
            ' source side for read-side steps and on the destination side otherwise.
            Select Case Me.AppeareanceMode

                Case ProcessControlMode.ChipRead
                    Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.IspSupplyVoltageTestSourceChip, Nothing)

                Case ProcessControlMode.ChipCopy

                    Select Case ClickedProcessStepJob.JobType

                        Case BxProcessJob.VerifySourceChipSignature, BxProcessJob.ReadChipDataIntoBuffer, BxProcessJob.VerifySourceChipDataWithBuffer
                            Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.IspSupplyVoltageTestSourceChip, Nothing)

                        Case Else
                            Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.IspSupplyVoltageTestDestinationChip, Nothing)

                    End Select

                Case Else
                    ' default case:  ==> ProcessControlMode.ChipProgramming, ProcessControlMode.Production
                    Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.IspSupplyVoltageTestDestinationChip, Nothing)

            End Select

        End If


        ' Prerequisites depend on the mode. Each relies on the row order from ShowAppearance to
        ' find the progress bar of the row it borrows.
        Select Case Me.AppeareanceMode

            Case ProcessControlMode.ChipProgramming

                Select Case ClickedProcessStepJob.JobType

                    Case BxProcessJob.ProgramChipDataWithBuffer, BxProcessJob.VerifyDestinationChipDataWithBuffer

                        ' Programming or verifying needs the file in the buffer, so the load-file
                        ' step (row 0) is validated and queued first.
                        If Me.ValidateJobs(BxProcessJob.LoadFileIntoBuffer) = False Then
                            RaiseEvent ProcessFinished(Me, EventArgs.Empty)
                            Exit Sub
                        End If

                        Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.LoadFileIntoBuffer, TryCast(Me.JobPanel.Controls(0), ChooseProcessStepJob).PB_Progress)

                End Select
                Select Case ClickedProcessStepJob.JobType

                    Case BxProcessJob.ProgramChipDataWithBuffer
                        ' Row 4 is the blank check in chip programming mode. It is queued before
                        ' programming only if that row is both supported and checked.
                        If TryCast(Me.JobPanel.Controls(4), ChooseProcessStepJob).Supported AndAlso TryCast(Me.JobPanel.Controls(4), ChooseProcessStepJob).Used Then

                            Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.CheckChipIsEmpty, TryCast(Me.JobPanel.Controls(4), ChooseProcessStepJob).PB_Progress)
                        End If
                End Select

            Case ProcessControlMode.ChipCopy

                Select Case ClickedProcessStepJob.JobType

                    Case BxProcessJob.VerifySourceChipDataWithBuffer

                        ' Verifying the source against the buffer needs the buffer filled from the
                        ' source first; row 1 is the read step.
                        Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.ReadChipDataIntoBuffer, TryCast(Me.JobPanel.Controls(1), ChooseProcessStepJob).PB_Progress)

                    Case BxProcessJob.ProgramChipDataWithBuffer, BxProcessJob.VerifyDestinationChipDataWithBuffer

                        ' Programming or verifying the destination in copy mode reads the source,
                        ' asks the user to swap in the destination chip, and for programming also
                        ' runs the blank check on row 6 if it is enabled.
                        Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.ReadChipDataIntoBuffer, TryCast(Me.JobPanel.Controls(1), ChooseProcessStepJob).PB_Progress)

                        Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.AskForDestinationChipAtChipCopy, Nothing)
                        If ClickedProcessStepJob.JobType = BxProcessJob.ProgramChipDataWithBuffer Then
                            If TryCast(Me.JobPanel.Controls(6), ChooseProcessStepJob).Supported AndAlso TryCast(Me.JobPanel.Controls(6), ChooseProcessStepJob).Used Then

                                Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.CheckChipIsEmpty, TryCast(Me.JobPanel.Controls(6), ChooseProcessStepJob).PB_Progress)

                            End If
                        End If
                End Select

            Case ProcessControlMode.ChipRead
                Select Case ClickedProcessStepJob.JobType

                    Case BxProcessJob.VerifySourceChipDataWithBuffer, BxProcessJob.SaveBufferToFile, BxProcessJob.ShowBufferInHexEditor

                        ' Verify, save and hex editor all work on read data, so the read step on
                        ' row 1 is validated and queued first.
                        If Me.ValidateJobs(BxProcessJob.ReadChipDataIntoBuffer) = False Then
                            RaiseEvent ProcessFinished(Me, EventArgs.Empty)
                            Exit Sub
                        End If

                        Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.ReadChipDataIntoBuffer, TryCast(Me.JobPanel.Controls(1), ChooseProcessStepJob).PB_Progress)

                End Select

        End Select

        ' Setting the button to cancel mode before the queue starts lets the user stop the single
        ' step.
        Me.ButtonModeStart = ButtonModeEnum.CancelAllRunningJobs
        Me.ChooseProgrammerControl.SelectedBxProgrammer.JobQueue.AddToJobQueue(ClickedProcessStepJob.JobType, ClickedProcessStepJob.PB_Progress)

        ' Buffer-based program and verify steps give the host a chance to supply or check the data
        ' and cancel the run.
        If ClickedProcessStepJob.JobType = BxProcessJob.ProgramChipDataWithBuffer Or ClickedProcessStepJob.JobType = BxProcessJob.VerifyDestinationChipDataWithBuffer Then
            Dim RequestChipWorkDataEventArgs As New RequestChipWorkDataEventArgs()

            RaiseEvent RequestChipWorkData(Me, RequestChipWorkDataEventArgs)

            If RequestChipWorkDataEventArgs.Cancel Then
                RaiseEvent ProcessFinished(Me, EventArgs.Empty)
                Exit Sub
            End If
        End If

        Me.StartProgrammerJobQueue(Me.ChooseProgrammerControl.SelectedBxProgrammer)

    End Sub

    ''' <summary>
    ''' Copies the chosen chip variants and data documents into a programmer and its job queue. It
    ''' returns False when no valid chip variant results or the save directory cannot be created.
    ''' ReadDataBinaryDocument receives chip reads and ProgramDataBinaryDocument is the data written
    ''' to a chip.
    ''' </summary>
    Private Function SendProcessDetailsToJobQueue(ByVal BxProgrammer As BXProgrammer) As Boolean

        Dim SrcFileDocument As BxBinaryDocument = Nothing
        Dim DstFileDocument As BxBinaryDocument = Nothing

        'copy supresserrordialog setting state
        BxProgrammer.JobQueue.SuppressErrorDialog = Me.SuppressErrorDialog

        'reset chip variant id's to default (invalidchipvariantid)
        BxProgrammer.JobQueue.SetSourceChipVariant(BxConst.InvalidChipVariantID, "")
        ' Both variants are reset first, so a value left over from an earlier run cannot survive
        ' when the current mode sets only one of them.
        BxProgrammer.JobQueue.SetDestinationChipVariant(BxConst.InvalidChipVariantID, "")

        ' With per-programmer chip selection in production mode, source, destination and
        ' programmer all take the programmer's own chip.
        If Me.AppeareanceMode = ProcessControlMode.ProductionMode AndAlso BxUsbDeviceManager.Singleton.ProductionControlSpecifyChipEnabled Then

            BxProgrammer.JobQueue.SetSourceChipVariant(BxProgrammer.ProdControl.ProgrammerSpecificChipVariantID, BxProgrammer.ProdControl.ProgrammerSpecificChipName)
            BxProgrammer.JobQueue.SetDestinationChipVariant(BxProgrammer.ProdControl.ProgrammerSpecificChipVariantID, BxProgrammer.ProdControl.ProgrammerSpecificChipName)
            BxProgrammer.SetChipVariant(BxProgrammer.ProdControl.ProgrammerSpecificChipVariantID, BxProgrammer.ProdControl.ProgrammerSpecificChipName)

        Else

            ' SetChipVariant is followed by a check of the programmer's resulting variant; a
            ' selection the programmer ends up without counts as failure.
            If Me.ChooseSourceChipControl IsNot Nothing Then
                BxProgrammer.JobQueue.SetSourceChipVariant(Me.ChooseSourceChipControl.ChipVariantID, Me.ChooseSourceChipControl.ChipVariantName)
                BxProgrammer.SetChipVariant(Me.ChooseSourceChipControl.ChipVariantID, Me.ChooseSourceChipControl.ChipVariantName)

                If BxProgrammer.ChipVariantId = BxConst.InvalidChipVariantID Then
                    Return False
                End If

            End If

            If Me.ChooseDestinationChipControl IsNot Nothing Then
                BxProgrammer.JobQueue.SetDestinationChipVariant(Me.ChooseDestinationChipControl.ChipVariantID, Me.ChooseDestinationChipControl.ChipVariantName)
                BxProgrammer.SetChipVariant(Me.ChooseDestinationChipControl.ChipVariantID, Me.ChooseDestinationChipControl.ChipVariantName)

                If BxProgrammer.ChipVariantId = BxConst.InvalidChipVariantID Then
                    Return False
                End If

            End If
        End If


        ' With per-programmer files in production mode, reads go to a temporary file and the data
        ' to program is loaded from the programmer's own file when one is set.
        If Me.AppeareanceMode = ProcessControlMode.ProductionMode AndAlso BxUsbDeviceManager.Singleton.ProductionControlSpecifyFileEnabled Then

            SrcFileDocument = New BxBinaryDocument(BxTemporaryFileProvider.GetNewTemporaryFile())
            DstFileDocument = New BxBinaryDocument

            If BxProgrammer.ProdControl.ProgrammerSpecificFileName <> "" Then

                Dim strFilename As String = BxProgrammer.ProdControl.ProgrammerSpecificFileName

                DstFileDocument.WriteDocument(strFilename)

            End If

        Else

            ' In chip copy mode one temporary document serves as both read target and program
            ' source, so what is read from the source chip is what gets written to the
            ' destination.
            If Me.AppeareanceMode = ProcessControlMode.ChipCopy Then
                Dim FilePath As String = BxTemporaryFileProvider.GetNewTemporaryFile()
                SrcFileDocument = New BxBinaryDocument(FilePath)

                BxProgrammer.ChipWorkData.ReadDataBinaryDocument = SrcFileDocument
                BxProgrammer.ChipWorkData.ProgramDataBinaryDocument = SrcFileDocument

                Return True
            End If


            ' The program data comes from the chosen file. In single-file mode a missing file
            ' leaves it Nothing; in multi-file mode each file is placed at its buffer offset over
            ' the fill value.
            If Me.ChooseLoadFileControl IsNot Nothing Then

                If Me.ChooseLoadFileControl.MultiFileMode = False Then                         'please be aware that ....WriteDocument .. operates internally with Seek (same as in multi loop)
                    If Me.ChooseLoadFileControl.FilePath <> "" AndAlso File.Exists(Me.ChooseLoadFileControl.FilePath) Then
                        DstFileDocument = New BxBinaryDocument
                        DstFileDocument.WriteDocument(Me.ChooseLoadFileControl.FilePath)
                    End If
                Else

                    DstFileDocument = New BxBinaryDocument
                    DstFileDocument.FillValue = GlobalProgrammerSettings.FillUnusedBytesWith

                    For Each CurrentChooseFileListObject As ChooseFileMultiFileItem In Me.ChooseLoadFileControl.MultiFileObjectList

                        DstFileDocument.Seek(CurrentChooseFileListObject.BufferOffset, SeekOrigin.Begin)
                        DstFileDocument.WriteDocument(CurrentChooseFileListObject.FilePath)

                    Next

                End If

                ' Modes with a load chooser but no save chooser get a temporary read target only
                ' when the load file exists.
                If Me.ChooseSaveFileControl Is Nothing Then
                    If File.Exists(Me.ChooseLoadFileControl.FilePath) Then
                        SrcFileDocument = New BxBinaryDocument(BxTemporaryFileProvider.GetNewTemporaryFile())
                    End If

                End If

            End If


            ' Modes with a save chooser read into the save file itself when the save row is
            ' checked and a path is set; otherwise a temporary file takes the read data.
            If Me.ChooseSaveFileControl IsNot Nothing Then


                Dim SaveFileExists As Boolean = False

                '   parse if destination file for saving buffer will be used

                For Each CurrentProcessJob As ChooseProcessStepJob In Me.JobPanel.Controls
                    If CurrentProcessJob.JobType = BxProcessJob.SaveBufferToFile AndAlso CurrentProcessJob.Used Then
                        SaveFileExists = True
                        Exit For
                    End If
                Next

                ' Reading directly into the save file makes the saved file the read result; both
                ' documents point to it below.
                If SaveFileExists And Not String.IsNullOrEmpty(Me.ChooseSaveFileControl.FilePath) Then       ' filepath can be empty at empty chip production with buffer input

                    Dim FileName As String = Me.ChooseSaveFileControl.FilePath

                    If BxProgrammer.ChipWorkData.SelectedChipVariantData.ChipVariantID > BxConst.InvalidChipVariantID Then
                        ' "!" in the save path is replaced with the chip name list for the
                        ' selected variant.
                        FileName = FileName.Replace("!", mDb.GetChipNameListFromChipVariantID(BxProgrammer.ChipWorkData.SelectedChipVariantData.ChipVariantID, True))
                    End If

                    If FileName.Contains("#") Then

                        ' "#" is replaced by the first counter value whose file does not yet
                        ' exist. For example, with read_1.bin and read_2.bin present, read_#.bin
                        ' becomes read_3.bin.
                        For i As Integer = 1 To Integer.MaxValue

                            Dim FI As New FileInfo(FileName.Replace("#", i.ToString))

                            If Not FI.Exists Then
                                FileName = FileName.Replace("#", i.ToString)
                                Exit For
                            End If

                        Next

                    End If


                    ' The directory is checked and created if needed. On failure the programmer
                    ' gets no documents and the caller aborts.
                    If BxProgrammerUtilities.CheckAndCreateDirectory(FileName, True, False) = False Then
                        Return False
                    Else

                        ' Create preliminary read file.

                        Dim FS As FileStream = New FileStream(FileName, FileMode.Create)
                        FS.SetLength(0)
                        FS.Close()

                        ' The file was created empty just before (FileMode.Create plus
                        ' SetLength(0)), so the read data starts from zero bytes.
                        SrcFileDocument = New BxBinaryDocument(FileName)
                        DstFileDocument = SrcFileDocument

                    End If

                Else

                    ' No save is wanted, so reads go to a temporary file that also serves as
                    ' program source, and the method returns early.
                    SrcFileDocument = New BxBinaryDocument(BxTemporaryFileProvider.GetNewTemporaryFile())

                    BxProgrammer.ChipWorkData.ReadDataBinaryDocument = SrcFileDocument
                    BxProgrammer.ChipWorkData.ProgramDataBinaryDocument = SrcFileDocument

                    Return True

                End If


            End If


        End If


        ' The assignment is skipped when the programmer has no work data object.
        If BxProgrammer.ChipWorkData IsNot Nothing Then
            BxProgrammer.ChipWorkData.ReadDataBinaryDocument = SrcFileDocument
            BxProgrammer.ChipWorkData.ProgramDataBinaryDocument = DstFileDocument
        End If

        Return True
    End Function

#End Region

#End Region


#Region "check variables for validity based on chip supported functions"


#Region "ValidateJobs"

    ''' <summary>
    ''' Collects which inputs the selected jobs need, then validates each in a fixed order:
    ''' programmer, source chip, save file, destination chip, load file. It returns False on the
    ''' first invalid input and throws InvalidProcessStep when a needed chooser does not exist in
    ''' the mode. ForSpecificJobOnly limits the check to one job type for single-step runs.
    ''' </summary>
    Private Function ValidateJobs(Optional ByVal ForSpecificJobOnly As BxProcessJob = BxProcessJob.None) As Boolean

        Dim TestSourceChip As Boolean = False
        Dim TestDestinationChip As Boolean = False
        Dim TestProgrammerSelection As Boolean = False
        Dim TestLoadFile As Boolean = False
        Dim TestSaveFile As Boolean = False

        For Each CurrentJobStep As ChooseProcessStepJob In Me.JobPanel.Controls


            ' With None, every checked row is examined. With a specific job, only rows of that
            ' type are examined, whether checked or not.
            If ((CurrentJobStep.Used = True) And (ForSpecificJobOnly = BxProcessJob.None)) Or (CurrentJobStep.JobType = ForSpecificJobOnly) Then

                Select Case CurrentJobStep.JobType

                    Case BxProcessJob.None

                    Case BxProcessJob.AskForDestinationChipAtChipCopy
                        TestProgrammerSelection = True
                        TestDestinationChip = True

                    Case BxProcessJob.CheckChipIsEmpty
                        TestProgrammerSelection = True
                        TestDestinationChip = True

                    Case BxProcessJob.EraseChip
                        TestProgrammerSelection = True
                        TestDestinationChip = True

                    Case BxProcessJob.LoadFileIntoBuffer
                        TestLoadFile = True

                    Case BxProcessJob.ProgramChipDataWithBuffer
                        TestProgrammerSelection = True
                        TestDestinationChip = True
                        ' A single program or verify click in chip programming mode queues a file
                        ' load as well, so the load file is checked too.
                        If Me.AppeareanceMode = ProcessControlMode.ChipProgramming AndAlso ForSpecificJobOnly <> BxProcessJob.None Then TestLoadFile = True

                    Case BxProcessJob.ReadChipDataIntoBuffer
                        TestProgrammerSelection = True
                        TestSourceChip = True


                    Case BxProcessJob.RemoveProtectionBits
                        TestProgrammerSelection = True
                        TestDestinationChip = True

                    Case BxProcessJob.SaveBufferToFile
                        TestSaveFile = True

                    Case BxProcessJob.SetProtectionBits
                        TestProgrammerSelection = True
                        TestDestinationChip = True

                    Case BxProcessJob.VerifyDestinationChipDataWithBuffer
                        TestProgrammerSelection = True
                        TestDestinationChip = True
                        If Me.AppeareanceMode = ProcessControlMode.ChipProgramming AndAlso ForSpecificJobOnly <> BxProcessJob.None Then TestLoadFile = True

                    Case BxProcessJob.VerifyDestinationChipSignature
                        TestProgrammerSelection = True
                        TestDestinationChip = True

                    Case BxProcessJob.VerifySourceChipDataWithBuffer
                        TestProgrammerSelection = True
                        TestSourceChip = True

                    Case BxProcessJob.VerifySourceChipSignature
                        TestProgrammerSelection = True
                        TestSourceChip = True

                    Case BxProcessJob.WaitForChipInserted
                        TestProgrammerSelection = True
                        TestDestinationChip = True

                    Case BxProcessJob.WaitForChipRemoved
                        TestProgrammerSelection = True
                        TestDestinationChip = True

                    Case BxProcessJob.WaitForProductionControlStartButton
                        TestProgrammerSelection = True

                    Case BxProcessJob.PinConnectionTestSourceChip
                        TestProgrammerSelection = True
                        TestSourceChip = True

                    Case BxProcessJob.PinConnectionTestDestinationChip
                        TestProgrammerSelection = True
                        TestDestinationChip = True

                    Case BxProcessJob.IspSupplyVoltageTestSourceChip
                        TestProgrammerSelection = True
                        TestSourceChip = True

                    Case BxProcessJob.IspSupplyVoltageTestDestinationChip
                        TestProgrammerSelection = True
                        TestDestinationChip = True

                    Case BxProcessJob.VerifyChipOptions
                        TestProgrammerSelection = True
                        TestDestinationChip = True

                    Case BxProcessJob.ReadChipOptions

                    Case Else
                End Select

            End If

        Next

        ' Hex editor mode has no source chooser; pointing it at the destination chooser lets
        ' source-side jobs validate against the same chip.
        If Me.AppeareanceMode = ProcessControlMode.HexEditor Then
            Me.ChooseSourceChipControl = Me.ChooseDestinationChipControl
        End If

        ' Production mode has no programmer chooser; programmer readiness is checked per
        ' programmer in StartProcessClick.
        If Me.AppeareanceMode <> ProcessControlMode.ProductionMode Then

            If TestProgrammerSelection Then
                If Me.ChooseProgrammerControl Is Nothing Then Throw New BxErrors.InvalidProcessStep
                If Me.ChooseProgrammerControl.ValidateSelection = False Then Return False
            End If

        End If


        If TestSourceChip Then
            If Me.ChooseSourceChipControl Is Nothing Then Throw New BxErrors.InvalidProcessStep
            If Me.ChooseSourceChipControl.ValidateSelection = False Then Return False
        End If

        If TestSaveFile Then
            If Me.ChooseSaveFileControl Is Nothing Then Throw New BxErrors.InvalidProcessStep
            If Me.ChooseSaveFileControl.ValidateSelection = False Then Return False


            ' The save target must be writeable before the run starts, so a locked file or missing
            ' permission is reported up front rather than after reading the chip.
            If BxFileInfo.IsWriteable(Me.ChooseSaveFileControl.FilePath, False) = False Then

                BxMsgBox.ShowDialog(String.Format(StringProvider.Strings.Files.Messages.FileLockedOrMissingWritePermissions, Me.ChooseSaveFileControl.FilePath), MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
                Return False

            End If


            If System.IO.File.Exists(Me.ChooseSaveFileControl.FilePath) Then

                Dim RetResult As DialogResult

                Dim StrQuestion As String = String.Format(StringProvider.Strings.Files.Messages.FileXAlreadyExistsDelete, Me.ChooseSaveFileControl.FilePath)

                ' The overwrite question is shown until the user answers Yes with "do not ask
                ' again" ticked; after that Yes is assumed. A No answer is never remembered.
                If Me.myLastOverrideAnswer = DialogResult.None Then
                    RetResult = BxMsgBox.ShowDialog(StrQuestion, MessageBoxButtons.YesNo, Nothing, MessageBoxDefaultButton.Button1, StringProvider.Strings.Common.DoNotAskAgain, Nothing, Nothing)
                    If BxMsgBox.CheckBoxResult Then
                        If RetResult = DialogResult.Yes Then
                            Me.myLastOverrideAnswer = RetResult
                        End If
                    End If
                Else
                    RetResult = myLastOverrideAnswer
                End If

                If RetResult <> DialogResult.Yes Then
                    Return False
                End If
            End If

        End If

        ' With per-programmer chips in production mode, each programmer validates its own chip
        ' choice instead of the common destination chooser.
        If (Me.AppeareanceMode = ProcessControlMode.ProductionMode) And (BxUsbDeviceManager.Singleton.ProductionControlSpecifyChipEnabled = True) Then

            For programmerIndex As Integer = 0 To BxUsbDeviceManager.Singleton.Count - 1

                Dim CurrentBxProgrammer As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(programmerIndex)

                If CurrentBxProgrammer.ProdControl.ValidateChipSelection = False Then
                    Return False
                End If
            Next

        Else

            If TestDestinationChip Then
                If Me.ChooseDestinationChipControl Is Nothing Then Throw New BxErrors.InvalidProcessStep
                If Me.ChooseDestinationChipControl.ValidateSelection = False Then Return False
            End If
        End If

        ' Likewise for files: each programmer validates its own file when per-programmer files are
        ' enabled.
        If Me.AppeareanceMode = ProcessControlMode.ProductionMode And BxUsbDeviceManager.Singleton.ProductionControlSpecifyFileEnabled Then

            For programmerIndex As Integer = 0 To BxUsbDeviceManager.Singleton.Count - 1

                Dim CurrentBxProgrammer As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(programmerIndex)

                If CurrentBxProgrammer.ProdControl.ValidateFileSelection = False Then
                    Return False
                End If
            Next

        Else
            If TestLoadFile Then
                If Me.ChooseLoadFileControl Is Nothing Then Throw New BxErrors.InvalidProcessStep
                If Me.ChooseLoadFileControl.ValidateSelection = False Then Return False

            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Fills the programmer's job queue from the checked and supported rows, in panel order, after
    ''' any connection test the device needs. It returns False and cancels the queue if a job cannot
    ''' be added or the host cancels the data request.
    ''' </summary>
    Private Function PutJobsIntoProgrammerJobQueue(ByVal BxProgrammer As BXProgrammer) As Boolean

        Dim FileOutputProofFlag As Boolean

        ' Only BX48 programmers get a connection test placed before the steps here. Production
        ' mode gets none at this point; its test follows WaitForChipInserted further down.
        If BxProgrammer.DeviceModel = BxDeviceModel.BX48 Then

            'Check for special mode preconditions which needs no chip variant informations like
            'the ispreadapter pinconnection to the target system, not needed by ispreadapter
            'because its already tested for this.
            If BxProgrammer.ChipWorkData.ChipWorkDataSettings.IspAccess = False Then

                If GlobalProgrammerSettings.TestPinContacts = True Then

                    Select Case Me.AppeareanceMode

                        Case ProcessControlMode.ChipCopy

                            BxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.PinConnectionTestSourceChip, Nothing)

                        Case ProcessControlMode.ChipRead

                            BxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.PinConnectionTestSourceChip, Nothing)

                        Case ProcessControlMode.ProductionMode

                        Case Else

                            BxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.PinConnectionTestDestinationChip, Nothing)

                    End Select


                End If

            Else

                'Check for special mode preconditions which needs no chip variant informations like
                'the isp voltage behind supressors must be in a job before destinationchipsignature reading will take place
                Select Case Me.AppeareanceMode

                    Case ProcessControlMode.ChipCopy

                        BxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.IspSupplyVoltageTestSourceChip, Nothing)

                    Case ProcessControlMode.ChipRead

                        BxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.IspSupplyVoltageTestSourceChip, Nothing)

                    Case ProcessControlMode.ProductionMode

                    Case Else

                        BxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.IspSupplyVoltageTestDestinationChip, Nothing)

                End Select
            End If

        End If


        ' Starts at 1 and counts rows processed, plus one for the inserted chip-swap prompt. Rows
        ' with a count up to 3 are skipped when IgnoreFirstThreeJobs is set.
        Dim JobPanelCount As Integer = 1

        For Each CurrentJobStep As ChooseProcessStepJob In Me.JobPanel.Controls

            ' On the first copy in chip copy mode, a prompt to insert the destination chip is
            ' placed just before the destination signature step.
            If Me.AppeareanceMode = ProcessControlMode.ChipCopy And Not Me.IgnoreFirstThreeJobs Then

                If CurrentJobStep.JobType = BxProcessJob.VerifyDestinationChipSignature Then
                    BxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.AskForDestinationChipAtChipCopy, Nothing)
                    JobPanelCount += 1

                End If

            End If


            ' With IgnoreFirstThreeJobs the prompt block above is skipped, so rows 0, 1 and 2 get
            ' counts 1, 2 and 3 and are left out. Row 3 (count 4) onward is queued, reusing the
            ' buffer from the first read.
            If (Me.IgnoreFirstThreeJobs = False) Or JobPanelCount > 3 Then

                CurrentJobStep.PercentDone = 0

                ' An unchecked WaitForChipInserted row still queues a wait for the production
                ' start button, so the programmer does not begin on its own.
                If CurrentJobStep.JobType = BxProcessJob.WaitForChipInserted And (CurrentJobStep.Used = False) Then

                    ' hier wird nichts eingetragen, für professionial chip inserting, so dass der start solange wartet bis man
                    ' manuell auf start drückt.

                    BxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.WaitForProductionControlStartButton, Nothing)

                ElseIf (CurrentJobStep.Supported And CurrentJobStep.Used) Then

                    ' general chip processing

                    Dim CurrentProgressBar As BxPercentProgressBar

                    ' In production mode several programmers share one row list, so no progress
                    ' bar is attached to a single programmer's jobs.
                    If Me.AppeareanceMode = ProcessControlMode.ProductionMode Then
                        CurrentProgressBar = Nothing
                    Else
                        CurrentProgressBar = CurrentJobStep.GetProgressBar()
                    End If


                    Dim NotSupportedByProgrammer As Boolean = False

                    ' A programmer with its own chip is asked per job whether the database
                    ' supports it. An unsupported job is silently skipped and counts as success.
                    If Me.AppeareanceMode = ProcessControlMode.ProductionMode AndAlso BxProgrammer.ProdControl.ProgrammerSpecificChipEnabled = True Then

                        NotSupportedByProgrammer = Not mDb.GetFunctionIsSupported(BxProgrammer.ProdControl.ProgrammerSpecificChipVariantID, BxProgrammerUtilities.GetProgrammerJobForProcessJob(CurrentJobStep.JobType), BxProgrammer.DeviceModel, BxProgrammer.UsesCodeSnippets)
                    End If

                    Dim AddToJobQueueStatus As Boolean

                    If NotSupportedByProgrammer = False Then
                        Try
                            AddToJobQueueStatus = BxProgrammer.JobQueue.AddToJobQueue(CurrentJobStep.JobType, CurrentProgressBar)
                        Catch ex As Exception
                            BxMsgBox.ShowDialog(ex.Message)
                            AddToJobQueueStatus = False
                        End Try
                    Else
                        AddToJobQueueStatus = True
                    End If


                    ' A failed add cancels everything already queued for this programmer, so no
                    ' partial sequence runs.
                    If AddToJobQueueStatus = False Then
                        BxProgrammer.JobQueue.CancelJobQueueByStopButton(True)
                        Return False
                    Else
                        ' Hex editor runs that program or verify from the buffer need the host to
                        ' confirm the data before the queue starts.
                        If Me.AppeareanceMode = ProcessControlMode.HexEditor Then

                            If CurrentJobStep.JobType = BxProcessJob.ProgramChipDataWithBuffer Or _
                               CurrentJobStep.JobType = BxProcessJob.VerifyDestinationChipDataWithBuffer Then
                                FileOutputProofFlag = True
                            End If
                        End If
                    End If
                End If

                ' On a BX48, the connection test is queued right after WaitForChipInserted, so it
                ' runs once a chip is seated. It is a pin test without ISP access and a supply
                ' voltage test when ISP access checks power first.
                If BxProgrammer.DeviceModel = BxDeviceModel.BX48 Then
                    If CurrentJobStep.JobType = BxProcessJob.WaitForChipInserted Then
                        If BxProgrammer.ChipWorkData.ChipWorkDataSettings.IspAccess = False Then

                            ' Extra PinConnectionTest wait until the chip has been inserted and is stable connected
                            If GlobalProgrammerSettings.TestPinContacts = True Then
                                BxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.PinConnectionTestDestinationChip, Nothing)
                            End If

                        Else
                            If BxProgrammer.ChipWorkData.ChipWorkDataSettings.IspCheckPowerBeforeAccess = True Then

                                ' Extra IspSupplyVoltageTest wait until the chip/target has been inserted and is stable connected
                                BxProgrammer.JobQueue.AddToJobQueue(BxProcessJob.IspSupplyVoltageTestDestinationChip, Nothing)

                            End If

                        End If
                    End If
                End If

            End If

            JobPanelCount += 1
        Next

        ' Raised once after all jobs are queued. A Cancel from the host empties the queue and
        ' aborts the start.
        If FileOutputProofFlag Then
            Dim RequestChipWorkDataEventArgs As New RequestChipWorkDataEventArgs

            RaiseEvent RequestChipWorkData(Me, RequestChipWorkDataEventArgs)

            If RequestChipWorkDataEventArgs.Cancel Then
                BxProgrammer.JobQueue.CancelJobQueueByStopButton(True)
                Return False
            End If
        End If

        Return True

    End Function

#End Region


#End Region

#Region "startjobqueue and attach as observer and refferer to progressbars"

    ''' <summary>
    ''' Serial numbers only need checking when they are loaded from a file. The file must have
    ''' Required numbers left after the current position; other modes always pass.
    ''' </summary>
    Private Function ValidateSerialNumberFile(ByVal Required As Integer) As Boolean
        If Me.ChooseSerialControl IsNot Nothing Then
            If Me.ChooseSerialControl.SerNumSet.SerialNumberMode = SerialNumberSettings.SerialNumberModeEnum.LoadSerialNumbersFromFile Then
                Return SerialNumberSettings.VerifySerialNumberFileValid(Me.ChooseSerialControl.SerNumSet.FileName, Me.ChooseSerialControl.SerNumSet.ActualPosition, Required)
            End If

        End If
        Return True
    End Function

    ''' <summary>
    ''' Starts the programmer's queue with the chip options and serial settings of the current mode
    ''' and counts it as busy. Nothing starts, and the counter is unchanged, when the programmer is
    ''' not ready.
    ''' </summary>
    Private Sub StartProgrammerJobQueue(ByVal BxProgrammer As BXProgrammer)
        Dim CurrentChipOptionSettings As BxChipOptionSettings
        Dim CurrentSerialNumberSettings As SerialNumberSettings
        Dim EnableTestBySingleJobButton As Boolean

        If BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(BxProgrammer, True) = True Then

            ' Per-programmer options in production mode replace the settings control's options.
            If Me.AppeareanceMode = ProcessControlMode.ProductionMode And BxUsbDeviceManager.Singleton.ProductionControlSpecifyOptionsEnabled = True Then
                CurrentChipOptionSettings = BxProgrammer.ProdControl.ProgrammerSpecificChipOptions
            Else
                If Me.ChooseSettingsControl IsNot Nothing Then CurrentChipOptionSettings = Me.ChooseSettingsControl.ChipOptionsSet Else CurrentChipOptionSettings = Nothing
            End If

            If Me.ChooseSerialControl IsNot Nothing Then CurrentSerialNumberSettings = Me.ChooseSerialControl.SerNumSet Else CurrentSerialNumberSettings = Nothing

            ' The choosers are locked before the queue starts, so the inputs cannot change under a
            ' running job.
            Me.InUseLock(True)
            ' Only a run in production mode counts its passes.
            Dim ProductionMode As Boolean = (Me.AppeareanceMode = ProcessControlMode.ProductionMode)

            ' The test-by-single-step flag is given to the queue only for single-step runs in hex
            ' editor mode.
            If Me.mStartBySingleJobButton And Me.AppeareanceMode = ProcessControlMode.HexEditor Then
                EnableTestBySingleJobButton = True
            End If

            ' This control is passed as the queue's observer, so the callbacks below fire for this
            ' run. The last argument is True only while no copy has passed yet.
            BxProgrammer.JobQueue.StartJobQueue(Me, JobLogView, CurrentChipOptionSettings, CurrentSerialNumberSettings, EnableTestBySingleJobButton, ProductionMode, (Me.mPass = 0))

            Me.mBusy += 1
            Me.ShowProductionCounter()

        End If
    End Sub


    ''' <summary>
    ''' Passes each finished step on to the host.
    ''' </summary>
    Public Sub QueueJobFinished(ByVal sender As ProgrammerJobQueue) Implements IJobQueueEventObserver.QueueJobFinished
        RaiseEvent ProcessStepFinished(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' A run from the start button counts as one pass and frees one busy slot. Single-step runs
    ''' leave the counters unchanged. NextCopy then decides whether to continue.
    ''' </summary>
    Private Sub AllQueueJobsFinished(ByVal JobQueue As ProgrammerJobQueue) Implements IJobQueueEventObserver.AllQueueJobsFinished
        ' In production mode try to start the next free programmer


        If mStartBySingleJobButton = False Then
            mBusy -= 1
            mPass += 1
            Me.ShowProductionCounter()

        End If

        Me.NextCopy(JobQueue)

    End Sub

    ''' <summary>
    ''' A faulted queue frees its busy slot and counts a failure. With abortFurtherCopies, or a
    ''' single-copy run, the whole process ends. For example, mCopies = 1 ends at once, while
    ''' mCopies = 3 goes on through NextCopy.
    ''' </summary>
    Private Sub JobQueueCanceledByFault(ByVal JobQueue As ProgrammerJobQueue, ByVal abortFurtherCopies As Boolean) Implements IJobQueueEventObserver.JobQueueCanceledByFault
        mBusy -= 1
        mFail += 1

        If abortFurtherCopies = True Then
            mCopies = 0
        End If

        If mCopies > 1 Then

            Me.NextCopy(JobQueue)

        Else

            Me.ProcessEnd()

            Me.HideAllProgressBars(True)
            RaiseEvent ProcessFinished(Me, EventArgs.Empty)

        End If

    End Sub

    ''' <summary>
    ''' Like the fault callback, but no failure is counted. A stop with abortFurtherCopies ends the
    ''' run after this queue.
    ''' </summary>
    Private Sub JobQueueCanceledByStop(ByVal JobQueue As ProgrammerJobQueue, ByVal abortFurtherCopies As Boolean) Implements IJobQueueEventObserver.JobQueueCanceledByStop
        mBusy -= 1

        If abortFurtherCopies = True Then
            mCopies = 0
        End If

        If mCopies > 1 Then

            Me.NextCopy(JobQueue)

        Else

            Me.ProcessEnd()

            Me.HideAllProgressBars(True)

            RaiseEvent ProcessFinished(Me, EventArgs.Empty)

        End If


    End Sub

    ''' <summary>
    ''' Continues after a queue finishes. Production mode hands over to StartNextFreeProgrammer.
    ''' Other modes ask the user to change the chip while copies remain. For example, mCopies = 3
    ''' after the first pass (mPass = 1) prompts, and after the third pass the run ends.
    ''' </summary>
    Private Sub NextCopy(ByVal JobQueue As ProgrammerJobQueue)

        Select Case Me.AppeareanceMode

            ' After a chip read, the settings control's memory options are updated from the data
            ' just read.
            Case ProcessControlMode.ChipRead
                Me.ChooseSettingsControl.UpdateMemoryOptionsByReadData(JobQueue.BxProgrammer.ChipWorkData.ReadDataBinaryDocument)

            Case ProcessControlMode.ProductionMode
                Me.StartNextFreeProgrammer()
                Exit Sub

        End Select


        ' A single-step run never repeats; it ends here whatever the copy count.
        If mStartBySingleJobButton = False And (Me.mCopies > Me.mPass) Then

            'Was willst du machen? Chip programmieren, Chip entfernen und nächsten Chip einlegen? 
            If BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Common.ChipRemoveAndInsertNext, MessageBoxButtons.OKCancel, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing) = DialogResult.Cancel Then

                JobQueue.CancelJobQueueByStopButton(True)

                Me.ProcessEnd()

                Me.HideAllProgressBars(True)

            Else

                ' Later copies in chip copy mode skip re-reading the source, see
                ' IgnoreFirstThreeJobs.
                If Me.AppeareanceMode = ProcessControlMode.ChipCopy Then Me.IgnoreFirstThreeJobs = True

                Me.PutJobsIntoProgrammerJobQueue(JobQueue.BxProgrammer)
                Me.StartProgrammerJobQueue(JobQueue.BxProgrammer)

            End If

        Else

            Me.ProcessEnd()

            Me.HideAllProgressBars(True)

            RaiseEvent ProcessFinished(Me, EventArgs.Empty)


        End If

    End Sub

    ''' <summary>
    ''' Returns to idle: restores the user's job panel visibility, unlocks the choosers and shows
    ''' the start button.
    ''' </summary>
    Private Sub ProcessEnd()
        Me.JobPanel.Visible = Me.JobPanelAllTimeVisible
        Me.InUseLock(False)
        Me.ButtonModeStart = ButtonModeEnum.Start

    End Sub

    ''' <summary>
    ''' A stopped asynchronous job only clears the progress display; run state is left to the cancel
    ''' callbacks.
    ''' </summary>
    Private Sub AsyncProgrammerJobStopped(ByVal sender As ProgrammerJobQueue) Implements IJobQueueEventObserver.AsyncProgrammerJobStopped
        Me.HideAllProgressBars(True)
        Exit Sub

    End Sub

    Private Sub ShowBufferInHexEditor(ByVal sender As ProgrammerJobQueue) Implements IJobQueueEventObserver.ShowBufferInHexEditor
        RaiseEvent ShowHexEditor(sender, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The optional 100 ms pause runs on the calling thread and gives the last progress updates
    ''' time to arrive before the bars are hidden.
    ''' </summary>
    Private Sub HideAllProgressBars(ByVal Wait100ms As Boolean)
        If Wait100ms Then
            Threading.Thread.Sleep(100)
        End If

        For Each CurrentStepJob As ChooseProcessStepJob In Me.JobPanel.Controls
            CurrentStepJob.ProgressBarVisible = False
        Next
        Me.JobPanel.Refresh()
        Me.ShowProductionCounter()

    End Sub

    ''' <summary>
    ''' Also resets the device manager's per-programmer pass counters, which programmer-specific
    ''' sets use to decide completion.
    ''' </summary>
    Private Sub ResetCounters()
        Me.mPass = 0
        Me.mFail = 0
        Me.mBusy = 0
        Me.ShowProductionCounter()
        BxUsbDeviceManager.Singleton.ResetPassCounter()
    End Sub


#End Region


    ''' <summary>
    ''' Chooses the programmer and chip variant whose socket picture should be shown and raises
    ''' SocketChanged. Nothing falls back to the first production programmer, or to the chooser's
    ''' selection outside production mode.
    ''' </summary>
    Public Sub RefreshSocketImage(ByVal programmer As BXProgrammer)
        Dim ChipVariantID As Integer = BxConst.InvalidChipVariantID

        If programmer Is Nothing Then
            If Me.AppeareanceMode = ProcessControlMode.ProductionMode Then
                If BxUsbDeviceManager.Singleton.Count > 0 Then
                    programmer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(0)
                End If
            Else
                programmer = Me.ChooseProgrammerControl.SelectedBxProgrammer
            End If
        End If

        ' A production programmer with its own chip shows that chip. Otherwise the destination
        ' chip wins over the source chip, and with neither the ID stays InvalidChipVariantID.
        If programmer IsNot Nothing AndAlso Me.AppeareanceMode = ProcessControlMode.ProductionMode AndAlso programmer.ProdControl IsNot Nothing AndAlso programmer.ProdControl.ProgrammerSpecificChipEnabled Then
            ChipVariantID = programmer.ProdControl.ProgrammerSpecificChipVariantID
        ElseIf Me.ChooseDestinationChipControl IsNot Nothing Then
            ChipVariantID = Me.ChooseDestinationChipControl.ChipVariantID
        ElseIf Me.ChooseSourceChipControl IsNot Nothing Then
            ChipVariantID = Me.ChooseSourceChipControl.ChipVariantID
        End If

        RaiseEvent SocketChanged(Me, New SocketChangedEventArgs(programmer, ChipVariantID))
    End Sub

    ''' <summary>
    ''' Returns 0 rather than InvalidChipVariantID when the mode has no chip chooser.
    ''' </summary>
    Private Function GetAnyChipVariantAvailable() As Integer
        If Me.ChooseDestinationChipControl IsNot Nothing Then Return Me.ChooseDestinationChipControl.ChipVariantID
        If Me.ChooseSourceChipControl IsNot Nothing Then Return Me.ChooseSourceChipControl.ChipVariantID
        Return 0
    End Function


    ''' <summary>
    ''' Called by the language provider and by the AppeareanceMode setter.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
    End Sub

    ''' <summary>
    ''' Device change callback. In production mode it binds the chip and settings controls to the
    ''' first programmer used in production. It forces separate per-programmer options when
    ''' code-snippet and other programmers are connected together, then refreshes the socket image.
    ''' </summary>
    Public Sub Notify(ByVal sender As Object) Implements iObserver.Notify
        Dim FoundBX48WithCodeSnippets As Boolean = False
        Dim FoundAnotherBK As Boolean = False
        Dim FoundAnyBk As Boolean = False


        If Me.AppeareanceMode = ProcessControlMode.ProductionMode Then

            For programmerIndex As Integer = 0 To BxUsbDeviceManager.Singleton.Count - 1

                Dim CurrentBxProgrammer As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(programmerIndex)

                ' Only the first programmer used in production is bound; FoundAnyBk stops later
                ' ones from replacing it.
                If CurrentBxProgrammer.ProdControl IsNot Nothing And FoundAnyBk = False AndAlso CurrentBxProgrammer.ProdControl.UsedInProduction Then


                    Me.ChooseDestinationChipControl.Programmer = CurrentBxProgrammer
                    Me.ChooseSettingsControl.Programmer = CurrentBxProgrammer
                    FoundAnyBk = True

                End If

                ' Every connected programmer is sorted into code-snippet or not, whether used in
                ' production or not.
                If CurrentBxProgrammer.UsesCodeSnippets Then
                    FoundBX48WithCodeSnippets = True

                Else
                    FoundAnotherBK = True

                End If

            Next

        End If

        ' Mixed programmer types cannot share one option set, so separate options are switched on
        ' and locked. Otherwise only the lock is released and the option choice is left as it is.
        If FoundBX48WithCodeSnippets And FoundAnotherBK Then
            BxUsbDeviceManager.Singleton.ProductionControlSpecifyOptionsEnabled = True
            BxProductionControlList.Singleton.UseSeparateOptions = True
            BxProductionControlList.Singleton.UseSeparateOptionsLock = True
        Else
            BxProductionControlList.Singleton.UseSeparateOptionsLock = False
        End If

        Me.RefreshSocketImage(Nothing)
    End Sub

    ''' <summary>
    ''' Called after the production database changes. The round trip through InvalidChipVariantID
    ''' re-applies the same chip variant to the settings control, then support and the socket image
    ''' are refreshed.
    ''' </summary>
    Public Sub ProgProductionDataBaseChanged()
        If Me.ChooseSettingsControl IsNot Nothing Then
            Dim SavedChipVariantID As Integer = Me.ChooseSettingsControl.ChipVariantID

            Me.ChooseSettingsControl.ChipVariantID = BxConst.InvalidChipVariantID
            Me.ChooseSettingsControl.ChipVariantID = SavedChipVariantID

        End If

        Me.ShowValidOperations(True)

        Me.RefreshSocketImage(Nothing)
    End Sub


    ''' <summary>
    ''' Locks the operator's inputs: chip, file, settings, serial and step rows. The programmer
    ''' chooser is left out, unlike InUseLock.
    ''' </summary>
    Public Sub OperatorLock(ByVal Lock As Boolean)
        If Me.ChooseSourceChipControl IsNot Nothing Then
            Me.ChooseSourceChipControl.OperatorLock(Lock)
        End If

        If Me.ChooseDestinationChipControl IsNot Nothing Then
            Me.ChooseDestinationChipControl.OperatorLock(Lock)
        End If

        If Me.ChooseLoadFileControl IsNot Nothing Then
            Me.ChooseLoadFileControl.OperatorLock(Lock)
        End If

        If Me.ChooseSaveFileControl IsNot Nothing Then
            Me.ChooseSaveFileControl.OperatorLock(Lock)
        End If

        If Me.ChooseSettingsControl IsNot Nothing Then
            Me.ChooseSettingsControl.OperatorLock(Lock)
        End If

        If Me.ChooseSerialControl IsNot Nothing Then
            Me.ChooseSerialControl.OperatorLock(Lock)
        End If

        For Each CurrentJobStep As ChooseProcessStepJob In Me.JobPanel.Controls
            CurrentJobStep.OperatorLock(Lock)
        Next

    End Sub

    ''' <summary>
    ''' Locks every chooser and step row during a run and, in production mode, the device manager's
    ''' per-programmer controls too.
    ''' </summary>
    Public Sub InUseLock(ByVal Lock As Boolean)

        If Me.ChooseProgrammerControl IsNot Nothing Then
            Me.ChooseProgrammerControl.InUseLock(Lock)
        End If

        If Me.ChooseSourceChipControl IsNot Nothing Then
            Me.ChooseSourceChipControl.InUseLock(Lock)
        End If

        If Me.ChooseDestinationChipControl IsNot Nothing Then
            Me.ChooseDestinationChipControl.InUseLock(Lock)
        End If

        If Me.ChooseLoadFileControl IsNot Nothing Then
            Me.ChooseLoadFileControl.InUseLock(Lock)
        End If

        If Me.ChooseSaveFileControl IsNot Nothing Then
            Me.ChooseSaveFileControl.InUseLock(Lock)
        End If

        If Me.ChooseSettingsControl IsNot Nothing Then
            Me.ChooseSettingsControl.InUseLock(Lock)
        End If

        If Me.ChooseSerialControl IsNot Nothing Then
            Me.ChooseSerialControl.InUseLock(Lock)
        End If

        For Each CurrentJobStep As ChooseProcessStepJob In Me.JobPanel.Controls
            CurrentJobStep.InUseLock(Lock)
        Next

        If Me.AppeareanceMode = ProcessControlMode.ProductionMode Then
            BxUsbDeviceManager.Singleton.InUseLock(Lock)
        End If

    End Sub

#Region "Empty Observer Functions"

    Public Sub QueueJobStarted(ByVal sender As BxProcessJob) Implements IJobQueueEventObserver.QueueJobStarted

    End Sub

#End Region


    ''' <summary>
    ''' Passes through to the start button, which labels the copy count as sets instead of copies.
    ''' </summary>
    Public Property UseSetsInsteadOfLabel() As Boolean
        Get
            Return Me.btnChooseProcessSteps.UseCopySetsLabelInsteadOfCopy
        End Get
        Set(ByVal value As Boolean)
            Me.btnChooseProcessSteps.UseCopySetsLabelInsteadOfCopy = value
        End Set
    End Property

#Region "Event Handlers"

    ''' <summary>
    ''' The arrow toggles the step list and stores the result as the user's preference, which
    ''' ProcessEnd restores after runs.
    ''' </summary>
    Private Sub btnChooseProcessSteps_ArrowClicked(ByVal sender As Object, ByVal e As EventArgs) Handles btnChooseProcessSteps.ArrowClicked
        Me.JobPanel.Visible = Not Me.JobPanel.Visible

        Me.JobPanelAllTimeVisible = Me.JobPanel.Visible
    End Sub

    Private Sub btnChooseProcessSteps_StartProcess(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChooseProcessSteps.StartProcess
        Me.StartProcessClick()
    End Sub

    ''' <summary>
    ''' Keeps mCopies in step with the button. In production mode the production control list also
    ''' gets the new copy counter.
    ''' </summary>
    Private Sub btnChooseProcessSteps_CopyNumberChanged(ByVal sender As Object, ByVal e As EventArgs) Handles btnChooseProcessSteps.CopyNumberChanged
        Me.mCopies = Me.btnChooseProcessSteps.Copies
        If Me.mAppeareanceMode = ProcessControlMode.ProductionMode Then
            BxProductionControlList.Singleton.SetProductionModeCopiesCounter(Me.mCopies)
        End If

    End Sub

    Private Sub ButtonPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPanel.Resize
        ' Places Panel1 five pixels below ButtonPanel but never above y = 294. For example, a
        ' bottom at 320 gives y = 325, and a bottom at 200 gives 294. The height fills the rest of
        ' the control.
        Me.Panel1.Location = New Point(5, Math.Max(294, Me.ButtonPanel.Bottom + 5))
        Me.Panel1.Size = New Size(Me.Width - 10, Me.Height - Me.Panel1.Location.Y)
    End Sub

    Private Sub JobPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles JobPanel.Resize

        For Each Item As Control In Me.JobPanel.Controls
            ' Every row is set to the panel width minus 70 on resize.
            Item.Width = Me.JobPanel.Width - 70
        Next

    End Sub

    Private Sub JobPanel_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles JobPanel.VisibleChanged
        ' The start button shows its dropdown as open whenever the step list is visible.
        Me.btnChooseProcessSteps.FakeDropdownOpen = Me.JobPanel.Visible
    End Sub


#End Region


    ''' <summary>
    ''' Captures the current mode's inputs for saving. Load and save choosers share FileName; the
    ''' step checkboxes are stored by row position, so the row order must match when the settings
    ''' are restored.
    ''' </summary>
    Public Function GetModeSettings() As ProcessControlSettings
        Dim ProcessControlSettings As New ProcessControlSettings

        If Me.ChooseLoadFileControl IsNot Nothing Then

            ProcessControlSettings.FileName = Me.ChooseLoadFileControl.FilePath

            ProcessControlSettings.MultiFileMode = Me.ChooseLoadFileControl.MultiFileMode
            ProcessControlSettings.SingleFileObject = Me.ChooseLoadFileControl.SingleFileObject
            ProcessControlSettings.MultiFileObjectList = Me.ChooseLoadFileControl.MultiFileObjectList

        End If

        ' If a mode had both choosers, the save path would overwrite the load path in FileName.
        If Me.ChooseSaveFileControl IsNot Nothing Then
            ProcessControlSettings.FileName = Me.ChooseSaveFileControl.FilePath
        End If

        If Me.ChooseSourceChipControl IsNot Nothing Then
            ProcessControlSettings.SourceChipName = Me.ChooseSourceChipControl.ChipVariantName
            ProcessControlSettings.SourceChipVariantID = Me.ChooseSourceChipControl.ChipVariantID
        End If

        If Me.ChooseDestinationChipControl IsNot Nothing Then
            ProcessControlSettings.DestinationChipName = Me.ChooseDestinationChipControl.ChipVariantName
            ProcessControlSettings.DestinationChipVariantID = Me.ChooseDestinationChipControl.ChipVariantID
        End If

        If Me.ChooseSettingsControl IsNot Nothing Then
            ProcessControlSettings.ChipOptionSettings = Me.ChooseSettingsControl.ChipOptionsSet
        End If

        If Me.ChooseSerialControl IsNot Nothing Then
            ProcessControlSettings.SerialNumbers = Me.ChooseSerialControl.SerNumSet
        End If

        Dim TmpIndex As Integer = 0


        ' Row positions index ProcessJobActivated. The default array has twelve entries, one more
        ' than the eleven rows of production mode.
        For Each JobPanelControl As ChooseProcessStepJob In Me.JobPanel.Controls

            ProcessControlSettings.ProcessJobActivated(TmpIndex) = JobPanelControl.C_UseInProcess.Checked

            TmpIndex += 1
        Next

        ProcessControlSettings.JobPanelAllTimeVisible = Me.JobPanelAllTimeVisible
        ProcessControlSettings.Copies = Me.btnChooseProcessSteps.Copies

        Return ProcessControlSettings
    End Function


    ''' <summary>
    ''' Restores saved inputs into the choosers this mode has; values for absent choosers are
    ''' ignored. The checkbox states are applied by row position, in the order ShowAppearance built
    ''' them.
    ''' </summary>
    Public Sub SetModeSettings(ByVal Settings As ProcessControlSettings)

        If Me.ChooseLoadFileControl IsNot Nothing Then
            Me.ChooseLoadFileControl.FilePath = Settings.FileName

            'settings mulitfile/singlefile 
            If Settings.SingleFileObject IsNot Nothing Then
                Me.ChooseLoadFileControl.SingleFileObject = Settings.SingleFileObject
            End If

            ' settings multilist
            Me.ChooseLoadFileControl.MultiFileObjectList.Clear()
            ' The list is cleared even when the saved settings have none. ResoringFromproject is
            ' set only while saved items are added back and cleared right after; the file mode is
            ' applied once the list is filled.
            If Settings.MultiFileObjectList IsNot Nothing Then

                Me.ChooseLoadFileControl.ChooseFileMultiFileListCtrl1.ResoringFromproject = True

                For Each CurrentChooseFileObject As IChooseFileObject In Settings.MultiFileObjectList

                    Me.ChooseLoadFileControl.MultiFileObjectList.Add(CurrentChooseFileObject)

                Next

                Me.ChooseLoadFileControl.ChooseFileMultiFileListCtrl1.ResoringFromproject = False

            End If

            ' settings choosefilemode
            Me.ChooseLoadFileControl.MultiFileMode = Settings.MultiFileMode

        End If

        If Me.ChooseSaveFileControl IsNot Nothing Then
            Me.ChooseSaveFileControl.FilePath = Settings.FileName
        End If

        If Me.ChooseSourceChipControl IsNot Nothing Then
            Me.ChooseSourceChipControl.SetChipVariant(Settings.SourceChipVariantID, Settings.SourceChipName, False)
        End If

        If Me.ChooseDestinationChipControl IsNot Nothing Then
            Me.ChooseDestinationChipControl.SetChipVariant(Settings.DestinationChipVariantID, Settings.DestinationChipName, False)
        End If

        If Me.ChooseSettingsControl IsNot Nothing AndAlso Settings.ChipOptionSettings IsNot Nothing Then Me.ChooseSettingsControl.ChipOptionsSet = Settings.ChipOptionSettings

        If Me.ChooseSerialControl IsNot Nothing And Settings.SerialNumbers IsNot Nothing Then Me.ChooseSerialControl.SerNumSet = Settings.SerialNumbers

        Dim TmpIndex As Integer = 0


        ' Each row takes the saved value at its own position, so the saved array needs at least as
        ' many entries as there are rows.
        For Each JobPanelControl As ChooseProcessStepJob In Me.JobPanel.Controls

            JobPanelControl.C_UseInProcess.Checked = Settings.ProcessJobActivated(TmpIndex)

            TmpIndex += 1
        Next

        Me.JobPanelAllTimeVisible = Settings.JobPanelAllTimeVisible
        Me.JobPanel.Visible = Me.JobPanelAllTimeVisible

        ' Setting the copy count on the button may raise CopyNumberChanged, which updates mCopies.
        Me.btnChooseProcessSteps.Copies = Settings.Copies

    End Sub


#Region "Settings Class"


    ''' <summary>
    ''' Plain data holder for a saved mode setup. The defaults give no file, no valid chip, all
    ''' steps checked, the step list visible and one copy.
    ''' </summary>
    Public Class ProcessControlSettings

        Public MultiFileMode As Boolean = False

        Public SingleFileObject As IChooseFileObject
        Public MultiFileObjectList As Global.System.Collections.Generic.IList(Of IChooseFileObject)

        Public FileName As String = ""
        Public SourceChipName As String = ""
        Public SourceChipVariantID As Integer = BxConst.InvalidChipVariantID
        Public DestinationChipName As String = ""
        Public DestinationChipVariantID As Integer = BxConst.InvalidChipVariantID
        Public ChipOptionSettings As BxChipOptionSettings
        Public SerialNumbers As New SerialNumberSettings

        ''' <summary>
        ''' One entry per step row position, all checked by default. Twelve entries cover the
        ''' longest row list built here, which has eleven rows.
        ''' </summary>
        Public ProcessJobActivated() As Boolean = {True, True, True, True, True, True, True, True, True, True, True, True}
        Public JobPanelAllTimeVisible As Boolean = True
        Public Copies As Integer = 1

    End Class

#End Region

End Class
End Namespace
