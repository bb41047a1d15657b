' Runs an ordered list of chip jobs on one programmer, one after another, and reports progress and
' the outcome to an observer and an optional job log. Each job is queued by AddToJobQueue together
' with its progress bar, in two parallel queues that must stay the same length and order.
' StartJobQueue applies the chip option settings, inserts an ISP supply test and
' program-after-verify steps, runs checks and user prompts, and then calls DoNextJob. DoProcessJob
' either finishes file steps itself and moves on at once, or starts a programmer job whose
' WorkDone event reaches ProgrammerWorkDone, which judges the result and calls DoNextJob again.
' The run ends in AllJobsFinishedSuccessfully or in CancelJobQueue, and both delete the temporary
' verify file. Source and destination variants must be set before jobs are queued, and
' StartJobQueue must be called after the last AddToJobQueue.
Imports Bridalio.Shared
Imports Bridalio.Shared.BXIO
Imports Bridalio.Shared.Number
Imports Bridalio.Shared.ObjectCapsuling
Imports Bridalio.Shared.ResultClasses
Imports Bridalio.Shared.Formating
Imports Bridalio.Windows.Forms
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports Bridalio.Localizer


Imports Bridalio.Localizer.Keys.Device.ProgrammerFirmwareDownload

Namespace Hardware
    ''' <summary>
    ''' Drives one programmer through a queue of process jobs. The queue advances through events
    ''' rather than a loop, so only one job runs at a time and the next job starts from the
    ''' completion handler of the previous one.
    ''' </summary>
    Public Class ProgrammerJobQueue

        ''' <summary>
        ''' Declared WithEvents so that ProgrammerWorkDone, BxProgressStep and
        ''' ProgrammerMemoryChanged receive this programmer's WorkDone, ProgressStep and
        ''' JobMemoryChanged events.
        ''' </summary>
        Private WithEvents mBxProgrammer As BXProgrammer

        ''' <summary>
        ''' Both queues start empty, and both chip variants start at BxConst.InvalidChipVariantID
        ''' until a Set…ChipVariant call gives them a value.
        ''' </summary>
        Public Sub New(BxProgrammer As BXProgrammer)
            Me.mBxProgrammer = BxProgrammer
        End Sub

        Public ReadOnly Property BxProgrammer As BXProgrammer
            Get
                Return Me.mBxProgrammer
            End Get
        End Property

        ''' <summary>
        ''' Counts only the jobs still waiting. DoNextJob dequeues a job before running it, so the
        ''' running job is not included, and the count is 0 during the last job.
        ''' </summary>
        Public ReadOnly Property Count As Integer
            Get
                Return Me.ProcessJobQueue.Count
            End Get
        End Property

        ''' <summary>
        ''' Jobs in run order. StartJobQueue may replace this queue with a rebuilt one, and
        ''' cancelling clears it.
        ''' </summary>
        Private ProcessJobQueue As New Queue(Of BxProcessJob)
        ''' <summary>
        ''' Holds one entry per job in ProcessJobQueue, in the same order, and is always dequeued
        ''' together with it. Jobs that StartJobQueue inserts get Nothing here, which SetProgressBar
        ''' treats as "no bar".
        ''' </summary>
        Private ProcessJobQueueProgBar As New Queue(Of BxPercentProgressBar)

        ''' <summary>
        ''' May be Nothing. Every logging call in this class checks for that before using it.
        ''' </summary>
        Private mJobLogView As JobLogView

        ''' <summary>
        ''' The chip option settings passed to StartJobQueue, kept so that ProgrammerWorkDone can
        ''' write option flags read from a chip back into them. It is Nothing when no settings were
        ''' passed.
        ''' </summary>
        Private ChipOptionSettingsForReadingOptionFlags As BxChipOptionSettings

        ''' <summary>
        ''' When True, successful signature, empty-check, verify and protection results are each
        ''' confirmed with a message box.
        ''' </summary>
        Private mShowMessageAtSuccessfullyJobs As Boolean

        ''' <summary>
        ''' Set as the first step of StartJobQueue, so every fault cancel within a run can notify
        ''' it. CancelJobQueueByFault and AllJobsFinishedSuccessfully do not check it for Nothing.
        ''' </summary>
        Private mJobQueueEventObserver As Global.Bridalio.Hardware.IJobQueueEventObserver

        ''' <summary>
        ''' Stays invalid until SetSourceChipVariant is called. Jobs that read or verify the source
        ''' chip refuse to run while it is invalid.
        ''' </summary>
        Private mSourceChipVariantID As Integer = BxConst.InvalidChipVariantID
        Private mSourceChipVariantName As String
        Public ReadOnly Property SourceChipVariantID As Integer
            Get
                Return Me.mSourceChipVariantID
            End Get
        End Property
        Public ReadOnly Property SourceChipVariantName As String
            Get
                Return Me.mSourceChipVariantName
            End Get
        End Property

        ''' <summary>
        ''' Stores the ID and name without checking them. They are checked later by
        ''' ValidateSelections, by the checks in StartJobQueue, and again when DoProcessJob selects
        ''' the variant on the programmer.
        ''' </summary>
        Public Sub SetSourceChipVariant(chipVariantID As Integer, chipVariantName As String)
            mSourceChipVariantID = chipVariantID
            mSourceChipVariantName = chipVariantName
        End Sub

        Private mDestinationChipVariantID As Integer = BxConst.InvalidChipVariantID
        Private mDestinationChipVariantName As String
        Public ReadOnly Property DestinationChipVariantID As Integer
            Get
                Return Me.mDestinationChipVariantID
            End Get
        End Property
        Public ReadOnly Property DestinationChipVariantName As String
            Get
                Return Me.mDestinationChipVariantName
            End Get
        End Property

        ''' <summary>
        ''' Like SetSourceChipVariant, but for the chip that is written, erased, protected or
        ''' verified as the destination.
        ''' </summary>
        Public Sub SetDestinationChipVariant(chipVariantID As Integer, chipVariantName As String)
            mDestinationChipVariantID = chipVariantID
            mDestinationChipVariantName = chipVariantName
        End Sub

        ''' <summary>
        ''' Validates the job first, then enqueues it and its progress bar together so the two
        ''' queues stay paired. The progress bar may be Nothing.
        ''' </summary>
        Public Function AddToJobQueue(processJob As BxProcessJob, progressBar As BxPercentProgressBar) As Boolean

            ' ValidateSelections either returns True or throws, so a missing selection reaches the
            ' caller as a BxErrors exception.
            If Not ValidateSelections(processJob) Then Return False

            ProcessJobQueue.Enqueue(processJob)
            ProcessJobQueueProgBar.Enqueue(progressBar)

            Return True
        End Function

        ''' <summary>
        ''' Checks that the selection a job needs is present: the source variant for source reads
        ''' and verifies, the destination variant for writes, erases and destination verifies, and
        ''' file names for load and save jobs. Jobs not listed pass without any check.
        ''' </summary>
        Private Function ValidateSelections(Job As BxProcessJob) As Boolean
            Select Case Job
                Case BxProcessJob.VerifySourceChipSignature
                    If SourceChipVariantID = BxConst.InvalidChipVariantID Then Throw New BxErrors.NoChipSelected()
                Case BxProcessJob.VerifyDestinationChipSignature
                    If DestinationChipVariantID = BxConst.InvalidChipVariantID Then Throw New BxErrors.NoChipSelected()
                Case BxProcessJob.CheckChipIsEmpty
                    If DestinationChipVariantID = BxConst.InvalidChipVariantID Then Throw New BxErrors.NoChipSelected()
                Case BxProcessJob.EraseChip
                    If DestinationChipVariantID = BxConst.InvalidChipVariantID Then Throw New BxErrors.NoChipSelected()
                Case BxProcessJob.LoadFileIntoBuffer
                    ' The load check is skipped when the programmer has no work data yet. When it
                    ' applies, it fails only if the document has both an empty file name and zero
                    ' length, so an unnamed buffer that already holds data passes.
                    If Not mBxProgrammer.ChipWorkData Is Nothing Then
                        If mBxProgrammer.ChipWorkData.ProgramDataBinaryDocument.FileName = "" AndAlso mBxProgrammer.ChipWorkData.ProgramDataBinaryDocument.Length = 0 Then Throw New BxErrors.NoLoadFileName()
                    End If
                Case BxProcessJob.ProgramChipDataWithBuffer
                    If DestinationChipVariantID = BxConst.InvalidChipVariantID Then Throw New BxErrors.NoChipSelected()
                Case BxProcessJob.ReadChipDataIntoBuffer
                    If SourceChipVariantID = BxConst.InvalidChipVariantID Then Throw New BxErrors.NoChipSelected()
                Case BxProcessJob.SaveBufferToFile
                    ' Unlike the load check, this reads ChipWorkData without a Nothing test, so
                    ' work data must exist before a save job is queued.
                    If mBxProgrammer.ChipWorkData.ReadDataBinaryDocument.FileName = "" Then Throw New BxErrors.NoSaveFileName
                Case BxProcessJob.SetProtectionBits
                    If DestinationChipVariantID = BxConst.InvalidChipVariantID Then Throw New BxErrors.NoChipSelected()
                Case BxProcessJob.RemoveProtectionBits
                    If DestinationChipVariantID = BxConst.InvalidChipVariantID Then Throw New BxErrors.NoChipSelected()
                Case BxProcessJob.VerifySourceChipDataWithBuffer
                    If SourceChipVariantID = BxConst.InvalidChipVariantID Then Throw New BxErrors.NoChipSelected()
                Case BxProcessJob.VerifyDestinationChipDataWithBuffer
                    If DestinationChipVariantID = BxConst.InvalidChipVariantID Then Throw New BxErrors.NoChipSelected()
                Case BxProcessJob.VerifyChipOptions
                    If DestinationChipVariantID = BxConst.InvalidChipVariantID Then Throw New BxErrors.NoChipSelected()
            End Select

            Return True
        End Function

        ''' <summary>
        ''' Reset at each start and set when a program or verify job is queued.
        ''' AllJobsFinishedSuccessfully then logs settings and serial numbers once at the end.
        ''' </summary>
        Private LogSettingsAndSerialsAfterJobsFinished As Boolean

        ''' <summary>
        ''' Remembered so that a run started in production mode adds one to the pass counter only
        ''' when every job succeeds.
        ''' </summary>
        Private StartedForProductionMode As Boolean

        ''' <summary>
        ''' FirstCopy enables the source-size check for program and verify jobs.
        ''' ShowMessageAtSuccessfullyJobs and ProductionMode are kept for later steps. Every failed
        ''' check cancels the run through CancelJobQueueByFault, or through
        ''' CancelJobQueueByStopButton for the size check, and returns without starting a job.
        ''' </summary>
        Public Sub StartJobQueue(JobQueueEventObserver As IJobQueueEventObserver, JobLogView As JobLogView, ChipOptionSettings As BxChipOptionSettings, SerialNumberSettings As SerialNumberSettings, ShowMessageAtSuccessfullyJobs As Boolean, ProductionMode As Boolean, FirstCopy As Boolean)

            ' Stored before the readiness check because the cancel that follows a failed check
            ' reports to this observer.
            mJobQueueEventObserver = JobQueueEventObserver

            ' Checks the programmer before anything is copied into its work data, so a programmer
            ' that is not ready is left untouched.
            If Not BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(Me.mBxProgrammer, True) Then
                CancelJobQueueByFault(True)
                Exit Sub
            End If

            mJobLogView = JobLogView

            ' Copies the user's option settings into the programmer's chip data. Indices run over
            ' the chip data's counts, so the settings must have at least as many memories, and per
            ' memory at least as many memory methods and code-snippet methods, in the same order.
            If Not ChipOptionSettings Is Nothing Then

                mBxProgrammer.ChipWorkData.ChipWorkDataSettings = ChipOptionSettings.ChipWorkDataSettings

                For i As Integer = 0 To mBxProgrammer.ChipWorkData.ChipData.ChipMemories.Count - 1

                    mBxProgrammer.ChipWorkData.ChipData.ChipMemories(i).UserSettings = ChipOptionSettings.ChipMemories(i).UserSettings

                    For j As Integer = 0 To mBxProgrammer.ChipWorkData.ChipData.ChipMemories(i).ChipMemoryMethods.Count - 1

                        Dim ChipOptionSettingsMemoryMethod As BxMethod = ChipOptionSettings.ChipMemories(i).ChipMemoryMethods(j)
                        Dim ChipMemoryMethod As BxMethod = mBxProgrammer.ChipWorkData.ChipData.ChipMemories(i).ChipMemoryMethods(j)
                        ' Each method's parameter list is cleared and refilled rather than merged.
                        ' Parameters left over from an earlier run therefore never stay behind.
                        ChipMemoryMethod.UserOptionMethodParameters.Clear()

                        For Each Parameter As BxChipMethodParameterUserSpecific In ChipOptionSettingsMemoryMethod.UserOptionMethodParameters
                            ChipMemoryMethod.UserOptionMethodParameters.Add(Parameter)
                        Next
                    Next

                    For j As Integer = 0 To mBxProgrammer.ChipWorkData.ChipData.ChipMemories(i).ChipCodeSnippetMethods.Count - 1

                        Dim ChipOptionSettingsCodeSnippetMethod As BxCodeSnippetMethod = ChipOptionSettings.ChipMemories(i).ChipCodeSnippetMethods(j)
                        Dim ChipCodeSnippetMethod As BxCodeSnippetMethod = mBxProgrammer.ChipWorkData.ChipData.ChipMemories(i).ChipCodeSnippetMethods(j)
                        ChipCodeSnippetMethod.UserOptionMethodParameters.Clear()

                        For Each Parameter As BxChipMethodParameterUserSpecific In ChipOptionSettingsCodeSnippetMethod.UserOptionMethodParameters
                            ChipCodeSnippetMethod.UserOptionMethodParameters.Add(Parameter)
                        Next
                    Next

                Next
            End If

            ' Kept even when Nothing. In that case the ReadChip branch of ProgrammerWorkDone skips
            ' writing option flags back.
            ChipOptionSettingsForReadingOptionFlags = ChipOptionSettings

            ' Assigned without a Nothing check, so a Nothing argument clears any earlier serial
            ' settings on the work data.
            mBxProgrammer.ChipWorkData.SerialNumberSettings = SerialNumberSettings

            mShowMessageAtSuccessfullyJobs = ShowMessageAtSuccessfullyJobs

            If Not mJobLogView Is Nothing Then
                mJobLogView.LogAddProcess(mBxProgrammer)
            End If

            LogSettingsAndSerialsAfterJobsFinished = False

            StartedForProductionMode = ProductionMode

            ' ISP chips get a supply voltage test put ahead of every queued job. The destination
            ' chip is tested when it is set, and otherwise the source chip. For example, a queue
            ' Erase, Program with a destination set becomes IspSupplyVoltageTestDestinationChip,
            ' Erase, Program, with bars Nothing, b1, b2.
            If mBxProgrammer.ChipWorkData.ChipWorkDataSettings.IspAccess Then

                Dim ProcessJobQueue_Tmp As New Queue(Of BxProcessJob)
                Dim ProcessJobQueueProgBar_Tmp As New Queue(Of BxPercentProgressBar)

                ' Valid IDs are compared as greater than BxConst.InvalidChipVariantID. When
                ' neither variant is valid, no test is added.
                If DestinationChipVariantID > BxConst.InvalidChipVariantID Then
                    ProcessJobQueue_Tmp.Enqueue(BxProcessJob.IspSupplyVoltageTestDestinationChip) : ProcessJobQueueProgBar_Tmp.Enqueue(Nothing)
                ElseIf SourceChipVariantID > BxConst.InvalidChipVariantID Then
                    ProcessJobQueue_Tmp.Enqueue(BxProcessJob.IspSupplyVoltageTestSourceChip) : ProcessJobQueueProgBar_Tmp.Enqueue(Nothing)
                End If

                ' Each job is copied together with the bar dequeued from the old bar queue, which
                ' keeps the pairing after the swap below.
                For Each ProcessJob In ProcessJobQueue : ProcessJobQueue_Tmp.Enqueue(ProcessJob) : ProcessJobQueueProgBar_Tmp.Enqueue(ProcessJobQueueProgBar.Dequeue()) : Next

                ProcessJobQueue = ProcessJobQueue_Tmp
                ProcessJobQueueProgBar = ProcessJobQueueProgBar_Tmp

            End If

            ' For each memory that is in use and has ProgramAfterVerify set, the queue is rebuilt
            ' with a ProgramAfterVerify job after programming. Each qualifying memory repeats this
            ' rebuild on the queue the previous one produced.
            For Each ChipMemory As BxChipMemory In mBxProgrammer.ChipWorkData.ChipData.ChipMemories

                If ChipMemory.UserSettings.UseChipMemory And ChipMemory.ProgramAfterVerify Then

                    Dim ProcessJobQueue_Tmp As New Queue(Of BxProcessJob)
                    Dim ProcessJobQueueProgBar_Tmp As New Queue(Of BxPercentProgressBar)

                    For Each ProcessJob In ProcessJobQueue

                        ' The original job and its bar move across first, so an inserted
                        ' ProgramAfterVerify always follows the job that triggered it.
                        ProcessJobQueue_Tmp.Enqueue(ProcessJob) : ProcessJobQueueProgBar_Tmp.Enqueue(ProcessJobQueueProgBar.Dequeue())

                        Select Case ProcessJob
                            Case BxProcessJob.ProgramChipDataWithBuffer
                                ' When no destination verify is queued, the extra step follows
                                ' programming directly. For example, the queue Program becomes
                                ' Program, ProgramAfterVerify.
                                If Not ProcessJobQueue.Contains(BxProcessJob.VerifyDestinationChipDataWithBuffer) Then ProcessJobQueue_Tmp.Enqueue(BxProcessJob.ProgramAfterVerify) : ProcessJobQueueProgBar_Tmp.Enqueue(Nothing)
                            Case BxProcessJob.VerifyDestinationChipDataWithBuffer
                                ' When both are queued, the extra step follows the verify instead.
                                ' For example, Program, Verify becomes Program, Verify,
                                ' ProgramAfterVerify.
                                If ProcessJobQueue.Contains(BxProcessJob.ProgramChipDataWithBuffer) Then ProcessJobQueue_Tmp.Enqueue(BxProcessJob.ProgramAfterVerify) : ProcessJobQueueProgBar_Tmp.Enqueue(Nothing)
                        End Select
                    Next

                    ProcessJobQueue = ProcessJobQueue_Tmp
                    ProcessJobQueueProgBar = ProcessJobQueueProgBar_Tmp
                End If
            Next

            ' These flags are collected over the whole queue and acted on after the loop. One
            ' checks for an archive input file and the other checks source size against chip size.
            Dim checkProgrammerfirmware As Boolean
            Dim checkChecksum As Boolean

            ' Checks every job against the selected variants before any job starts. The first job
            ' missing its variant cancels the whole run, so a half-valid queue never begins.
            For Each ProcessJob In ProcessJobQueue

                Select Case ProcessJob
                    Case BxProcessJob.CheckChipIsEmpty
                        If DestinationChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub
                    Case BxProcessJob.EraseChip
                        If DestinationChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub
                    Case BxProcessJob.LoadFileIntoBuffer ' convert non-binary files to binary files
                        ' An empty file name skips conversion. The buffer document is then used as
                        ' it is.
                        If Not String.IsNullOrEmpty(mBxProgrammer.ChipWorkData.ProgramDataBinaryDocument.FileName) Then
                            Try
                                ' The format is detected from the file. Binary files are kept,
                                ' Intel hex is loaded into a new document, and every other format
                                ' is converted to a temporary binary file.
                                Dim format As HexFileFormat = BxFileFormatDetection.GetHexFileFormat(mBxProgrammer.ChipWorkData.ProgramDataBinaryDocument.FileName)
                                Select Case format
                                    Case HexFileFormat.Binary
                                    Case HexFileFormat.Intel
                                        ' Unused bytes are filled with
                                        ' GlobalProgrammerSettings.FillUnusedBytesWith, and the
                                        ' document is replaced by the one that is returned.
                                        mBxProgrammer.ChipWorkData.ProgramDataBinaryDocument = BxInOutIntelHex.LoadIntelHexFile(mBxProgrammer.ChipWorkData.ProgramDataBinaryDocument.FileName, 0, Nothing, GlobalProgrammerSettings.FillUnusedBytesWith)
                                    Case Else
                                        ' Starts as an empty array. It is what LoadFile receives
                                        ' and what SaveFile then writes.
                                        Dim data As Byte() = New Byte() {}
                                        ' The temporary file is requested before loading, so it
                                        ' exists even when loading fails and the run is cancelled.
                                        Dim newTemporaryFileName = BxTemporaryFileProvider.GetNewTemporaryFile()
                                        Try
                                            BxFileIO.LoadFile(mBxProgrammer.ChipWorkData.ProgramDataBinaryDocument.FileName, format, data, 0, False, -1)
                                        Catch ex As Exception
                                            BxMsgBox.ShowDialog(StringProvider.Strings.Files.Messages.ErrorWhileOpeningFile & Environment.NewLine & Environment.NewLine & " - " & ex.Message)
                                            CancelJobQueueByFault(True) : Exit Sub
                                        End Try

                                        ' The converted bytes are written as plain binary, and the
                                        ' buffer document is pointed at that temporary file. The
                                        ' program job therefore always reads binary data.
                                        BxFileIO.SaveFile(newTemporaryFileName, HexFileFormat.Binary, data, -1)
                                        mBxProgrammer.ChipWorkData.ProgramDataBinaryDocument = New BxBinaryDocument(newTemporaryFileName)
                                End Select
                            Catch ex As Exception
                                ' Catches failures in format detection, Intel hex loading and
                                ' temporary saving. The inner Try handles only LoadFile failures.
                                BxMsgBox.ShowDialog(StringProvider.Strings.Files.Messages.ErrorWhileOpeningFile & Environment.NewLine & Environment.NewLine & " - " & ex.Message)
                                CancelJobQueueByFault(True) : Exit Sub
                            End Try
                        End If
                    ' Programming and destination verifying turn on both the archive check and the
                    ' size check, and ask for settings and serials to be logged at the end.
                    Case BxProcessJob.ProgramChipDataWithBuffer
                        checkProgrammerfirmware = True
                        checkChecksum = True
                        If DestinationChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub
                        LogSettingsAndSerialsAfterJobsFinished = True
                    Case BxProcessJob.ReadChipDataIntoBuffer
                        If SourceChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub
                    Case BxProcessJob.RemoveProtectionBits
                        If DestinationChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub
                    Case BxProcessJob.SetProtectionBits
                        If DestinationChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub
                    Case BxProcessJob.VerifyDestinationChipDataWithBuffer
                        checkChecksum = True
                        checkProgrammerfirmware = True
                        If DestinationChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub
                        LogSettingsAndSerialsAfterJobsFinished = True
                    Case BxProcessJob.VerifyDestinationChipSignature
                        If DestinationChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub
                    ' Source verify turns on only the archive check, so the size check is not run
                    ' for it.
                    Case BxProcessJob.VerifySourceChipDataWithBuffer
                        checkProgrammerfirmware = True
                        If SourceChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub
                        LogSettingsAndSerialsAfterJobsFinished = True
                    Case BxProcessJob.VerifySourceChipSignature
                        If SourceChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub
                    Case BxProcessJob.WaitForChipInserted
                        If DestinationChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub
                    Case BxProcessJob.WaitForChipRemoved
                        If DestinationChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub

                    Case BxProcessJob.PinConnectionTestSourceChip
                        If SourceChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub
                    Case BxProcessJob.PinConnectionTestDestinationChip
                        If DestinationChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub

                    Case BxProcessJob.IspSupplyVoltageTestSourceChip
                        If SourceChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub
                    Case BxProcessJob.IspSupplyVoltageTestDestinationChip
                        If DestinationChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub
                    Case BxProcessJob.VerifyChipOptions
                        If DestinationChipVariantID = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub
                End Select
            Next

            ' When an archive extension is found, the user is warned. OK continues and Cancel ends
            ' the run as a fault.
            If checkProgrammerfirmware AndAlso Not mBxProgrammer.ChipWorkData.ProgramDataBinaryDocument Is Nothing Then
                Dim fileExt As String = IO.Path.GetExtension(mBxProgrammer.ChipWorkData.ProgramDataBinaryDocument.FileName).ToLower
                Dim msg As String = StringProvider.Strings.Messages.ChoosenFileIsACompressedArchive
                If (Array.IndexOf(BxConstants.FileExtentionsArchiv, fileExt) <> -1) Then
                    If BxMsgBox.ShowDialog(msg, MessageBoxButtons.OKCancel, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing) = System.Windows.Forms.DialogResult.Cancel Then
                        CancelJobQueueByFault(True) : Exit Sub
                    End If
                End If
            End If
            ' Runs only for the first copy. Oversized source data ends the run as a stop rather
            ' than a fault, so the observer receives JobQueueCanceledByStop.
            If checkChecksum AndAlso FirstCopy AndAlso Not mBxProgrammer.ChipWorkData.ProgramDataBinaryDocument Is Nothing Then
                If mBxProgrammer.ChipWorkData.CheckIfSourceDataSizeExceedsChipSize(mBxProgrammer.ChipWorkData.ProgramDataBinaryDocument.Length) Then
                    CancelJobQueueByStopButton(True)
                    Exit Sub
                End If
            End If

            ' Read jobs warn when the chip options limit or split what is read. Cancelling the
            ' warning ends the run.
            If ProcessJobQueue.Contains(BxProcessJob.ReadChipDataIntoBuffer) Then
                If Not ChipOptionSettings Is Nothing Then

                    Dim ReadWarningOffsetOptionOn As String = ""
                    For Each ChipMemory As BxChipMemory In ChipOptionSettings.ChipMemories
                        ' A memory counts when its used range differs from the full chip range, or
                        ' when a specific buffer area is set. One such memory is enough to add the
                        ' offset warning once.
                        If Not ChipMemory.UserSettings.ChipMemoryFirstUsedWordAddress = ChipMemory.ChipMemoryFirstWordAddress Or Not ChipMemory.UserSettings.ChipMemoryLastUsedWordAddress = ChipMemory.ChipMemoryLastWordAddress Or ChipMemory.UserSettings.UseSpecificBufferArea Then
                            ReadWarningOffsetOptionOn += StringProvider.Strings.Chip.Options.ReadWarningOffsetOptionOn
                            Exit For
                        End If
                    Next

                    ' Any split setting other than DontSplitIoLanes adds the split warning,
                    ' separated by a blank line. For example, an offset range plus a split gives
                    ' offset warning, blank line, split warning, blank line, switch-off hint.
                    If Not ChipOptionSettings.ChipWorkDataSettings.SplitOption = BXSplitOptions.DontSplitIoLanes Then
                        If ReadWarningOffsetOptionOn <> "" Then ReadWarningOffsetOptionOn &= Environment.NewLine & Environment.NewLine
                        ReadWarningOffsetOptionOn &= StringProvider.Strings.Chip.Options.ReadWarningSplitOptionOn
                    End If

                    If ReadWarningOffsetOptionOn <> "" Then
                        ReadWarningOffsetOptionOn &= Environment.NewLine & Environment.NewLine
                        ReadWarningOffsetOptionOn &= StringProvider.Strings.Chip.Options.ReadWarningSwitchChipOptionOff

                        ' Any answer other than OK, including closing the box, cancels the run.
                        If BxMsgBox.ShowDialog(ReadWarningOffsetOptionOn, MessageBoxButtons.OKCancel, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing) <> System.Windows.Forms.DialogResult.OK Then
                            CancelJobQueueByFault(True) : Exit Sub
                        End If
                    End If
                End If
            End If

            ' Memory options are written into the program data at offset 0 before any program or
            ' verify job runs, so verification compares against the same bytes that were written.
            If ProcessJobQueue.Contains(BxProcessJob.ProgramChipDataWithBuffer) Or ProcessJobQueue.Contains(BxProcessJob.VerifyDestinationChipDataWithBuffer) Then
                BxProgrammerUtilities.WriteMemoryOptionsIntoData(mBxProgrammer.ChipWorkData.ProgramDataBinaryDocument, 0, mBxProgrammer.ChipWorkData.ChipData.ChipMemories, mBxProgrammer.UsesCodeSnippets)
            End If

            ' Both variants that are set must be supported by the programmer's firmware. The
            ' source is checked first, and either failure cancels the run.
            If SourceChipVariantID > BxConst.InvalidChipVariantID Then
                If Not mBxProgrammer.ValidateProgrammerFirmwareIDIsSufficient(SourceChipVariantID, True) Then
                    CancelJobQueueByFault(True)
                    Exit Sub
                End If
            End If

            If DestinationChipVariantID > BxConst.InvalidChipVariantID Then
                If Not mBxProgrammer.ValidateProgrammerFirmwareIDIsSufficient(DestinationChipVariantID, True) Then
                    CancelJobQueueByFault(True)
                    Exit Sub
                End If
            End If

            ' Starts the first job. All later jobs are started from completion handlers or from
            ' the immediate file steps in DoProcessJob.
            DoNextJob()
        End Sub

        ''' <summary>
        ''' Dequeues a job and its bar in lockstep and runs it. An empty queue means every job
        ''' succeeded, because cancelling clears the queue without calling this method.
        ''' </summary>
        Private Sub DoNextJob()
            If ProcessJobQueue.Count > 0 Then
                DoProcessJob(ProcessJobQueue.Dequeue, ProcessJobQueueProgBar.Dequeue)
            Else
                AllJobsFinishedSuccessfully()
            End If
        End Sub

        ''' <summary>
        ''' Logs the end of the run, counts a production pass, deletes the temporary verify file and
        ''' resets the job type before telling the observer. The observer therefore sees an idle
        ''' programmer.
        ''' </summary>
        Private Sub AllJobsFinishedSuccessfully()
            If Not mJobLogView Is Nothing Then
                If LogSettingsAndSerialsAfterJobsFinished Then mJobLogView.LogSettingsAndSerials(mBxProgrammer)
                ' The success flag passed to the log is True unless AbortProcess or
                ' FailuredProcess is set.
                mJobLogView.LogFinishProcess(mBxProgrammer, Not AbortProcess AndAlso Not FailuredProcess)
            End If

            If StartedForProductionMode Then
                mBxProgrammer.ProdControl.Pass += 1
            End If

            DeleteTempFiles()

            BxProgrammer.ChipWorkData.JobType = BxProgrammerJob.None

            mJobQueueEventObserver.AllQueueJobsFinished(Me)
        End Sub

        ''' <summary>
        ''' Public entry for the stop button, also used by the size check. Unlike the fault path, it
        ''' tolerates an observer that was never set.
        ''' </summary>
        Public Sub CancelJobQueueByStopButton(abortFurtherCopies As Boolean)
            CancelJobQueue(abortFurtherCopies, True)

            If Not mJobQueueEventObserver Is Nothing Then
                mJobQueueEventObserver.JobQueueCanceledByStop(Me, abortFurtherCopies)
            End If
        End Sub

        ''' <summary>
        ''' Ends the run after a failed check or job. abortFurtherCopies is passed to the observer,
        ''' which decides whether later copies still run.
        ''' </summary>
        Private Sub CancelJobQueueByFault(abortFurtherCopies As Boolean)
            CancelJobQueue(abortFurtherCopies, False)
            mJobQueueEventObserver.JobQueueCanceledByFault(Me, abortFurtherCopies)
        End Sub

        ''' <summary>
        ''' Shared by both cancel paths. It clears both queues, stops the programmer's job, logs the
        ''' stop and its cause, and deletes the temporary verify file.
        ''' </summary>
        Private Sub CancelJobQueue(abortFurtherCopies As Boolean, ByStopButton As Boolean)
            ClearJobQueue()

            mBxProgrammer.StopJob()

            If Not mJobLogView Is Nothing Then
                mJobLogView.LogProcessStopped(BxProgrammer, ByStopButton)
            End If

            DeleteTempFiles()
        End Sub

        Private Sub ClearJobQueue()
            ProcessJobQueue.Clear()
            ProcessJobQueueProgBar.Clear()
        End Sub

        ''' <summary>
        ''' Deletes only the verify result file, and only when the work data, the document and a
        ''' non-empty file name exist and the file is on disk.
        ''' </summary>
        Private Sub DeleteTempFiles()
            If Not mBxProgrammer.ChipWorkData Is Nothing AndAlso Not mBxProgrammer.ChipWorkData.VerifyResultBinaryDocument Is Nothing AndAlso mBxProgrammer.ChipWorkData.VerifyResultBinaryDocument.FileName <> "" Then
                If IO.File.Exists(mBxProgrammer.ChipWorkData.VerifyResultBinaryDocument.FileName) Then
                    IO.File.Delete(mBxProgrammer.ChipWorkData.VerifyResultBinaryDocument.FileName)
                End If
            End If
        End Sub

        Private AbortProcess As Boolean = False

        Private FailuredProcess As Boolean = False

        Private _supressErrorDialog As Boolean = False

        ''' <summary>
        ''' When True, a failed verify that is aborted skips the offer to open the difference view.
        ''' </summary>
        Public Property SuppressErrorDialog As Boolean
            Get
                Return _supressErrorDialog
            End Get
            Set(value As Boolean)
                _supressErrorDialog = value
            End Set
        End Property

        ''' <summary>
        ''' Selects the chip variant the job needs on the programmer. File steps finish here and
        ''' chain to DoNextJob directly. Hardware steps start a programmer job whose completion
        ''' arrives in ProgrammerWorkDone.
        ''' </summary>
        Private Sub DoProcessJob(ProcessJob As BxProcessJob, progressBar As BxPercentProgressBar)
            ' If the programmer is not ready, nothing further happens here and the remaining jobs
            ' stay queued.
            If Not BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(mBxProgrammer, True) Then Exit Sub
            ' Load and save jobs put their file names into the recent-files list before they run.
            If ProcessJob = BxProcessJob.LoadFileIntoBuffer Then
                LastUsed.LastUsedFiles.GetInstance.SetIntoLastUsed(BxProgrammer.ChipWorkData.ProgramDataBinaryDocument.FileName)
            End If

            If ProcessJob = BxProcessJob.SaveBufferToFile Then
                LastUsed.LastUsedFiles.GetInstance.SetIntoLastUsed(BxProgrammer.ChipWorkData.ReadDataBinaryDocument.FileName)
            End If


            If Not mJobLogView Is Nothing Then
                mJobLogView.LogAddProcessStep(BxProgrammer, ProcessJob)
            End If

            ' The observer learns that the job has started before the variant switch and any early
            ' cancel below.
            mJobQueueEventObserver.QueueJobStarted(ProcessJob)

            ' After the copy prompt, a destination chip of a different variant is selected here,
            ' and the read data is kept as the data to copy.
            If LastProcessJob = BxProcessJob.AskForDestinationChipAtChipCopy AndAlso SourceChipVariantID <> DestinationChipVariantID Then
                mBxProgrammer.SetChipVariant(DestinationChipVariantID, DestinationChipVariantName)
                DataToCopy = mBxProgrammer.ChipWorkData.ReadDataBinaryDocument
            End If

            Select Case ProcessJob
                Case BxProcessJob.CheckChipIsEmpty
                    mBxProgrammer.SetChipVariant(DestinationChipVariantID, DestinationChipVariantName)

                Case BxProcessJob.EraseChip
                    mBxProgrammer.SetChipVariant(DestinationChipVariantID, DestinationChipVariantName)

                Case BxProcessJob.ProgramChipDataWithBuffer
                    mBxProgrammer.SetChipVariant(DestinationChipVariantID, DestinationChipVariantName)
                    ' The serial number is inserted into the work data after the destination
                    ' variant is selected and before programming starts.
                    mBxProgrammer.ChipWorkData.InsertSerialNumber(True)

                Case BxProcessJob.ReadChipDataIntoBuffer
                    mBxProgrammer.SetChipVariant(SourceChipVariantID, SourceChipVariantName)

                Case BxProcessJob.RemoveProtectionBits
                    mBxProgrammer.SetChipVariant(DestinationChipVariantID, DestinationChipVariantName)

                Case BxProcessJob.SetProtectionBits
                    mBxProgrammer.SetChipVariant(DestinationChipVariantID, DestinationChipVariantName)

                Case BxProcessJob.VerifySourceChipDataWithBuffer, BxProcessJob.VerifyDestinationChipDataWithBuffer
                    If ProcessJob = BxProcessJob.VerifySourceChipDataWithBuffer Then
                        mBxProgrammer.SetChipVariant(SourceChipVariantID, SourceChipVariantName)
                    Else
                        mBxProgrammer.SetChipVariant(DestinationChipVariantID, DestinationChipVariantName)
                    End If

                    ' Every verify writes its result to a new temporary document. DeleteTempFiles
                    ' removes that file when the next verify starts, or when the run finishes or
                    ' is cancelled.
                    DeleteTempFiles()
                    Dim ResultBinaryDocument = New BxBinaryDocument([Shared].BXIO.BxTemporaryFileProvider.GetNewTemporaryFile)
                    mBxProgrammer.ChipWorkData.VerifyResultBinaryDocument = ResultBinaryDocument

                    ' Decides which voltages the verify runs at. Models not listed keep the
                    ' default False and verify at nominal only.
                    Dim deviceModel As BxDeviceModel = mBxProgrammer.DeviceModel
                    Dim RunMultiVoltageDefault As Boolean
                    Select Case deviceModel
                        Case BxDeviceModel.UsbChipProgrammer
                            RunMultiVoltageDefault = False
                        Case BxDeviceModel.BX32, BxDeviceModel.BX32P
                            ' Multi-voltage verify needs BxValPlus of the hardware version to be
                            ' at least 2. For example, a value of 1 leaves only the nominal pass.
                            RunMultiVoltageDefault = BxValPlus(mBxProgrammer.HardwareVersion) >= 2
                        Case BxDeviceModel.BX40
                            RunMultiVoltageDefault = True
                        Case BxDeviceModel.BX48
                            RunMultiVoltageDefault = True
                    End Select
                    If Not RunMultiVoltageDefault Then
                        mBxProgrammer.ChipWorkData.RunVerifyMin = False
                        mBxProgrammer.ChipWorkData.RunVerifyNominal = True
                        mBxProgrammer.ChipWorkData.RunVerifyMax = False
                    ElseIf mBxProgrammer.ChipWorkData.ChipWorkDataSettings.IspAccess Then ' no multi voltage verify for ISP-chips
                        mBxProgrammer.ChipWorkData.RunVerifyMin = False
                        mBxProgrammer.ChipWorkData.RunVerifyNominal = True
                        mBxProgrammer.ChipWorkData.RunVerifyMax = False
                    Else
                        ' A min pass at the same voltage as reading is dropped when nominal verify
                        ' is enabled globally. For example, VCC_VerifyMin equal to VCC_Read with
                        ' nominal enabled globally leaves RunVerifyMin False.
                        If mBxProgrammer.ChipWorkData.ChipData.DCSettings.VCC_VerifyMin = mBxProgrammer.ChipWorkData.ChipData.DCSettings.VCC_Read AndAlso GlobalProgrammerSettings.RunVerifyNominal Then
                            mBxProgrammer.ChipWorkData.RunVerifyMin = False
                        Else
                            mBxProgrammer.ChipWorkData.RunVerifyMin = GlobalProgrammerSettings.RunVerifyMin
                        End If
                        ' Nominal follows the global setting without any voltage comparison. The
                        ' maximum pass below uses the same rule as the minimum pass.
                        mBxProgrammer.ChipWorkData.RunVerifyNominal = GlobalProgrammerSettings.RunVerifyNominal
                        If mBxProgrammer.ChipWorkData.ChipData.DCSettings.VCC_VerifyMax = mBxProgrammer.ChipWorkData.ChipData.DCSettings.VCC_Read AndAlso GlobalProgrammerSettings.RunVerifyNominal Then
                            mBxProgrammer.ChipWorkData.RunVerifyMax = False
                        Else
                            mBxProgrammer.ChipWorkData.RunVerifyMax = GlobalProgrammerSettings.RunVerifyMax
                        End If
                        ' Min and max are only dropped when nominal is on, so all three can be off
                        ' only when all three global settings are off. That case shows an error
                        ' and cancels the run.
                        If Not (mBxProgrammer.ChipWorkData.RunVerifyMin Or mBxProgrammer.ChipWorkData.RunVerifyNominal Or mBxProgrammer.ChipWorkData.RunVerifyMax) Then
                            BxMsgBox.ShowErrorDialog(Nothing, StringProvider.Strings.Chip.Methods.Verify.VerificationErrorMissingVoltageSetting)
                            CancelJobQueueByFault(True)
                            Return
                        End If
                    End If

                ' Pauses a chip copy so the user can swap chips. Cancel ends the run as a fault.
                Case BxProcessJob.AskForDestinationChipAtChipCopy
                    If BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Process.InsertDestinationChip, MessageBoxButtons.OKCancel) = System.Windows.Forms.DialogResult.Cancel Then
                        CancelJobQueueByFault(True)
                        Exit Sub
                    End If
                    ' SaveAs has shown why a save failed; the run ends as failed.
                    Try
                        mBxProgrammer.ChipWorkData.ReadDataBinaryDocument.Save()
                    Catch ex As Exception
                        CancelJobQueueByFault(True) : Exit Sub
                    End Try
                    ' Only a change of variant needs the read data kept for the destination. For
                    ' the same variant, the buffer is used as it is.
                    If SourceChipVariantID <> DestinationChipVariantID Then
                        DataToCopy = mBxProgrammer.ChipWorkData.ReadDataBinaryDocument
                    End If
                    ' Recorded before chaining, so the next DoProcessJob sees this prompt at its
                    ' start and switches to the destination variant.
                    LastProcessJob = ProcessJob
                    DoNextJob()
                    Exit Sub

                Case BxProcessJob.VerifyDestinationChipSignature
                    mBxProgrammer.SetChipVariant(DestinationChipVariantID, DestinationChipVariantName)

                Case BxProcessJob.VerifySourceChipSignature
                    mBxProgrammer.SetChipVariant(SourceChipVariantID, SourceChipVariantName)

                ' Needs a valid destination variant. Conversion was already done in StartJobQueue,
                ' so this step only logs the checksum, moves the bar from 50 to 100 and goes on.
                Case BxProcessJob.LoadFileIntoBuffer
                    mBxProgrammer.SetChipVariant(DestinationChipVariantID, DestinationChipVariantName)
                    If mBxProgrammer.ChipVariantId = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub
                    SetProgressBar(progressBar, True, 50)
                    If Not mJobLogView Is Nothing Then mJobLogView.LogAddChecksum(BxProgrammer, ProcessJob)
                    SetProgressBar(progressBar, True, 100)
                    DoNextJob()
                    Return
                ' Binary and Auto targets are saved by the document itself, which shows why a save
                ' failed, and the run ends as failed. Other formats are read fully into memory and
                ' written through BxFileIO with the Auto format.
                Case BxProcessJob.SaveBufferToFile
                    ' delayed saving file
                    Dim fileFormat As [Shared].HexFileFormat = BxFileFormatDetection.GetFileFormatByExtension(BxProgrammer.ChipWorkData.ReadDataBinaryDocument.FileName)
                    Select Case fileFormat
                        Case HexFileFormat.Binary, HexFileFormat.Auto
                            Try
                                BxProgrammer.ChipWorkData.ReadDataBinaryDocument.Save()
                            Catch ex As Exception
                                CancelJobQueueByFault(True) : Exit Sub
                            End Try
                        Case Else
                            ' The whole buffer is read into memory. The bar then moves to 50
                            ' before the slower formatted write.
                            Dim data As Byte() = mBxProgrammer.ChipWorkData.ReadDataBinaryDocument.ReadAll
                            SetProgressBar(progressBar, True, 50)
                            BxFileIO.SaveFile(mBxProgrammer.ChipWorkData.ReadDataBinaryDocument.FileName, HexFileFormat.Auto, data)
                    End Select
                    SetProgressBar(progressBar, True, 100)
                    DoNextJob()
                    Return

                ' Finishes immediately. The observer opens the hex editor and the queue moves on
                ' without waiting for it to close.
                Case BxProcessJob.ShowBufferInHexEditor
                    SetProgressBar(progressBar, True, 100)
                    mJobQueueEventObserver.ShowBufferInHexEditor(Me)
                    DoNextJob()
                    Return


                Case BxProcessJob.WaitForChipInserted
                    mBxProgrammer.SetChipVariant(DestinationChipVariantID, DestinationChipVariantName)

                Case BxProcessJob.WaitForChipRemoved
                    mBxProgrammer.SetChipVariant(DestinationChipVariantID, DestinationChipVariantName)

                Case BxProcessJob.WaitForProductionControlStartButton
                    mBxProgrammer.SetChipVariant(DestinationChipVariantID, DestinationChipVariantName)

                Case BxProcessJob.PinConnectionTestSourceChip
                    mBxProgrammer.SetChipVariant(SourceChipVariantID, SourceChipVariantName)

                Case BxProcessJob.PinConnectionTestDestinationChip
                    mBxProgrammer.SetChipVariant(DestinationChipVariantID, DestinationChipVariantName)

                Case BxProcessJob.IspSupplyVoltageTestSourceChip
                    mBxProgrammer.SetChipVariant(SourceChipVariantID, SourceChipVariantName)

                Case BxProcessJob.IspSupplyVoltageTestDestinationChip
                    mBxProgrammer.SetChipVariant(DestinationChipVariantID, DestinationChipVariantName)

                Case BxProcessJob.VerifyChipOptions
                    mBxProgrammer.SetChipVariant(DestinationChipVariantID, DestinationChipVariantName)

            End Select

            ' Catches a variant that SetChipVariant could not apply, and any job that selected no
            ' variant while none was selected before.
            If mBxProgrammer.ChipVariantId = BxConst.InvalidChipVariantID Then CancelJobQueueByFault(True) : Exit Sub

            mBxProgrammer.RefreshProdControl = False

            ' Only a hardware job mapped from the process job starts work here. With a mapping of
            ' None, no job starts and this method does not call DoNextJob.
            Dim Job As BxProgrammerJob = BxProgrammerUtilities.GetProgrammerJobForProcessJob(ProcessJob)

            If Not Job = BxProgrammerJob.None Then

                Try
                    ' The byte order is taken from the global setting before every job, so a
                    ' change in settings applies to the next job.
                    mBxProgrammer.ChipWorkData.ByteOrder = GlobalProgrammerSettings.ByteOrderAt16BitChips

                    ' An exception while starting the job is shown as a message and ends the run
                    ' as a fault. Failures that happen after the start arrive through WorkDone.
                    mBxProgrammer.DoProgrammerJob(Job, progressBar)
                Catch ex As Exception
                    BxMsgBox.ShowDialog(ex.Message)
                    CancelJobQueueByFault(True) : Exit Sub
                End Try

            End If

            ' Recorded only for jobs that reach this point. Retry in ProgrammerWorkDone and the
            ' copy switch above both read it.
            LastProcessJob = ProcessJob

        End Sub

        ''' <summary>
        ''' A Nothing bar is ignored. This covers the steps StartJobQueue inserted, which have no
        ''' bar of their own.
        ''' </summary>
        Private Sub SetProgressBar(ProgressBar As BxPercentProgressBar, Visible As Boolean, Value As Integer)
            If Not ProgressBar Is Nothing Then
                ProgressBar.Visible = Visible
                ProgressBar.Value = Value
            End If
        End Sub

        Private Sub ProgrammerMemoryChanged(sender As Object, MemoryName As String) Handles mBxProgrammer.JobMemoryChanged

        End Sub

        ''' <summary>
        ''' Holds the read document when a chip copy goes to a destination chip of a different
        ''' variant.
        ''' </summary>
        Private DataToCopy As BxBinaryDocument


        ''' <summary>
        ''' Runs when a programmer job ends. It checks for an error, then for a cancel, then judges
        ''' the result for the job type, and on success notifies the observer and starts the next
        ''' job.
        ''' </summary>
        Private Sub ProgrammerWorkDone(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles mBxProgrammer.WorkDone

            ' This local variable hides the field, so within this method every use refers to the
            ' programmer that raised the event.
            Dim mBxProgrammer As BXProgrammer = CType(sender, BXProgrammer)

            Dim ChipWorkData As BxChipWorkData = CType(sender, BXProgrammer).ChipWorkData

            ' An exception from the background work is shown with a plain MessageBox and ends the
            ' run as a fault.
            If Not e.Error Is Nothing Then

                MessageBox.Show(e.Error.Message)
                CancelJobQueueByFault(True)
                Exit Sub
            End If

            ' A cancelled job only informs the observer. No further job is started here, and the
            ' queue is not cleared here.
            If e.Cancelled Then
                mJobQueueEventObserver.AsyncProgrammerJobStopped(Me)
                Exit Sub
            End If

            ' Each finished step is logged with its success flag and elapsed milliseconds before
            ' the type-specific handling below.
            If Not mJobLogView Is Nothing Then
                mJobLogView.LogFinishProcessStep(mBxProgrammer, ChipWorkData.JobFinishedSuccessfully, mBxProgrammer.JobTimeMilliSeconds)
            End If

            Select Case ChipWorkData.JobType
                Case BxProgrammerJob.ReadSignatur
                    If Not ChipWorkData.JobFinishedSuccessfully Then

                        Dim ChipIdsExpected As String = ""
                        Dim ChipIdsRead As String = ChipWorkData.ReadSignatureResult

                        ' Each expected signature is converted with ConvertToHex and followed by a
                        ' space, so the list reads as space-separated values.
                        For i As Integer = 0 To ChipWorkData.SelectedChipVariantData.SignatureCount - 1
                            ChipIdsExpected += ConvertToHex(ChipWorkData.SelectedChipVariantData.Signature(i).Data, 2, True) + " "
                        Next

                        Dim StrMsg As String = StringProvider.Strings.Chip.Methods.SignatureIdentify.ChipIdsExpected & " " & ChipIdsExpected & System.Environment.NewLine
                        StrMsg &= StringProvider.Strings.Chip.Methods.SignatureIdentify.ChipIdsRead & " " & ChipIdsRead

                        ' When more jobs are waiting, the user may abort, retry or ignore. Ignore
                        ' has no case here, so it falls through and the queue goes on.
                        If ProcessJobQueue.Count > 0 Then
                            StrMsg = StringProvider.Strings.Chip.Methods.SignatureIdentify.ChipSignatureDoesntFitCancelRetryIgnore & System.Environment.NewLine & StrMsg
                            Select Case BxMsgBox.ShowDialog(StrMsg, MessageBoxButtons.AbortRetryIgnore, Nothing, MessageBoxDefaultButton.Button1, Nothing, mBxProgrammer.DeviceName & " (" & mBxProgrammer.SerialNumber & ")", Nothing)
                                Case System.Windows.Forms.DialogResult.Abort
                                    CancelJobQueueByFault(True)
                                    Exit Sub

                                Case System.Windows.Forms.DialogResult.Retry
                                    ' Retry runs the same process job again without its progress
                                    ' bar. The result comes back through this handler.
                                    DoProcessJob(LastProcessJob, Nothing)
                                    Exit Sub

                            End Select
                        Else
                            ' A mismatch on the last job only informs the user and ends the run
                            ' with abortFurtherCopies False.
                            StrMsg = StringProvider.Strings.Chip.Methods.SignatureIdentify.ChipSignatureDoesntFit & System.Environment.NewLine & StrMsg
                            BxMsgBox.ShowDialog(StrMsg, MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, mBxProgrammer.DeviceName & " (" & mBxProgrammer.SerialNumber & ")", Nothing)
                            CancelJobQueueByFault(False)
                            Exit Sub
                        End If
                    Else
                        If mShowMessageAtSuccessfullyJobs Then BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Methods.SignatureIdentify.ChipSignatureFits)
                    End If
                Case BxProgrammerJob.CheckChipIsEmpty
                    If Not ChipWorkData.JobFinishedSuccessfully Then
                        BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Methods.CheckEmpty.ChipIsntEmpty, MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, mBxProgrammer.DeviceName & " (" & mBxProgrammer.SerialNumber & ")", Nothing)
                        CancelJobQueueByFault(False)
                        Exit Sub
                    Else
                        If mShowMessageAtSuccessfullyJobs Then BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Methods.CheckEmpty.ChipIsEmpty)
                    End If
                Case BxProgrammerJob.ReadChip
                    If Not mJobLogView Is Nothing Then mJobLogView.LogAddChecksum(mBxProgrammer, BxProcessJob.ReadChipDataIntoBuffer)
                    If Not ChipOptionSettingsForReadingOptionFlags Is Nothing Then ' apply option flags from read chip to program or verify job 

                        Dim ChipMemory As BxChipMemory
                        Dim MethodParameters As Collection(Of BxChipMethodParameterUserSpecific)

                        ' For every chip memory, option-flag parameters are taken from its read
                        ' method (the code-snippet variant when code snippets are used) and
                        ' written into the stored settings.
                        For memoryIndex As Integer = 0 To mBxProgrammer.ChipWorkData.ChipData.ChipMemories.Count - 1

                            If mBxProgrammer.UsesCodeSnippets Then
                                MethodParameters = mBxProgrammer.ChipWorkData.ChipData.ChipMemories(memoryIndex).ReadChipCodeSnippetMethod.UserOptionMethodParameters
                            Else
                                MethodParameters = mBxProgrammer.ChipWorkData.ChipData.ChipMemories(memoryIndex).ReadChipMethod.UserOptionMethodParameters
                            End If

                            For Each ReadChipParameter As BxChipMethodParameterUserSpecific In MethodParameters
                                ' Only parameters numbered 512 or higher are treated as option
                                ' flags. For example, a read parameter 512 "X" with value 1 sets
                                ' UserValue 1 on every stored parameter numbered 512 and named "X"
                                ' in that memory's methods.
                                If ReadChipParameter.ParameterNumber >= 512 Then ' option flags
                                    ChipMemory = ChipOptionSettingsForReadingOptionFlags.ChipMemories(memoryIndex)
                                    For methodIndex As Integer = 0 To ChipMemory.ChipMemoryMethods.Count - 1

                                        If mBxProgrammer.UsesCodeSnippets Then
                                            ' Reassigning MethodParameters here does not disturb
                                            ' the outer loop, because For Each evaluates its
                                            ' collection once when it starts.
                                            MethodParameters = ChipOptionSettingsForReadingOptionFlags.ChipMemories(memoryIndex).ChipCodeSnippetMethods(methodIndex).UserOptionMethodParameters
                                        Else
                                            MethodParameters = ChipOptionSettingsForReadingOptionFlags.ChipMemories(memoryIndex).ChipMemoryMethods(methodIndex).UserOptionMethodParameters

                                        End If

                                        For Each UserOptionMethodParameter As BxChipMethodParameterUserSpecific In MethodParameters
                                            ' The number and the name must both match. Parameters
                                            ' with the same number but a different name keep their
                                            ' values.
                                            If UserOptionMethodParameter.ParameterNumber = ReadChipParameter.ParameterNumber _
                                                And UserOptionMethodParameter.ParameterName = ReadChipParameter.ParameterName Then
                                                UserOptionMethodParameter.UserValue = ReadChipParameter.UserValue
                                            End If
                                        Next
                                    Next
                                End If
                            Next
                        Next

                    End If

                    ' A failed read is judged after the flags are written back, so the flags from
                    ' a failed read are still copied.
                    If Not ChipWorkData.JobFinishedSuccessfully Then

                        CancelJobQueueByFault(False) : Exit Sub

                    End If
                ' A failed verify offers abort, retry or ignore when more jobs are waiting. When
                ' it was the last job it is treated as abort, and ignoring lets the queue go on.
                Case BxProgrammerJob.VerifyChip
                    If ChipWorkData.JobFinishedSuccessfully Then
                        If Not mJobLogView Is Nothing Then mJobLogView.LogAddChecksum(mBxProgrammer, BxProcessJob.VerifyDestinationChipDataWithBuffer)
                        If mShowMessageAtSuccessfullyJobs Then BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Methods.Verify.ChipDataEqual())
                    Else
                        Dim StrMsg As String = StringProvider.Strings.Chip.Methods.Verify.VerifyFailedVisualizationTool
                        Dim dialogResult As DialogResult
                        If ProcessJobQueue.Count > 0 Then
                            dialogResult = BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Methods.Verify.VerifyFailCancelRetryIgnore, MessageBoxButtons.AbortRetryIgnore, Nothing, MessageBoxDefaultButton.Button1, Nothing, mBxProgrammer.DeviceName & " (" & mBxProgrammer.SerialNumber & ")", Nothing)
                        Else
                            dialogResult = DialogResult.Abort
                        End If
                        If dialogResult = System.Windows.Forms.DialogResult.Abort Then
                            ' Unless suppressed, abort offers a difference view built from the
                            ' work data, using the bytes per address of the first memory. The run
                            ' ends as a fault either way.
                            If Not _supressErrorDialog Then
                                dialogResult = BxMsgBox.ShowDialog(StrMsg, MessageBoxButtons.YesNo)
                                If dialogResult = System.Windows.Forms.DialogResult.Yes Then
                                    Dim DiffControl As New DiffControl()
                                    DiffControl.SetBytesPerWord(ChipWorkData.ChipData.ChipMemories(0).BytesPerAddress)
                                    DiffControl.DetectDifferences(ChipWorkData)
                                    DiffControl.Show()
                                    DiffControl.BringToFront()
                                End If
                            End If
                            CancelJobQueueByFault(False)
                            Exit Sub
                        End If
                        If dialogResult = System.Windows.Forms.DialogResult.Retry Then
                            DoProcessJob(LastProcessJob, Nothing)
                            Exit Sub
                        End If
                    End If

                Case BxProgrammerJob.EraseChip
                    ' Erase, program, pin-test, ISP supply test and option-verify failures end the
                    ' run with abortFurtherCopies False, without a dialog of their own.
                    If Not ChipWorkData.JobFinishedSuccessfully Then CancelJobQueueByFault(False) : Exit Sub

                Case BxProgrammerJob.ProgramChip, BxProgrammerJob.ProgramAfterVerify
                    If Not ChipWorkData.JobFinishedSuccessfully Then
                        CancelJobQueueByFault(False)
                        Exit Sub
                    End If


                Case BxProgrammerJob.ProtectChip
                    If ChipWorkData.JobFinishedSuccessfully Then
                        If mShowMessageAtSuccessfullyJobs Then BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Methods.Protect.ChipProtectionDone)
                    Else
                        CancelJobQueueByFault(False) : Exit Sub
                    End If

                Case BxProgrammerJob.UnprotectChip
                    If ChipWorkData.JobFinishedSuccessfully Then
                        If mShowMessageAtSuccessfullyJobs Then BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Methods.Unprotect.ChipUnprotectionDone)
                    Else
                        CancelJobQueueByFault(False) : Exit Sub
                    End If

                Case BxProgrammerJob.PinConnectionTest
                    If Not ChipWorkData.JobFinishedSuccessfully Then CancelJobQueueByFault(False) : Exit Sub

                Case BxProgrammerJob.IspSupplyVoltageTest
                    If Not ChipWorkData.JobFinishedSuccessfully Then CancelJobQueueByFault(False) : Exit Sub

                Case BxProgrammerJob.VerifyChipOptions
                    If Not ChipWorkData.JobFinishedSuccessfully Then CancelJobQueueByFault(False) : Exit Sub

                Case BxProgrammerJob.CheckChipIsInserted
                    ' action before or after program; do nothing

                Case BxProgrammerJob.WaitForProductionControlStartButton, BxProgrammerJob.WaitForChipInserted, BxProgrammerJob.WaitForChipRemoved
                    ' Waiting jobs notify the observer and chain directly, exactly like the shared
                    ' ending below.
                    mJobQueueEventObserver.QueueJobFinished(Me)
                    DoNextJob()
                    Return

                ' An unknown job type is reported to the user and then raised as an exception. It
                ' never reaches the shared ending.
                Case Else
                    BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Methods.UnknownFunction)
                    Throw New BxErrors.ChipMethodNotRecognized

            End Select

            ' Reached on success and on Ignore. The observer hears that the step finished before
            ' the next job starts.
            Me.mJobQueueEventObserver.QueueJobFinished(Me)
            DoNextJob()
        End Sub

        ''' <summary>
        ''' The process job behind the programmer job now running. Retry replays it, and a copy uses
        ''' it to switch variants.
        ''' </summary>
        Private LastProcessJob As BxProcessJob


        ''' <summary>
        ''' Shows the programmer's current progress bar and sets it to the percentage reported. A
        ''' Nothing bar is ignored.
        ''' </summary>
        Private Sub BxProgressStep(sender As Object, percentDone As Integer) Handles mBxProgrammer.ProgressStep
            If Not mBxProgrammer.CurrentProgressBar Is Nothing Then
                mBxProgrammer.CurrentProgressBar.Visible = True
                mBxProgrammer.CurrentProgressBar.Value = percentDone
            End If
        End Sub

    End Class

End Namespace
