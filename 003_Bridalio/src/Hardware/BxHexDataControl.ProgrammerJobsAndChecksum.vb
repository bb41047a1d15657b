' Lists connected programmers in a drop-down, turns a chosen job set into a programmer job queue,
' and keeps the checksum display and the status-bar selection boxes in step with the active hex
' editor. A job runs in this order: DoSingleProcessJob or a caller fills ProcessJobList,
' DoProcessJob validates and prepares the programmer's read and program documents, queues the
' jobs, and JobFinished restores the UI and may run the same list again while auto-repeat is on.
' Checksums run in the background. Notify receives the result, and the ChecksumCalcInWork and
' ChecksumCalcRequest flags merge overlapping requests. Paired flags stop the editor selection and
' the status number boxes from updating each other in a loop.
Imports System.Collections.ObjectModel
Imports Bridalio.Localizer
Imports Bridalio.Localizer.StringProvider

Namespace Hardware
Partial Public Class BxHexDataControl
    Inherits System.Windows.Forms.UserControl
    Implements IJobQueueEventObserver, ILanguageObserver, [Shared].iObserver

#Region "Programmer / Chip Auswahl "

    'Durchsucht die angeschlossenen USB Geräte nach Programmern und
    'füllt die Programmer Combobox mit Einträgen
    Private Sub FillComboBoxWithActiveProgrammers()
        ' The selection is refreshed first so that the Checked mark set below matches the
        ' programmer that is actually still selected.
        TestAndRefreshProgrammerSelection()

        DevicesButton.DropDownItems.Clear()

        If BxUsbDeviceManager.Singleton.Count > 0 Then
            For i As Integer = 0 To BxUsbDeviceManager.Singleton.Count - 1
                ' Each menu item keeps its programmer in Tag so ChooseProgrammer can read it back.
                ' Null entries are skipped, so a non-zero count can still leave the menu empty.
                Dim Programmer As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(i)
                If Programmer IsNot Nothing Then
                    Dim mDevice As New ToolStripMenuItem
                    mDevice.Text = Programmer.DeviceName & " (" & Strings.Chip.SerialNumbers.SerialNumberAbbreviation & Programmer.SerialNumber & ")"
                    mDevice.Tag = Programmer
                    mDevice.Checked = Programmer Is SelectedProgrammer
                    AddHandler mDevice.Click, AddressOf ChooseProgrammer
                    DevicesButton.DropDownItems.Add(mDevice)
                End If
            Next
        Else
            ' Fehlermeldung eintragen
            Dim noDeviceFoundItem As New ToolStripMenuItem
            ' This placeholder item has no click handler and its Tag is Nothing, so choosing it
            ' selects nothing.
            noDeviceFoundItem.Text = Strings.Programmer.NoBridalioProgrammerDetected()
            noDeviceFoundItem.Tag = Nothing
            DevicesButton.DropDownItems.Add(noDeviceFoundItem)
        End If

        DevicesButton.ToolTipText = Strings.Programmer.ConnectedProgrammers
        ' The action buttons depend only on the device count, not on a selected programmer.
        ' CheckValidOperations then applies the finer per-chip rules.
        Dim programmerConnected As Boolean = BxUsbDeviceManager.Singleton.Count > 0
        BlinkLEDButton.Enabled = programmerConnected
        AutoIdentifyChipButton.Enabled = programmerConnected
        ProgramProcessButton.Enabled = programmerConnected
        ReadProcessButton.Enabled = programmerConnected
        AutoIdentifyChipButton2.Enabled = programmerConnected
        CheckValidOperations()
        RefreshSocketImage()
    End Sub

    ''' <summary>
    ''' Opens the parent menu and then the devices drop-down, and highlights the first entry. The
    ''' 200 ms sleeps block the UI thread between steps. The method only runs when the menu has at
    ''' least one item, which may be the placeholder.
    ''' </summary>
    Private Sub OpenDevicesMenuToChooseProgrammer()
        If DevicesButton.DropDownItems.Count > 0 Then
            '' Simulate to click menu to enable that all menu items are generated 
            ProgrammerMenu.Select()
            System.Threading.Thread.Sleep(200)
            ProgrammerMenu.ShowDropDown()
            DevicesButton.Select()
            System.Threading.Thread.Sleep(200)
            DevicesButton.ShowDropDown()
            DevicesButton.DropDownItems(0).Select()
        End If
    End Sub

#End Region

#Region "Jobs abarbeiten"

    ''' <summary>
    ''' Returns True only with a selected programmer and a chip variant ID above the invalid
    ''' constant. In each failing case it shows a message and opens the matching chooser.
    ''' </summary>
    Private Function ValidateSelections() As Boolean
        TestAndRefreshProgrammerSelection()
        If (SelectedProgrammer IsNot Nothing) And ChipVariantID > BxConst.InvalidChipVariantID Then
            Return True
        Else
            If SelectedProgrammer Is Nothing Then
                Windows.Forms.BxMsgBox.ShowDialog(Strings.Programmer.PleaseChooseAConnectedProgrammer())
                OpenDevicesMenuToChooseProgrammer()
                Return False
            ElseIf ChipVariantID = BxConst.InvalidChipVariantID Then
                Windows.Forms.BxMsgBox.ShowDialog(Strings.Chip.Process.PleaseChooseAChip())
                ChooseChip(Me, System.EventArgs.Empty)
                Return False
            End If
        End If
        ' Reached only when a programmer is selected and the chip variant ID is below the invalid
        ' constant. That case returns False without a message.
        Return False
    End Function

    ''' <summary>
    ''' Clears the repeat stop flag and replaces the shared ProcessJobList with this one job.
    ''' JobFinished reruns the same list during auto-repeat.
    ''' </summary>
    Private Sub DoSingleProcessJob(ByVal ProcessJob As BxProcessJob)
        StopRepeatingJobs = False
        ProcessJobList.Clear()
        ProcessJobList.Add(ProcessJob)
        ' Setting protection bits gets a follow-up option-verify job, but only when the database
        ' reports that this chip, model and code-snippet mode support reading chip options.
        If (ProcessJob = BxProcessJob.SetProtectionBits) And (SelectedProgrammer IsNot Nothing) Then
            If mDb.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.ReadChipOptions, SelectedProgrammer.DeviceModel, SelectedProgrammer.UsesCodeSnippets) Then
                'Wenn die Sicherungsbits geschrieben werden sendet der Programmer anschliessend die Datenbytes erneut, es wird 
                'bei einem weiteren Durchlauf die Signatur gelesen und abgeglichen
                ProcessJobList.Add(BxProcessJob.VerifyChipOptions)
            End If
        End If
        DoProcessJob(ProcessJobList)
    End Sub

    ''' <summary>
    ''' ProcessJobList here is a parameter, but JobFinished passes the shared field, so both paths
    ''' normally hand in the same collection. Returns True once the queue has started, and False
    ''' when validation, the readiness check, the user or preparation stops the job.
    ''' </summary>
    Private Function DoProcessJob(ByVal ProcessJobList As Collections.ObjectModel.Collection(Of BxProcessJob)) As Boolean
        If Not ValidateSelections() Then
            Return False
        End If
        Try
            ' device bereit ?      
            If Not BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(SelectedProgrammer, False) Then
                FillComboBoxWithActiveProgrammers()
            End If
            If Not BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(SelectedProgrammer, True) Then
                Return False
            End If

            ' Replacing the editor's content with read data would discard unsaved edits, so the
            ' user must confirm first.
            If (ActiveHexEditor IsNot Nothing) AndAlso ReadJobReadIntoActiveEditorButton.Checked And ActiveHexEditor.IsModified Then
                If Windows.Forms.BxMsgBox.ShowDialog(Strings.Documents.EditorContainsUnsavedModifications(), MessageBoxButtons.YesNo) = DialogResult.No Then
                    Return False
                End If
            End If

            StopButton.Enabled = True
            ' When the application's product name matches this value, the chip variant is cleared
            ' before it is set again. This forces the programmer to take the variant afresh on
            ' every run.
            If My.Application.Info.ProductName = "Prog-Production" Then
                SelectedProgrammer.SetChipVariant(BxConst.InvalidChipVariantID, "")
            End If

            SelectedProgrammer.SetChipVariant(ChipVariantID, ChipVariantName)
            ' Without chip work data there is nothing to read into or program from, so the job
            ' stops here. StopButton stays enabled in that case.
            If (SelectedProgrammer.ChipWorkData Is Nothing) OrElse (SelectedProgrammer.ChipWorkData.ChipData Is Nothing) Then
                Return False
            End If

            ' Resets per-run state so that documents from an earlier run are not reused. The
            ' blocks below set only what the current job list needs.
            mShowProgrammerChipWorkDataAfterJobFinished = False
            mHexEditorLiveReadTarget = Nothing
            SelectedProgrammer.ChipWorkData.ReadDataBinaryDocument = Nothing
            SelectedProgrammer.ChipWorkData.ProgramDataBinaryDocument = Nothing

            ' ReadDataBinaryDocument und ProgramDataBinaryDocument setzen um Bytes aus externen Datei einzubeziehen (BIN/HEX)
            If ProcessJobList.Contains(BxProcessJob.CheckChipIsEmpty) Then
                Dim filename As String = [Shared].BXIO.BxTemporaryFileProvider.GetNewTemporaryFile()
                Dim TempDoc As [Shared].BXIO.BxBinaryDocument = New [Shared].BXIO.BxBinaryDocument(filename)
                SelectedProgrammer.ChipWorkData.ReadDataBinaryDocument = TempDoc
            End If

            If ProcessJobList.Contains(BxProcessJob.ProgramChipDataWithBuffer) Or
                        ProcessJobList.Contains(BxProcessJob.VerifyDestinationChipDataWithBuffer) Then
                ' Program and verify-with-buffer jobs work on a new BxBinaryDocument built from
                ' the active editor's document.
                Dim doc As [Shared].BXIO.BxBinaryDocument = ActiveHexEditor.Document.BinaryDocument
                SelectedProgrammer.ChipWorkData.ProgramDataBinaryDocument = New [Shared].BXIO.BxBinaryDocument(doc)
            End If

            If ProcessJobList.Contains(BxProcessJob.ReadChipDataIntoBuffer) Then
                mShowProgrammerChipWorkDataAfterJobFinished = True

                ' When the first memory region is larger than 1,048,576 bytes (1024 × 1024), the
                ' checksum is switched off before the read.
                If SelectedProgrammer.ChipWorkData.ChipData.ChipMemories(0).ByteCount > 1024 * 1024 Then
                    ChecksumButton(ChecksumOffButton)
                End If

                If (ActiveHexEditor IsNot Nothing) And (ReadJobReadIntoActiveEditorButton.Checked Or ReadJobReadAdditionallyButton.Checked) Then
                    ' Three read targets exist: replace the active editor (a new editor on the
                    ' same tab), read live into the active editor as well, or read into a
                    ' temporary file when no editor option applies.
                    If ReadJobReadIntoActiveEditorButton.Checked Then
                        ' The editor's document is removed and a new one is built on the same tab
                        ' page. The assignment at 165 requires mHexEditorLiveReadTarget to be set
                        ' by then.
                        Dim DocumentTabPage As TabPage = TryCast(ActiveHexDataDocument.Parent, TabPage)
                        DocumentTabPage.Controls.Remove(ActiveHexDataDocument)
                        NewHexEditor(DocumentTabPage, True)
                    Else
                        mHexEditorLiveReadTarget = ActiveHexEditor
                    End If
                    SelectedProgrammer.ChipWorkData.ReadDataBinaryDocument = mHexEditorLiveReadTarget.Document.BinaryDocument
                Else
                    Dim TempDoc As [Shared].BXIO.BxBinaryDocument = New [Shared].BXIO.BxBinaryDocument([Shared].BXIO.BxTemporaryFileProvider.GetNewTemporaryFile())
                    SelectedProgrammer.ChipWorkData.ReadDataBinaryDocument = TempDoc
                End If

                ' The handler is removed before it is added so that repeated runs never subscribe
                ' twice and fire progress updates more than once.
                RemoveHandler SelectedProgrammer.ProgressStep, AddressOf ProgrammerReadJobProgress
                AddHandler SelectedProgrammer.ProgressStep, AddressOf ProgrammerReadJobProgress
            End If

            If ProcessJobList.Contains(BxProcessJob.VerifySourceChipDataWithBuffer) Then
                ' Source verification compares against whatever document was set as the read
                ' target above, using it as the program data.
                SelectedProgrammer.ChipWorkData.ProgramDataBinaryDocument = SelectedProgrammer.ChipWorkData.ReadDataBinaryDocument
            End If

            SelectedProgrammer.JobQueue.SetSourceChipVariant(ChipVariantID, ChipVariantName)
            SelectedProgrammer.JobQueue.SetDestinationChipVariant(ChipVariantID, ChipVariantName)

            ' The pin contact test is queued before the user's jobs. It runs only on a BX48
            ' without ISP access, and only when both the toolbar toggle and the global setting are
            ' on. A read job tests the source chip, and any other job tests the destination chip.
            If SelectedProgrammer.DeviceModel = BxDeviceModel.BX48 AndAlso
                    Not SelectedProgrammer.ChipWorkData.ChipWorkDataSettings.IspAccess AndAlso
                    PinContactTestButton.Checked And GlobalProgrammerSettings.TestPinContacts Then

                If mShowProgrammerChipWorkDataAfterJobFinished Then
                    SelectedProgrammer.JobQueue.AddToJobQueue(BxProcessJob.PinConnectionTestSourceChip, Nothing)
                Else
                    SelectedProgrammer.JobQueue.AddToJobQueue(BxProcessJob.PinConnectionTestDestinationChip, Nothing)
                End If
            End If

            GlobalProgrammerSettings.DebugMsgBoxAfterFirstTransfer = DebugMsgBoxAfteFirstTransferButton.Checked
            ' Die Prüfung das die Datengröße nicht größer ist als der Speicher darf nicht mehr gemacht werden. Immer ROM Start Adresse 0 zugrundelegen
            If SelectedProgrammer.ChipWorkData.ProgramDataBinaryDocument IsNot Nothing Then
                With SelectedProgrammer.ChipWorkData.ProgramDataBinaryDocument
                    ' Memory options are derived from the program data at start address 0, as the
                    ' comment above requires.
                    BxProgrammerUtilities.GetMemoryOptionsFromData(SelectedProgrammer.ChipWorkData.ProgramDataBinaryDocument,
                                                                    0,
                                                                    mChipOptionSettings.ChipMemories,
                                                                    mChipOptionSettings.LastDataSourceFileInfo,
                                                                ProcessControlMode.HexEditor,
                                                                SelectedProgrammer.UsesCodeSnippets)
                End With
            End If

            For Each jobbefehl As BxProcessJob In ProcessJobList
                SelectedProgrammer.JobQueue.AddToJobQueue(jobbefehl, MainProgressbar)
            Next
            ' The queue treats the run as a single job only with exactly one job and auto-repeat
            ' off. For example, a set-protection-bits run that gained the verify job counts as
            ' two.
            Dim isSingleJob As Boolean = ProcessJobList.Count = 1
            If AutoRepeatUntilStopButton.Checked Then isSingleJob = False

            ' The <Active/>-programmer changes the selection on the StatusBar (especially 
            ' if the "debug mode" is switched on. Therefore the current selection is frozen 
            StatusPositionLabel.Visible = False
            StatusToLabel.Visible = False
            StatusSelectionStartNumberbox.Visible = False
            StatusSelectionEndNumberbox.Visible = False

            ' Selectionslabels müssen neu gesetzt werden, da sich die Bildlaufleiste ausgeblendet hat
            ResizeStatusLabelReplacement()

            ' Starting the queue is asynchronous. JobFinished handles completion, so True here
            ' means the jobs have started, not that they have finished.
            SelectedProgrammer.JobQueue.StartJobQueue(Me, JobLogView, mChipOptionSettings, mSerialNumberSet, isSingleJob, False, True)
            Return True
        Catch ex As Exception
            ' Any failure while preparing the run rolls back the stop button and clears the
            ' programmer's chip variant so the next run starts clean.
            StopButton.Enabled = False
            If SelectedProgrammer IsNot Nothing Then SelectedProgrammer.SetChipVariant(BxConst.InvalidChipVariantID, "")
            Windows.Forms.BxMsgBox.ShowDialog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' An editor is opened only when no live target exists, which is the temporary-file read case.
    ''' The next line requires OpenAndActivateHexeditorDocument to have set
    ''' mHexEditorLiveReadTarget.
    ''' </summary>
    Private Sub CreateNewHexEditorForReadedDataIfNeccessary()
        If mHexEditorLiveReadTarget Is Nothing Then

            OpenAndActivateHexeditorDocument(SelectedProgrammer.ChipWorkData.ChipData.FullName, True)
            ' The editor stays read-only while data streams in. JobFinished sets it writable again
            ' after the final display.
            mHexEditorLiveReadTarget.Readonly = True
        End If
    End Sub

    Private Sub UnlockEditors()
    End Sub

    ''' <summary>
    ''' Puts the UI back in its idle state: no job in progress, stop disabled, yellow LED off,
    ''' progress bar hidden, and status selection boxes shown again.
    ''' </summary>
    Private Sub JobFinished()
        ProcessInWork = BxProcessJob.None
        StopButton.Enabled = False
        System.Windows.Forms.Cursor.Current = Cursors.Default
        If SelectedProgrammer IsNot Nothing Then SelectedProgrammer.SetYellowLedOffIfOn()
        MainProgressbar.Value = 0
        MainProgressbar.Visible = False

        StatusPositionLabel.Visible = True
        StatusToLabel.Visible = True
        StatusSelectionStartNumberbox.Visible = True
        StatusSelectionEndNumberbox.Visible = True

        ' Read data is shown only after the last run. With auto-repeat on and not stopped, the
        ' display is skipped and the flag stays set for the next run. With auto-repeat off, or
        ' after Stop, the data is shown once.
        If mShowProgrammerChipWorkDataAfterJobFinished And Not (AutoRepeatUntilStopButton.Checked And Not StopRepeatingJobs) Then
            mShowProgrammerChipWorkDataAfterJobFinished = False
            ShowProgrammerChipWorkData(SelectedProgrammer)
            RemoveHandler SelectedProgrammer.ProgressStep, AddressOf ProgrammerReadJobProgress
            UpdateUndoRedoButtons()
            TriggerChecksumCalc()
            UpdateButtonProperties()
            mHexEditorLiveReadTarget.Readonly = False
        End If

        UnlockEditors()

        ' Observers are told before any repeat starts, so they see each finished run.
        RaiseEvent ProcessFinished(Me, System.EventArgs.Empty)

        If AutoRepeatUntilStopButton.Checked And Not StopRepeatingJobs Then
            ' DoEvents lets pending clicks, such as Stop setting StopRepeatingJobs, take effect
            ' before the next run is queued.
            System.Windows.Forms.Application.DoEvents()
            DoProcessJob(ProcessJobList)
        End If
    End Sub

    ''' <summary>
    ''' Throttles live display during a read. Nothing is refreshed until the read document's end
    ''' position passes 2048 bytes, and after that refreshes are at least 500 ms apart.
    ''' </summary>
    Private Sub ProgrammerReadJobProgress(ByVal sender As Object, ByVal percentDone As Integer)
        If Me.mShowProgrammerChipWorkDataAfterJobFinished Then
            Dim Programmer As BXProgrammer = TryCast(sender, BXProgrammer)

            If Programmer IsNot Nothing AndAlso Programmer.ChipWorkData.ReadDataBinaryDocument.Seek(0, IO.SeekOrigin.End) > 2048 Then
                ProgressTimeSpan = Date.Now - LastProgressTime
                If ProgressTimeSpan.TotalMilliseconds > 500 Then
                    ShowProgrammerChipWorkData(Programmer)
                    LastProgressTime = Date.Now
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Points the live editor at the programmer's read document and clears its modified flag, so
    ''' data that was just read is not treated as a user edit.
    ''' </summary>
    Private Sub ShowProgrammerChipWorkData(ByVal Programmer As BXProgrammer)
        CreateNewHexEditorForReadedDataIfNeccessary()
        mHexEditorLiveReadTarget.Document.BinaryDocument = Programmer.ChipWorkData.ReadDataBinaryDocument
        mHexEditorLiveReadTarget.Refresh()
        mHexEditorLiveReadTarget.Document.SetModified(False)
    End Sub

    ''' <summary>
    ''' Starts one background checksum for the active editor's document. A request made while a
    ''' calculation is running only sets ChecksumCalcRequest. Notify then starts one more run when
    ''' the current one ends, so any number of requests are merged into one.
    ''' </summary>
    Private Sub TriggerChecksumCalc()
        If ChecksumCalcInWork Then
            ChecksumCalcRequest = True
            Return
        End If

        ' While file-change operations are pending, the calculation is tried again after 500 ms
        ' through the later-timer instead of running now.
        If Windows.Forms.BxFileChangeObserver.PendlingOperations <> 0 Then
            mCalculateChecksumLaterTimer.Interval = 500
            mCalculateChecksumLaterTimer.Start()
            Return
        End If

        If ActiveHexEditor IsNot Nothing Then
            ' Documents larger than Integer.MaxValue bytes are not checksummed. The checksum
            ' option is switched off and the menu shows only its title.
            If ActiveHexEditor.Document.ByteCount > Integer.MaxValue Then
                SetChecksumButton(ChecksumOffButton)
                ChecksumMenu.Text = Strings.Numbers.Checksum.Title
            Else
                ChecksumCalcInWork = True
                ' Comparing True with each button's Checked state picks the first checked option
                ' in this order. The Off option ends the calculation without starting it.
                Dim CurrentSelection As Boolean = True
                Dim CurrentAlgorithm As [Shared].Security.ChecksumProvider.HashAlgorithm
                If CurrentSelection = ChecksumSumButton.Checked Then
                    CurrentAlgorithm = [Shared].Security.ChecksumProvider.HashAlgorithm.Sum
                ElseIf CurrentSelection = ChecksumSum32Button.Checked Then
                    CurrentAlgorithm = [Shared].Security.ChecksumProvider.HashAlgorithm.Sum32
                ElseIf CurrentSelection = ChecksumMD5Button.Checked Then
                    CurrentAlgorithm = [Shared].Security.ChecksumProvider.HashAlgorithm.MD5
                ElseIf CurrentSelection = ChecksumSha1Button.Checked Then
                    CurrentAlgorithm = [Shared].Security.ChecksumProvider.HashAlgorithm.SHA1
                ElseIf CurrentSelection = ChecksumCRC32Button.Checked Then
                    CurrentAlgorithm = [Shared].Security.ChecksumProvider.HashAlgorithm.CRC32
                ElseIf CurrentSelection = ChecksumEPT1CRC16Button.Checked Then
                    CurrentAlgorithm = [Shared].Security.ChecksumProvider.HashAlgorithm.EPT1CRC16
                ElseIf CurrentSelection = ChecksumOffButton.Checked Then
                    ChecksumMenu.Text = Strings.Numbers.Checksum.Title
                    ChecksumCalcInWork = False
                    Return
                End If
                ' The "calculating" text appears only if the result takes longer than 100 ms,
                ' because Notify stops this timer as soon as the result arrives.
                mChecksumInWorkTimer.Interval = 100
                mChecksumInWorkTimer.Start()
                [Shared].Security.ChecksumProvider.CalculateChecksumInBackground(CurrentAlgorithm, ActiveHexEditor.Document.BinaryDocument, Me)
            End If
        Else
            ChecksumMenu.Text = Strings.Numbers.Checksum.Title
            ChecksumCalcInWork = False
        End If
    End Sub

    Private Sub ChecksumInWork() Handles mChecksumInWorkTimer.Tick
        ChecksumMenu.Text = Strings.WithColon(Strings.Numbers.Checksum.Title) & " " & Strings.Common.Calculating
        mChecksumInWorkTimer.Stop()
    End Sub

    Private Sub CalculateChecksumLater() Handles mCalculateChecksumLaterTimer.Tick
        mCalculateChecksumLaterTimer.Stop()
        TriggerChecksumCalc()
    End Sub

    ''' <summary>
    ''' A BxUsbDeviceManager sender means the device list changed. A Nothing sender signals that the
    ''' background checksum has finished, and its text is read from
    ''' ChecksumProvider.BackgroundChecksumResult.
    ''' </summary>
    Public Sub Notify(ByVal sender As Object) Implements [Shared].iObserver.Notify
        Select Case True
            Case TypeOf sender Is BxUsbDeviceManager
                FillComboBoxWithActiveProgrammers()
            Case sender Is Nothing
                mChecksumInWorkTimer.Stop()
                ChecksumMenu.Text = Strings.WithColon(Strings.Numbers.Checksum.Title) & [Shared].Security.ChecksumProvider.BackgroundChecksumResult
                ChecksumCalcInWork = False
                ' A request that arrived during the calculation is served now, against the
                ' document as it is at this moment.
                If ChecksumCalcRequest Then
                    ChecksumCalcRequest = False
                    TriggerChecksumCalc()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Enables each chip action and its job-option toggle according to whether a programmer is
    ''' connected and whether the chip database supports the function. The work is redone only when
    ''' the connection, model, chip variant or code-snippet mode differs from the cached values at
    ''' the end.
    ''' </summary>
    Private Sub CheckValidOperations()
        Dim mCheckModel As BxDeviceModel = BxDeviceModel.NotRecognized
        Dim CheckProgrammerConnected As Boolean
        Dim CheckForCodeSnippetProgrammer As Boolean
        If SelectedProgrammer IsNot Nothing Then
            mCheckModel = SelectedProgrammer.DeviceModel
            CheckProgrammerConnected = True
            CheckForCodeSnippetProgrammer = SelectedProgrammer.UsesCodeSnippets
        End If

        If CheckProgrammerConnected <> mLastProgrammerConnected OrElse mCheckModel <> mLastCheckModel OrElse Not ChipVariantID = mLastChipVariantID Or Not CheckForCodeSnippetProgrammer = mLastForCodeSnippetProgrammer Then
            VerifySignatureButton2.Enabled = CheckProgrammerConnected And mDb.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.ReadSignatur, mCheckModel, CheckForCodeSnippetProgrammer)
            VerifySignatureButton.Enabled = VerifySignatureButton2.Enabled
            WriteJobVerifySignatureButton.Enabled = VerifySignatureButton2.Enabled
            ' Each job-option toggle keeps the user's choice as a Boolean in Tag. It ends up
            ' checked only when it is enabled and that stored choice is True.
            WriteJobVerifySignatureButton.Checked = WriteJobVerifySignatureButton.Enabled And CType(WriteJobVerifySignatureButton.Tag, Boolean)
            ReadJobVerifySignatureButton.Enabled = VerifySignatureButton2.Enabled
            ReadJobVerifySignatureButton.Checked = ReadJobVerifySignatureButton.Enabled And CType(ReadJobVerifySignatureButton.Tag, Boolean)


            EraseButton2.Enabled = CheckProgrammerConnected And mDb.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.EraseChip, mCheckModel, CheckForCodeSnippetProgrammer)
            EraseButton.Enabled = EraseButton2.Enabled
            WriteJobEraseButton.Enabled = EraseButton2.Enabled
            WriteJobEraseButton.Checked = WriteJobEraseButton.Enabled And CType(WriteJobEraseButton.Tag, Boolean)

            ' Empty check, read and compare are all enabled by support for the ReadChip function.
            EmptyCheckButton2.Enabled = CheckProgrammerConnected And mDb.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.ReadChip, mCheckModel, CheckForCodeSnippetProgrammer)
            EmptyCheckButton.Enabled = EmptyCheckButton2.Enabled
            WriteJobEmptyCheckButton.Enabled = EmptyCheckButton2.Enabled
            WriteJobEmptyCheckButton.Checked = WriteJobEmptyCheckButton.Enabled And CType(WriteJobEmptyCheckButton.Tag, Boolean)

            ReadButton2.Enabled = CheckProgrammerConnected And mDb.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.ReadChip, mCheckModel, CheckForCodeSnippetProgrammer)
            ReadButton.Enabled = ReadButton2.Enabled
            ReadJobReadChipButton.Enabled = ReadButton2.Enabled
            ReadJobReadChipButton.Checked = ReadJobReadChipButton.Enabled And CType(ReadJobReadChipButton.Tag, Boolean)

            WriteButton2.Enabled = CheckProgrammerConnected And mDb.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.ProgramChip, mCheckModel, CheckForCodeSnippetProgrammer)
            WriteButton.Enabled = WriteButton2.Enabled
            WriteJobProgramButton.Enabled = WriteButton2.Enabled
            WriteJobProgramButton.Checked = WriteJobProgramButton.Enabled And CType(WriteJobProgramButton.Tag, Boolean)

            CompareButton2.Enabled = CheckProgrammerConnected And mDb.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.ReadChip, mCheckModel, CheckForCodeSnippetProgrammer)
            CompareButton.Enabled = CompareButton2.Enabled
            WriteJobVerifyDataButton.Enabled = CompareButton2.Enabled
            WriteJobVerifyDataButton.Checked = WriteJobVerifyDataButton.Enabled And CType(WriteJobVerifyDataButton.Tag, Boolean)
            ReadJobVerifyDataButton.Enabled = CompareButton2.Enabled
            ReadJobVerifyDataButton.Checked = ReadJobVerifyDataButton.Enabled And CType(ReadJobVerifyDataButton.Tag, Boolean)

            SetProtectionBitsButton2.Enabled = CheckProgrammerConnected And mDb.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.ProtectChip, mCheckModel, CheckForCodeSnippetProgrammer)
            DeleteProtectionBitsButton2.Enabled = CheckProgrammerConnected And mDb.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.UnprotectChip, mCheckModel, CheckForCodeSnippetProgrammer)
            SetProtectionBitsButton.Enabled = SetProtectionBitsButton2.Enabled
            WriteJobSetProtectionBits.Enabled = SetProtectionBitsButton2.Enabled
            WriteJobSetProtectionBits.Checked = WriteJobSetProtectionBits.Enabled And CType(WriteJobSetProtectionBits.Tag, Boolean)

            WriteJobVerifyChipOptions.Enabled = CheckProgrammerConnected And mDb.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.ReadChipOptions, mCheckModel, CheckForCodeSnippetProgrammer)

            'Schreib-Voreinstellungen aus der ChipDatenbank setzen
            If ChipVariantID <> BxConst.InvalidChipVariantID Then
                Dim mChipID As Integer = mDb.GetChipIDFromChipVariantID(ChipVariantID)
                WriteJobProgramButton.Checked = WriteJobProgramButton.Enabled And CType(WriteJobProgramButton.Tag, Boolean) And mDb.GetDataInteger("SELECT ProgramChipWithBufferByDefaultOn FROM Chip WHERE ChipID = " & mChipID, False) <> 0
                WriteJobSetProtectionBits.Checked = WriteJobSetProtectionBits.Enabled And CType(WriteJobSetProtectionBits.Tag, Boolean) And mDb.GetDataInteger("SELECT SetProtectionBitsByDefaultOn FROM Chip WHERE ChipID = " & mChipID, False) <> 0
                WriteJobVerifyChipOptions.Checked = WriteJobVerifyChipOptions.Enabled And CType(WriteJobSetProtectionBits.Tag, Boolean) And mDb.GetDataInteger("SELECT SetProtectionBitsByDefaultOn FROM Chip WHERE ChipID = " & mChipID, False) <> 0
            End If

            DeleteProtectionBitsButton.Enabled = DeleteProtectionBitsButton2.Enabled
            WriteJobRemoveProtectionBitsButton.Enabled = DeleteProtectionBitsButton2.Enabled
            WriteJobRemoveProtectionBitsButton.Checked = WriteJobRemoveProtectionBitsButton.Enabled And CType(WriteJobRemoveProtectionBitsButton.Tag, Boolean)
            ' The cache is updated only inside this branch, so the next call with unchanged inputs
            ' returns without touching any control.
            mLastCheckModel = mCheckModel
            mLastProgrammerConnected = CheckProgrammerConnected
            mLastChipVariantID = ChipVariantID
            mLastForCodeSnippetProgrammer = CheckForCodeSnippetProgrammer
        End If
    End Sub

    ''' <summary>
    ''' Opens the shared find/replace form for the active editor. A selection of at most 1024 bytes
    ''' fills the search box with the bytes as space-separated hex text. For example, two selected
    ''' bytes become two hex groups joined by one space. Larger selections clear the box.
    ''' </summary>
    Private Sub SearchAndReplace()
        If ActiveHexEditor IsNot Nothing Then
            Dim Replace As HexEditorFindReplaceForm = HexEditorFindReplaceForm.GetInstance(ActiveHexEditor)
            Dim SelectedBytes As String = ""
            Replace.Owner = Me.ParentForm
            If ActiveHexEditor.SelectionManager.SelectedSpanOffsetBased.AbsLength <= 1024 Then
                ' For an empty selection the loop runs from 0 to -1, so it does nothing and the
                ' search box keeps its previous text.
                For i As Integer = 0 To CInt(Math.Min(ActiveHexEditor.SelectionManager.SelectionLengthOffsetBased - 1, Integer.MaxValue))
                    SelectedBytes &= [Shared].Formating.ConvertToHex(ActiveHexEditor.SelectionManager.SelectedBytes(i), 2, True) & " "
                Next

                If SelectedBytes <> "" Then Replace.txtSearch.Text = SelectedBytes.Trim
            Else
                Replace.txtSearch.Text = ""
            End If

            Replace.Show()
            Replace.BringToFront()
            Replace.txtSearch.Focus()
        End If
    End Sub

    Private Sub EditorToplineChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' mUpdateOtherHexEditorPosition skips caret and toolbar syncing while another editor's
    ''' position is being adjusted. Button states are updated in every case.
    ''' </summary>
    Private Sub EditorSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not mUpdateOtherHexEditorPosition Then
            ' The flag tells ManualSelection_ValueChangedByUser not to push these box values back
            ' into the editor while they are being written from it.
            mUpdateCaretTextBoxByHexEditorCaret = True
            ShowCaretPosition()
            mUpdateCaretTextBoxByHexEditorCaret = False
            UpdateEditorInfoToolBar()
            HexEditorFindReplaceForm.GetInstance(ActiveHexEditor).HexeditorCaretMove()
        End If
        UpdateButtonProperties()
    End Sub

    ''' <summary>
    ''' Shows the selection as inclusive start and end word positions, each clamped to 0..WordCount.
    ''' Example: start 10, length 4 shows 10 to 13. Start 10, length -3 becomes start 9, length -2,
    ''' and shows 9 to 7.
    ''' </summary>
    Private Sub ShowCaretPosition()
        Dim ActiveEditor As Windows.Forms.BxHexeditor = ActiveHexEditor

        ' Skipped while the boxes are driving the selection, so the values the user is typing are
        ' not overwritten.
        If ActiveEditor IsNot Nothing AndAlso Not mUpdateHexEditorCaretByCaretTextBox Then
            With ActiveEditor
                Dim mSelectionManager As Windows.Forms.BxHexeditor.BxHexeditorSelectionManager = ActiveEditor.SelectionManager
                Dim mDocument As Windows.Forms.HugeFileDocument = ActiveEditor.Document
                Dim mSelectionStart As Long = mSelectionManager.SelectionStart
                Dim mSelectionLength As Long = mSelectionManager.SelectionLength
                If mSelectionLength > 0 Then
                    mSelectionLength -= 1
                ElseIf mSelectionLength < 0 Then
                    mSelectionStart -= 1
                    mSelectionLength += 1
                End If

                StatusSelectionStartNumberbox.LongValue = Math.Max(0, Math.Min(mSelectionStart, mDocument.WordCount))
                StatusSelectionEndNumberbox.LongValue = Math.Max(0, Math.Min(mSelectionStart + mSelectionLength, mDocument.WordCount))
                ' Focus moves back to the editor only when it is not inside BeginUpdate.
                ' ManualSelection_ValueChangedByUser uses that to keep focus in the number box
                ' being edited.
                If Not ActiveEditor.IsUpdateing Then
                    ActiveEditor.Focus()
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Selecting all text on entry lets a typed value replace the old end position.
    ''' </summary>
    Private Sub StatusSelectionEndNumberbox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusSelectionEndNumberbox.Enter
        StatusSelectionEndNumberbox.SelectAll()
    End Sub

    ''' <summary>
    ''' The editor is wrapped in BeginUpdate/EndUpdate so that ShowCaretPosition does not take focus
    ''' from the box being typed in.
    ''' </summary>
    Private Sub ManualSelection_ValueChangedByUser(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusSelectionStartNumberbox.ValueChangedByUser, StatusSelectionEndNumberbox.ValueChangedByUser
        Dim ActiveEditor As Windows.Forms.BxHexeditor = ActiveHexEditor
        If ActiveEditor IsNot Nothing Then
            ActiveEditor.BeginUpdate()
            If Not mUpdateCaretTextBoxByHexEditorCaret Then
                If sender Is StatusSelectionStartNumberbox Then
                    SetManualSelectionFocusedOnFirstNumberbox()
                Else
                    SetManualSelectionFocusedOnSecondNumberbox()
                End If
            End If
            ActiveEditor.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Turns the two boxes into a selection after the start box changed. When end ≥ start, the
    ''' length is end − start + 1 (start 5, end 8 gives Select(5, 4)). Otherwise it gives a negative
    ''' length (start 8, end 5 gives Select(9, -4)), which ShowCaretPosition displays again as 8 to
    ''' 5.
    ''' </summary>
    Private Sub SetManualSelectionFocusedOnFirstNumberbox()
        If ActiveHexEditor IsNot Nothing Then
            mUpdateHexEditorCaretByCaretTextBox = True
            Dim newStart As Long
            Dim newLength As Long
            If StatusSelectionEndNumberbox.LongValue >= StatusSelectionStartNumberbox.LongValue Then
                newStart = Math.Max(0, Math.Min(ActiveHexEditor.Document.WordCount, StatusSelectionStartNumberbox.LongValue))
                newLength = StatusSelectionEndNumberbox.LongValue - StatusSelectionStartNumberbox.LongValue + 1
                ActiveHexEditor.SelectionManager.Select(newStart, newLength)
            Else
                'Negatives Lenght ist gewollt, da sich der Benutzer der Selection durchklickt 
                newStart = Math.Max(0, Math.Min(ActiveHexEditor.Document.WordCount, StatusSelectionStartNumberbox.LongValue + 1))
                ' The start used here is capped at WordCount − 1 so that a start past the document
                ' end still produces a backward selection that ends at the last word.
                newLength = StatusSelectionEndNumberbox.LongValue - Math.Min(StatusSelectionStartNumberbox.LongValue, ActiveHexEditor.Document.WordCount - 1) - 1
                ActiveHexEditor.SelectionManager.Select(newStart, newLength)
                ' Wertebegrenzung erst nach Auswahlsetzung. Falls unterhalb der StartAdresse eine Selection -StartAdresse gesetzt werden soll 
                StatusSelectionStartNumberbox.LongValue = Math.Min(ActiveHexEditor.Document.WordCount - 1, StatusSelectionStartNumberbox.LongValue)
            End If
            ActiveHexEditor.ForceCaretVisibility([Shared].BxVerticalAlignment.DontCare)
            mUpdateHexEditorCaretByCaretTextBox = False
        End If
    End Sub

    ''' <summary>
    ''' Same conversion as for the start box, applied after the end box changed. The length is
    ''' computed from the values before the end is clamped, and only the end box is limited to
    ''' WordCount − 1. Start 8, end 5 gives Select(9, -4).
    ''' </summary>
    Private Sub SetManualSelectionFocusedOnSecondNumberbox()
        If ActiveHexEditor IsNot Nothing Then
            mUpdateHexEditorCaretByCaretTextBox = True
            Dim newStart As Long = StatusSelectionStartNumberbox.LongValue
            Dim newLength As Long
            If StatusSelectionEndNumberbox.LongValue < StatusSelectionStartNumberbox.LongValue Then
                'Negatives Lenght ist gewollt, da sich der Benutzer der Selection durchklickt 
                newStart += 1
                newLength = StatusSelectionEndNumberbox.LongValue - StatusSelectionStartNumberbox.LongValue - 1
            Else
                newLength = StatusSelectionEndNumberbox.LongValue - StatusSelectionStartNumberbox.LongValue + 1
            End If
            StatusSelectionEndNumberbox.LongValue = Math.Min(StatusSelectionEndNumberbox.LongValue, ActiveHexEditor.Document.WordCount - 1)
            ActiveHexEditor.SelectionManager.Select(newStart, newLength)
            ActiveHexEditor.ForceCaretVisibility([Shared].BxVerticalAlignment.DontCare)
            mUpdateHexEditorCaretByCaretTextBox = False
        End If
    End Sub

#End Region

End Class
End Namespace
