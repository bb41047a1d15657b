' Builds a tree-shaped log of chip-programming runs in a grid and keeps pass and fail counters. A
' run begins with LogAddProcess, which replaces the programmer's tracking record with a new
' top-level row. The run's other calls find that record by programmer reference and add rows under
' it: LogSettingsAndSerials, LogAddProcessStep and LogFinishProcessStep pairs, and LogAddChecksum.
' LogFinishProcess or LogProcessStopped then closes the run. With UpdateLog off, most calls return
' at once, but the finish calls still update the counters. The EPT-1 CRC-16 row is filled in later
' by a background calculator's Completed event, and the whole tree can be written out as indented
' text.
Imports Bridalio.Database
Imports Bridalio.Shared
Imports Bridalio.Shared.Security
Imports Bridalio.Localizer
Imports Bridalio.Localizer.StringProvider
Imports System.Windows.Forms
Imports Bridalio.Windows.Forms
Imports Bridalio.Windows.Forms.Rows
Imports Bridalio.Shared.BXIO
Imports Bridalio.Windows.Forms.Cells

Namespace Hardware
''' <summary>
''' The rows all live in FastGrid1. mProgrammerLogInfoTrees links each programmer to the rows of its
''' current run, so every Log method except the node helpers starts by looking that record up.
''' </summary>
Public Class JobLogView
    Inherits UserControl

#Region " Class ProgrammerLogInfoTree "
    ''' <summary>
    ''' Per-programmer state for one run: the top-level row, the Information row under it, the most
    ''' recently added step row, the start time and the measured duration. LogAddProcess creates a
    ''' new instance for each run, and all later calls for that programmer write through it.
    ''' </summary>
    Public Class ProgrammerLogInfoTree
        Public Programmer As BXProgrammer
        ''' <summary>
        ''' Information row of the run; programmer and chip details go here, and LogAddChecksum also
        ''' adds its checksum groups here.
        ''' </summary>
        Public tnProcessInformation As FastRow
        ''' <summary>
        ''' The step row added by the latest LogAddProcessStep. LogFinishProcessStep appends its
        ''' result rows to whatever row this holds.
        ''' </summary>
        Public tnProcessStep As FastRow
        Public mProcessStartTime As DateTime
        ''' <summary>
        ''' Filled by LogFinishProcess and LogProcessStopped as the milliseconds since
        ''' mProcessStartTime.
        ''' </summary>
        Public mProcessTimeMilliSeconds As Double
        ''' <summary>
        ''' Starts as an empty row so its Expanded property can be set before LogAddProcess replaces
        ''' it with the real top-level row.
        ''' </summary>
        Public MainRow As New FastRow
    End Class
#End Region

#Region " Events "
    ''' <summary>
    ''' Raised by the PassCounter and FailCounter setters so a host can refresh its counter display.
    ''' </summary>
    Public Event CounterChanged(ByVal sender As Object, ByVal e As EventArgs)
#End Region

#Region " Definitions "
    ''' <summary>
    ''' Chip database connection that LogAddChipNode queries for manufacturer, technology and memory
    ''' details.
    ''' </summary>
    Private mDb As DBAccess
    ''' <summary>
    ''' Holds at most one tree per programmer, because LogAddProcess removes the old tree before
    ''' adding the new one. The first match found by GetProgrammerLogInfoTree is therefore the
    ''' current run.
    ''' </summary>
    Private mProgrammerLogInfoTrees As List(Of ProgrammerLogInfoTree)
    Private myPassCounter As Integer = 0
    Private myFailCounter As Integer = 0

    ''' <summary>
    ''' Lets InitializeImages build the grid's image list only once.
    ''' </summary>
    Dim ImagesInitialized As Boolean = False
    ''' <summary>
    ''' LastChipSum and LastChipCRC32 are overwritten by each LogAddChecksum call that computes
    ''' checksums.
    ''' </summary>
    Private LastChipSum As String
    Private LastChipCRC32 As String
    Private LastChipEPT1CRC16 As String
    Private LastFileSum As String
    Private LastFileCRC32 As String
    Private LastFileEPT1CRC16 As String
#End Region

#Region " Properties "

    ''' <summary>
    ''' Get or set how many devices are pass
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PassCounter() As Integer
        Get
            ' Incremented by LogFinishProcess for each successful run, whether or not the log is
            ' being updated.
            Return myPassCounter
        End Get
        Set(ByVal value As Integer)
            ' CounterChanged is raised only when the value actually changes, so assigning the same
            ' number is silent.
            If value <> myPassCounter Then
                myPassCounter = value
                RaiseEvent CounterChanged(Me, New EventArgs)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get or set how many devices are fail
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FailCounter() As Integer
        Get
            ' Counts failed steps, not failed processes; the existing comments in
            ' LogFinishProcessStep and LogFinishProcess describe how a run is counted once.
            Return myFailCounter
        End Get
        Set(ByVal value As Integer)
            ' Unlike PassCounter, this setter raises CounterChanged on every assignment, even when
            ' the value is unchanged, for example ClearLog setting 0 when it is already 0.
            myFailCounter = value
            RaiseEvent CounterChanged(Me, New EventArgs)
        End Set
    End Property
#End Region

#Region " Publics "
    ''' <summary>
    ''' Get the ProgrammerLogInfoTree of the given programmer from the internal list
    ''' </summary>
    ''' <param name="Programmer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetProgrammerLogInfoTree(ByVal Programmer As BXProgrammer) As ProgrammerLogInfoTree
        ' Matches by reference (Is), so a different BXProgrammer object for the same device does
        ' not find the tree. Returns Nothing when the programmer has no run yet, and every caller
        ' checks for that.
        For Each PLIT As ProgrammerLogInfoTree In mProgrammerLogInfoTrees
            If PLIT.Programmer Is Programmer Then
                Return PLIT
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Expand the whole treeview so all nodes can be seen
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ExpandTreeView()
        ' Expands every row at every level.
        FastGrid1.Rows.ExpandAll()
    End Sub

    ''' <summary>
    ''' Add the given process to the log
    ''' </summary>
    ''' <param name="Programmer">the process that will be started</param>
    ''' <remarks></remarks>
    Friend Sub LogAddProcess(ByVal Programmer As BXProgrammer)
        ' With UpdateLog off, no run tree is built. The later Log calls then also return early,
        ' apart from the counter updates in the two finish methods.
        If GlobalProgrammerSettings.UpdateLog = False Then Exit Sub

        FastGrid1.BeginUpdate()
        ' Runs before the new row is added, so the grid keeps at most 100 top-level rows by
        ' dropping the oldest. The dropped row's tree can stay in mProgrammerLogInfoTrees, which
        ' is why later methods check that MainRow still belongs to FastGrid1.
        If FastGrid1.Rows.Count >= 100 Then
            FastGrid1.Rows.RemoveAt(0)
        End If

        ' Collapses the programmer's previous run row so only the new run shows expanded.
        Dim PLIT As ProgrammerLogInfoTree = GetProgrammerLogInfoTree(Programmer)
        If PLIT IsNot Nothing Then
            PLIT.MainRow.Expanded = False
        End If

        ' List.Remove returns False and changes nothing when PLIT is Nothing, so a programmer's
        ' first run needs no special case.
        mProgrammerLogInfoTrees.Remove(PLIT)

        PLIT = New ProgrammerLogInfoTree
        mProgrammerLogInfoTrees.Add(PLIT)

        With PLIT
            Try
                ' This acts on the placeholder row from the field initializer, which the next
                ' statements replace.
                PLIT.MainRow.Expanded = False

                .Programmer = Programmer
                ' TimeString is the current system time as text, so the top-level row reads like
                ' "start process at 14:03:22".
                .MainRow = New FastRow(Strings.Chip.Process.StartProcessAt & " " & TimeString, "media_play")
                FastGrid1.Rows.Add(.MainRow)
                Dim tn As FastRow

                ' The Information row is created before the programmer and chip nodes because they
                ' are added as its children.
                tn = New FastRow(Strings.Common.Information, "details")
                .tnProcessInformation = tn
                .MainRow.SubRows.Add(tn)

                LogAddProgrammerNode(Programmer, .tnProcessInformation)

                ' Only variant IDs greater than InvalidChipVariantID get a chip node, so a job
                ' without a source or destination chip simply omits that node. A copy job can show
                ' both.
                If Programmer.JobQueue.SourceChipVariantID > BxConst.InvalidChipVariantID Then
                    LogAddChipNode(.tnProcessInformation, Strings.Chip.Common.SourceChip, Programmer.JobQueue.SourceChipVariantID, Programmer.JobQueue.SourceChipVariantName)
                End If

                If Programmer.JobQueue.DestinationChipVariantID > BxConst.InvalidChipVariantID Then
                    LogAddChipNode(.tnProcessInformation, Strings.Chip.Common.DestinationChip, Programmer.JobQueue.DestinationChipVariantID, Programmer.JobQueue.DestinationChipVariantName)
                End If

                ' Expands the new run so its Information subtree is visible straight away.
                .MainRow.Expanded = True
            Finally
                ' In Finally so the grid leaves update mode even if building the rows throws, for
                ' example from the database query in LogAddChipNode; the exception still
                ' propagates.
                FastGrid1.EndUpdate()
            End Try

            ' Start of the elapsed-time measurement that LogFinishProcess and LogProcessStopped
            ' turn into mProcessTimeMilliSeconds.
            .mProcessStartTime = Now
        End With

        FastGrid1.Invalidate()
    End Sub

    ''' <summary>
    ''' Add nonstandard options and serials to the log after running start method.
    ''' </summary>
    ''' <param name="Programmer"></param>
    ''' <remarks></remarks>
    Friend Sub LogSettingsAndSerials(ByVal Programmer As BXProgrammer)
        ' Meant to run after LogAddProcess; without a tree for the programmer, nothing is logged.
        If GlobalProgrammerSettings.UpdateLog = False Then Exit Sub

        Dim PLIT As ProgrammerLogInfoTree = GetProgrammerLogInfoTree(Programmer)
        If PLIT Is Nothing Then Exit Sub
        With PLIT
            If Programmer.ChipWorkData.ChipWorkDataSettings IsNot Nothing Then
                ' The group row is created only when the returned array exists and its first entry
                ' is non-empty. Empty entries inside the array are skipped below, so only real
                ' options become child rows.
                Dim NonStandardOptions As String() = BxChipSettingsUtilities.GetNonStandardOptionsStringArray(Programmer.ChipWorkData, Programmer.UsesCodeSnippets)
                If NonStandardOptions IsNot Nothing AndAlso NonStandardOptions(0) <> "" Then
                    Dim Text As String = Strings.Chip.Options.ProgrammingOptions
                    Dim tn As New FastRow(Text, "wrench")
                    ' Added directly under the run's top-level row, after whatever rows were
                    ' already added there.
                    .MainRow.SubRows.Add(tn)

                    For Each s As String In NonStandardOptions
                        If s <> "" Then
                            Text = s
                            Dim sub_tn As New FastRow(Text, "wrench")
                            tn.SubRows.Add(sub_tn)
                        End If
                    Next
                End If
            End If

            If Programmer.ChipWorkData.SerialNumberSettings IsNot Nothing Then
                ' A serial-number row appears only when a serial mode other than NoSerialNumbers
                ' is configured; it shows the last serial string produced.
                If Programmer.ChipWorkData.SerialNumberSettings.SerialNumberMode <> SerialNumberSettings.SerialNumberModeEnum.NoSerialNumbers Then
                    Dim Text As String = Strings.Chip.SerialNumbers.SerialNumber & " " _
                        & Programmer.ChipWorkData.SerialNumberSettings.GetLastSerialNumberString()
                    Dim tn As New FastRow(Text, "star_grey")
                    .MainRow.SubRows.Add(tn)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Add the given programmer node to the log
    ''' </summary>
    ''' <param name="Programmer"></param>
    ''' <param name="ParentNode"></param>
    ''' <remarks></remarks>
    Friend Sub LogAddProgrammerNode(ByVal Programmer As BXProgrammer, ByVal ParentNode As FastRow)
        ' Called by LogAddProcess with the Information row as parent; it adds the device name row
        ' and its detail children.
        If GlobalProgrammerSettings.UpdateLog = False Then Exit Sub

        Dim Text As String

        Text = Programmer.DeviceName
        Dim grow As New FastRow(Text, "programmer")
        ' Drag and drop are disabled so log rows cannot be moved by the user.
        grow.AllowDrag = False
        grow.AllowDrop = False

        ParentNode.SubRows.Add(grow)

        Text = Strings.Chip.SerialNumbers.SerialNumber & " " & Programmer.SerialNumber

        Dim grow2 As New FastRow(Text, "details")

        grow.SubRows.Add(grow2)

        ' The firmware version row is left out for the UsbChipProgrammer model, which gets only
        ' the serial number row.
        If Programmer.DeviceModel <> BxDeviceModel.UsbChipProgrammer Then
            Text = Strings.Programmer.Firmware.FirmwareVersion & " " & Programmer.FirmwareVersion
            Dim grow3 As New FastRow(Text, "details")
            grow.SubRows.Add(grow3)
        End If

    End Sub

    ''' <summary>
    ''' Add the given chip node to the log
    ''' </summary>
    ''' <param name="ParentNode"></param>
    ''' <param name="Descriptor"></param>
    ''' <param name="ChipVariantID"></param>
    ''' <param name="ChipName"></param>
    ''' <remarks></remarks>
    Friend Sub LogAddChipNode(ByVal ParentNode As FastRow, ByVal Descriptor As String, _
                              ByVal ChipVariantID As Integer, ByVal ChipName As String)
        ' Looks up the chip variant and adds a chip row with manufacturer, technology and one row
        ' per chip memory under ParentNode.
        If GlobalProgrammerSettings.UpdateLog = False Then Exit Sub

        Dim Text As String
        Dim sqlSELECT As String
        Dim myTable As DataTable
        Dim myRow As DataRow
        Dim myChip As FastRow
        Dim myManufacturer As FastRow
        Dim myTechnology As FastRow


        ' Joins variant, chip, memory, manufacturer and technology, so the result has one row per
        ' memory of the chip. Chip-level columns repeat on every row.
        sqlSELECT = _
            " SELECT c.NamePreToken as CNamePreToken, m.Name as MName, cmem.Name as CMemName, " & _
            "        cmem.ChipFirstAddress, cmem.ChipLastAddress, cmem.BitsPerAddress, t.Name as TName "
        sqlSELECT += _
            "  FROM ChipVariant v, Chip c, ChipMemory cmem, Manufacturer m, Technology t "
        sqlSELECT += _
            " WHERE c.ChipID = v.ChipID " & _
            "   AND c.ChipID = cmem.ChipID" & _
            "   AND c.ManufacturerID = m.ManufacturerID" & _
            "   AND c.TechnologyID = t.TechnologyID"
        ' ChipVariantID is an Integer, so the concatenation inserts only its digits into the WHERE
        ' clause.
        sqlSELECT += _
            "   AND v.ChipVariantID = " & ChipVariantID

        myTable = mDb.GetDataTable(sqlSELECT)

        ' Count is used as a Boolean: any non-zero count is True. With zero rows, for example for
        ' an unknown variant or a chip without memory entries, nothing is added, not even the chip
        ' row.
        If myTable.Rows.Count Then
            ' Manufacturer and technology are read from the first row only, since every joined row
            ' carries the same values.
            myRow = myTable.Rows.Item(0)

            'Chip
            Text = Descriptor & " " & ChipName
            myChip = New FastRow(Text, "ic")
            ParentNode.SubRows.Add(myChip)

            'Manufacturer
            Text = Strings.Chip.Details.Manufacturer & " " & myRow.Item("MName").ToString
            myManufacturer = New FastRow(Text, "manufacturer")
            myChip.SubRows.Add(myManufacturer)

            'Technology
            Text = Strings.Chip.Details.Technology & " " & myRow.Item("TName").ToString
            myTechnology = New FastRow(Text, "technology")
            myChip.SubRows.Add(myTechnology)

            'memories ...
            Dim chipSize As Long
            ' Reuses myRow to walk all rows, the first one included, so each memory, including the
            ' first, gets its own size row.
            For Each myRow In myTable.Rows
                ' Size in bytes is (address count / 8) * bits per address. With first address 0
                ' and last address &HFFFF, there are 65536 addresses. At 8 bits per address that
                ' gives 65536 bytes, and at 16 bits 131072 bytes. The division yields a Double,
                ' which CLng rounds back to a whole number.
                chipSize = _
                    CLng(((CLng(myRow.Item("ChipLastAddress")) - CLng(myRow.Item("ChipFirstAddress")) + 1) / 8) _
                    * CInt(myRow.Item("BitsPerAddress")))

                ' The row text is the memory name with a colon, followed by the size and the
                ' localized byte unit.
                Dim myMemory As New FastRow( _
                    StringProvider.WithColon(myRow.Item("CMemName").ToString()) & chipSize.ToString() & " " & StringProvider.Strings.Common.Byte_, "details")
                myChip.SubRows.Add(myMemory)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds the keyed image list once. The string keys here are the ImageKey values used by every
    ''' row created in this control, so a new key used elsewhere must also be added here.
    ''' </summary>
    Private Sub InitializeImages()
        If ImagesInitialized Then Exit Sub

        Dim iList As New ImageList
        ' 32-bit colour depth keeps the alpha channel of the icon resources.
        iList.ColorDepth = ColorDepth.Depth32Bit

        iList.Images.Add("media_play", My.Resources.log_00_media_play)
        iList.Images.Add("folder_out", My.Resources.log_01_folder_out)
        iList.Images.Add("ic_check", My.Resources.check_signature_16x16_32)
        iList.Images.Add("ic_read", My.Resources.log_03_ic_read)
        iList.Images.Add("ic_erase", My.Resources.log_04_ic_erase)
        iList.Images.Add("ic_view", My.Resources.log_05_ic_view)
        iList.Images.Add("ic_program", My.Resources.log_06_ic_write)
        iList.Images.Add("ic_verify", My.Resources.compare_chip_data_16x16_32)
        iList.Images.Add("ic_protect", My.Resources.log_08_ic_protect)
        iList.Images.Add("ic_unprotect", My.Resources.log_09_ic_unprotect)
        iList.Images.Add("ic_connection", My.Resources.chip_connection_2012_16x16_32)
        iList.Images.Add("disk_blue", My.Resources.log_11_disk_blue)
        iList.Images.Add("clock_run", My.Resources.log_12_clock_run)
        iList.Images.Add("stopwatch", My.Resources.log_13_stopwatch)
        iList.Images.Add("ic", My.Resources.cpu_16x16_32)
        iList.Images.Add("programmer", My.Resources.log_15_programmer)
        iList.Images.Add("ok", My.Resources.log_16_ok)
        iList.Images.Add("manufacturer", My.Resources.log_17_manufacturer)
        iList.Images.Add("technology", My.Resources.log_18_technology)
        iList.Images.Add("details", My.Resources.log_19_details)
        iList.Images.Add("fail", My.Resources.log_20_fail)
        iList.Images.Add("stop", My.Resources.log_21_stop)
        iList.Images.Add("view", My.Resources.magnifier_16x16_32)
        iList.Images.Add("certificate", My.Resources.log_23_certificate)
        iList.Images.Add("star_grey", My.Resources.log_24_star_grey)
        iList.Images.Add("wrench", My.Resources.log_25_wrench)
        iList.Images.Add("increase_decrease", My.Resources.log_26_increase_decrease)
        iList.Images.Add("import16", My.Resources.log_27_import16)
        iList.Images.Add("export16", My.Resources.log_28_export16)

        ' Assigned only after all images are added, then the flag is set so later calls return at
        ' the first line.
        FastGrid1.ImageList = iList
        ImagesInitialized = True
    End Sub

    ''' <summary>
    ''' Add the given process step to the log
    ''' </summary>
    ''' <param name="Programmer"></param>
    ''' <param name="ProcessJob">The process that will be executed</param>
    ''' <remarks></remarks>
    Friend Sub LogAddProcessStep(ByVal Programmer As BXProgrammer, ByVal ProcessJob As BxProcessJob)
        ' Adds one row per process step under the run's top-level row. LogFinishProcessStep then
        ' adds its result rows to this step row.
        If GlobalProgrammerSettings.UpdateLog = False Then Exit Sub
#Region " InitializeImages "
        Dim PLIT As ProgrammerLogInfoTree = GetProgrammerLogInfoTree(Programmer)
        ' The image list is created on the first step that is logged, not in the constructor, so
        ' rows added before then already carry keys that resolve once the list is assigned.
        If ImagesInitialized = False Then
            InitializeImages()
        End If

#End Region

        ' Without a tree from LogAddProcess, the step is ignored.
        If PLIT Is Nothing Then Exit Sub

        With PLIT
            Dim tn As FastRow = .MainRow

            Dim Text As String
            Dim ImageKey As String

            ' Chooses the step's icon from the job kind; the caption text comes from
            ' BxProgrammerUtilities.GetProcessJobDoingName.
            Select Case ProcessJob
                ' This job gets no row at all. tnProcessStep therefore keeps pointing at the
                ' previous step row.
                Case BxProcessJob.AskForDestinationChipAtChipCopy
                    Exit Sub
                Case BxProcessJob.CheckChipIsEmpty
                    ImageKey = "ic_view"
                Case BxProcessJob.EraseChip
                    ImageKey = "ic_erase"
                Case BxProcessJob.LoadFileIntoBuffer
                    ImageKey = "folder_out"
                Case BxProcessJob.ProgramAfterVerify, _
                    BxProcessJob.ProgramChipDataWithBuffer
                    ImageKey = "ic_program"
                Case BxProcessJob.ReadChipDataIntoBuffer
                    ImageKey = "ic_read"
                Case BxProcessJob.RemoveProtectionBits
                    ImageKey = "ic_unprotect"
                Case BxProcessJob.SaveBufferToFile
                    ImageKey = "disk_blue"
                Case BxProcessJob.SetProtectionBits
                    ImageKey = "ic_protect"
                Case BxProcessJob.ShowBufferInHexEditor
                    ImageKey = "view"
                Case BxProcessJob.VerifyDestinationChipDataWithBuffer
                    ImageKey = "ic_verify"
                Case BxProcessJob.VerifyDestinationChipSignature
                    ImageKey = "ic_check"
                Case BxProcessJob.VerifySourceChipDataWithBuffer
                    ImageKey = "ic_verify"
                Case BxProcessJob.VerifySourceChipSignature
                    ImageKey = "ic_check"
                Case BxProcessJob.WaitForChipInserted
                    ImageKey = "import16"
                Case BxProcessJob.WaitForChipRemoved
                    ImageKey = "export16"
                Case BxProcessJob.WaitForProductionControlStartButton
                    ImageKey = "media_play"
                ' Both pin connection tests and both ISP supply-voltage tests share the connection
                ' icon.
                Case BxProcessJob.PinConnectionTestDestinationChip, _
                     BxProcessJob.PinConnectionTestSourceChip, _
                     BxProcessJob.IspSupplyVoltageTestSourceChip, _
                     BxProcessJob.IspSupplyVoltageTestDestinationChip
                    ImageKey = "ic_connection"
                Case BxProcessJob.VerifyChipOptions
                    ImageKey = "ic_verify"
                Case Else
                    ' Any job kind not listed above throws, so a new BxProcessJob value must be
                    ' given an icon here before it can be logged.
                    ImageKey = "" : Throw New Exception("LogAddProcessStep unknown ProcessJob!")
            End Select

            ' Replaces the previous step row reference. Each LogFinishProcessStep must come after
            ' its matching LogAddProcessStep, because result rows go to whichever step row was
            ' added last.
            .tnProcessStep = New FastRow(BxProgrammerUtilities.GetProcessJobDoingName(ProcessJob), ImageKey)
            .tnProcessStep.AllowDrag = False
            .tnProcessStep.AllowDrop = False


            Dim myTextCell = DirectCast(.tnProcessStep.Cells(0), FastTextCell)

            ' Step rows are siblings of the Information row, directly under the run's top-level
            ' row.
            tn.SubRows.Add(.tnProcessStep)

            ' Scrolls the grid so the running process's top-level row is at the top of the view.
            FastGrid1.TopRow = .MainRow
        End With
        
    End Sub

    ''' <summary>
    ''' Add the given process step to the log
    ''' </summary>
    ''' <param name="Programmer"></param>
    ''' <param name="ResultOK"></param>
    ''' <param name="Time">The execution time</param>
    ''' <remarks></remarks>
    Friend Sub LogFinishProcessStep(ByVal Programmer As BXProgrammer, ByVal ResultOK As Boolean, ByVal Time As Double)
        ' With the log off, failures are still counted so the counters stay right without any rows
        ' being written.
        If GlobalProgrammerSettings.UpdateLog = False Then
            If ResultOK = False Then FailCounter += 1
            Exit Sub
        End If

        Dim PLIT As ProgrammerLogInfoTree = GetProgrammerLogInfoTree(Programmer)
        If PLIT Is Nothing Then Exit Sub

        With PLIT
            ' Only a top-level row that still belongs to FastGrid1 gets result rows. LogAddProcess
            ' can drop old top-level rows from the grid while their trees stay in the list.
            If .MainRow.Grid IsNot FastGrid1 Then Exit Sub

#Region " handle VerifyChip settings "
            'check nodes: user selected Verify Levels which run which not run
            If Programmer.ChipWorkData.JobType = BxProgrammerJob.VerifyChip Then
                ' Each run verify level gets a row. The first failing level switches ImageKey to
                ' "fail", and the following levels are then skipped. Example: Min runs and passes,
                ' then Nominal runs and fails. Min shows the increase_decrease icon, Nominal shows
                ' the fail icon, and Max gets no row even if it was selected.
                Dim ImageKey As String = "increase_decrease"
#Region " Verify Min/Nom/Max "
                If Programmer.ChipWorkData.RunVerifyMin Then
                    If Programmer.ChipWorkData.RunVerifyMinOK = False Then ImageKey = "fail"
                    Dim tn As New FastRow(Strings.Chip.Methods.Verify.VerifyMinimal, ImageKey)
                    .tnProcessStep.SubRows.Add(tn)
                End If

                If Programmer.ChipWorkData.RunVerifyNominal And ImageKey <> "fail" Then
                    If Programmer.ChipWorkData.RunVerifyNominalOK = False Then ImageKey = "fail"
                    Dim tn As New FastRow(Strings.Chip.Methods.Verify.VerifyNominal, ImageKey)
                    .tnProcessStep.SubRows.Add(tn)
                End If

                If Programmer.ChipWorkData.RunVerifyMax And ImageKey <> "fail" Then
                    If Programmer.ChipWorkData.RunVerifyMaxOK = False Then ImageKey = "fail"
                    Dim tn As New FastRow(Strings.Chip.Methods.Verify.VerifyMaximal, ImageKey)
                    .tnProcessStep.SubRows.Add(tn)
                End If
#End Region
            End If
#End Region

#Region " handle NAND invalid blocks "
            ' Extra diagnostic rows apply only to NAND flash chips with work-data settings.
            If Programmer.ChipWorkData.ChipData.Technology = BxChipTechnology.NANDFlash Then
                If Programmer.ChipWorkData.ChipWorkDataSettings IsNot Nothing Then

#Region " index "
                    ' With index-block management, the invalid blocks of memory 0 are listed for
                    ' jobs that read, erase, check or program the chip. For other job kinds,
                    ' nothing is added.
                    If Programmer.ChipWorkData.ChipWorkDataSettings.InvalidBlockManagment = BxInvalidBlockManagement.IndexBlock Then
                        Dim totalInvalidBlocksFound As Integer
                        Select Case Programmer.ChipWorkData.JobType
                            Case BxProgrammerJob.CheckChipIsEmpty, _
                                BxProgrammerJob.EraseChip, _
                                BxProgrammerJob.ReadMemory, _
                                BxProgrammerJob.ProgramOnly, _
                                BxProgrammerJob.ProgramVerify, _
                                BxProgrammerJob.ProgramAfterVerify

                                If Programmer.ChipWorkData.ChipData.ChipMemories(0).BlockStructure IsNot Nothing Then
                                    ' One row per invalid block, showing its number in decimal and
                                    ' hex and its start address as shown in the buffer view.
                                    For i As Integer = 0 To Programmer.ChipWorkData.ChipData.ChipMemories(0).BlockStructure.GetInvalidBlockInDeviceCount() - 1
                                        Dim invalidBlock As BxBlock = Programmer.ChipWorkData.ChipData.ChipMemories(0).BlockStructure.GetInvalidBlockInDevice(i)
                                        Dim invalidBlockViewStartAddress As Long
                                        Select Case Programmer.ChipWorkData.ChipWorkDataSettings.NandSpareAreaUsage
                                            Case BxSpareAreaUsage.DontUseSpareArea, BxSpareAreaUsage.ECCHammingBySamsung
                                                ' When the spare area is not part of the data view,
                                                ' the raw address is scaled by the data share of a
                                                ' page. Example: 2112 words per page with 64 spare
                                                ' words gives a factor of 2048/2112. A block at raw
                                                ' address &H42000 (270336) then shows as 262144,
                                                ' which is &H40000.
                                                invalidBlockViewStartAddress = CLng(invalidBlock.StartAddress * (1 - (CDbl(Programmer.ChipWorkData.ChipData.ChipMemories(0).SpareWordsPerPage) / CDbl(Programmer.ChipWorkData.ChipData.ChipMemories(0).WordsPerPage))))
                                            Case BxSpareAreaUsage.UserData
                                                ' When the spare area holds user data, the buffer
                                                ' view includes it, so the raw address is shown
                                                ' unchanged.
                                                invalidBlockViewStartAddress = invalidBlock.StartAddress
                                        End Select

                                        Dim tn As New FastRow(String.Format(Strings.Chip.Errors.InvalidBlockFound, invalidBlock.BlockNumber, Hex(invalidBlock.BlockNumber), Hex(invalidBlockViewStartAddress)), "details")
                                        .tnProcessStep.SubRows.Add(tn)
                                        totalInvalidBlocksFound += 1
                                    Next
                                    Dim totalInvalidBlocksFoundText As String
                                    ' Singular text only for exactly one block; zero and larger
                                    ' counts use the plural format with the number filled in.
                                    If totalInvalidBlocksFound = 1 Then
                                        totalInvalidBlocksFoundText = Strings.Chip.Errors.TotalInvalidBlockFoundSingular
                                    Else
                                        totalInvalidBlocksFoundText = String.Format(Strings.Chip.Errors.TotalInvalidBlockFoundPlural, totalInvalidBlocksFound)
                                    End If
                                    Dim tn2 As New FastRow(totalInvalidBlocksFoundText, "details")
                                    .tnProcessStep.SubRows.Add(tn2)
                                End If

                            Case Else
                                Exit Select
                        End Select
                    End If
#End Region

#Region " bit errors "
                    ' With Samsung Hamming ECC, each error recorded by HammingProvider during
                    ' programming gets a row.
                    If Programmer.ChipWorkData.ChipWorkDataSettings.NandSpareAreaUsage = BxSpareAreaUsage.ECCHammingBySamsung Then
                        Select Case Programmer.ChipWorkData.JobType
                            Case BxProgrammerJob.ProgramVerify, BxProgrammerJob.ProgramOnly
                                ' Many rows can be added here, so the grid is put into update mode
                                ' around the loop.
                                FastGrid1.BeginUpdate()
                                For i As Integer = 0 To Programmer.ChipWorkData.HammingProvider.HammingErrorCount() - 1
                                    Dim hammingError = Programmer.ChipWorkData.HammingProvider(i)
                                    Select Case hammingError.ErrorType
                                        ' A corrected one-bit error shows its address, with the
                                        ' value read from the chip and the corrected value as two
                                        ' child rows.
                                        Case BxHammingErrorType.CorrectableOneBitError
                                            Dim tn As New FastRow(String.Format(Strings.Chip.Errors.FixedBitErrorAt, Hex(hammingError.ErrorWordAddress)), "details")
                                            .tnProcessStep.SubRows.Add(tn)
                                            Dim sub_tn As New FastRow(String.Format(Strings.Chip.Errors.FixedBitErrorChipValue, Hex(hammingError.ChipValue)), "")
                                            tn.SubRows.Add(sub_tn)
                                            sub_tn = New FastRow(String.Format(Strings.Chip.Errors.FixedBitErrorCorrectedTo, Hex(hammingError.CorrectedValue)), "")
                                            tn.SubRows.Add(sub_tn)
                                        Case BxHammingErrorType.EccByteError
                                            Dim tn As New FastRow(String.Format(Strings.Chip.Errors.EccErrorAt, Hex(hammingError.ErrorWordAddress)), "details")
                                            .tnProcessStep.SubRows.Add(tn)
                                        Case BxHammingErrorType.UncorrectableError
                                            ' Uncorrectable errors use the fail icon; ECC byte
                                            ' errors use the neutral details icon.
                                            Dim tn As New FastRow(String.Format(Strings.Chip.Errors.UncorrectableEccErrorFoundAt, Hex(hammingError.ErrorWordAddress)), "fail")
                                            .tnProcessStep.SubRows.Add(tn)
                                        Case Else
                                    End Select
                                Next
                                FastGrid1.EndUpdate()
                            Case Else
                                Exit Select
                        End Select
                    End If
#End Region

                End If
            End If
#End Region

            ' The OK or Fail row follows any verify, invalid-block or bit-error rows added above.
            If ResultOK Then
                Dim tn As New FastRow(Strings.Common.OK, "ok")
                .tnProcessStep.SubRows.Add(tn)
            Else
                Dim tn As New FastRow(Strings.Common.Fail, "fail")
                .tnProcessStep.SubRows.Add(tn)

                ' A failed step is expanded so its detail rows are visible without a click.
                .tnProcessStep.Expanded = True

                ' Each failed step adds one to FailCounter. LogFinishProcess adds none for the
                ' failed process, so a device whose run has one failed step counts once.
                FailCounter += 1
            End If

            ' Time is in milliseconds and is shown as seconds with three decimals; 1234.5 becomes
            ' "1.235" followed by the localized seconds unit.
            Dim timing As New FastRow(Format(Time / 1000, "0.000") & " " & Strings.Physical.Sec & ".", "stopwatch")
            .tnProcessStep.SubRows.Add(timing)
        End With
    End Sub

    ''' <summary>
    ''' Add the given checksum job to the log
    ''' </summary>
    ''' <param name="Programmer"></param>
    ''' <param name="ProcessJob">The given checksum job</param>
    ''' <remarks>With Sum, CRC-32 and EPT-1 checksum</remarks>
    Friend Sub LogAddChecksum(ByVal Programmer As BXProgrammer, ByVal ProcessJob As BxProcessJob)
        ' Checksums are logged only when the log is on and chip checksum calculation is enabled.
        If GlobalProgrammerSettings.UpdateLog = False Then Exit Sub
        If GlobalProgrammerSettings.CalculateChipChecksums = False Then Exit Sub

        Dim PLIT As ProgrammerLogInfoTree = GetProgrammerLogInfoTree(Programmer)
        If PLIT Is Nothing Then Exit Sub

        With PLIT
            ' Same guard as in LogFinishProcessStep: a tree whose top-level row is no longer in
            ' this grid is ignored.
            If .MainRow.Grid IsNot FastGrid1 Then Exit Sub

            Dim text As String
            Dim binDoc As BxBinaryDocument

            ' The job kind picks the heading text and which binary document supplies the length
            ' and the bytes for EPT-1. Destination verify uses the verify result document; the
            ' other kinds use the read data.
            Select Case ProcessJob
                ' Loading a file produces no checksum group.
                Case BxProcessJob.LoadFileIntoBuffer
                    Exit Sub
                Case BxProcessJob.VerifySourceChipDataWithBuffer
                    text = Strings.Numbers.Checksum.ChkSumVerifySourceChip
                    binDoc = Programmer.ChipWorkData.ReadDataBinaryDocument
                Case BxProcessJob.VerifyDestinationChipDataWithBuffer
                    text = Strings.Numbers.Checksum.ChkSumVerifyDestinationChip
                    binDoc = Programmer.ChipWorkData.VerifyResultBinaryDocument
                Case BxProcessJob.ReadChipDataIntoBuffer
                    text = Strings.Numbers.Checksum.ChkSumReadChip
                    binDoc = Programmer.ChipWorkData.ReadDataBinaryDocument
                Case Else
                    text = "Checksum"
                    binDoc = Programmer.ChipWorkData.ReadDataBinaryDocument
            End Select

            ' The checksum group goes under the run's Information row, so several verify or read
            ' steps each add their own group there.
            Dim gBaseCs As New FastRow(text, "certificate")
            .tnProcessInformation.SubRows.Add(gBaseCs)

            If binDoc IsNot Nothing Then
                ' The length must fit in an Integer for the conversion below. For longer data the
                ' heading row stays without child rows.
                If binDoc.Length > Integer.MaxValue Then Exit Sub

                Dim aLength As Integer = binDoc.Length
                If ProcessJob <> BxProcessJob.LoadFileIntoBuffer Then

                    Dim cs As String
                    Dim crc32 As String
                    ' Sum and CRC-32 come from ChipWorkData.GetChecksumString, not from binDoc.
                    ' binDoc is only used for the size limit and the bytes of the EPT-1
                    ' calculation.
                    cs = Programmer.ChipWorkData.GetChecksumString(ChecksumProvider.HashAlgorithm.Sum)
                    crc32 = Programmer.ChipWorkData.GetChecksumString(ChecksumProvider.HashAlgorithm.CRC32)

                    Dim aCsRow As FastRow
                    aCsRow = New FastRow(Strings.Numbers.Checksum.Sum & ": " & cs, "certificate")
                    gBaseCs.SubRows.Add(aCsRow)

                    'only if chip size <= 1 Mbyte start background ept1 checksum calculation task
                    'otherwise the log takes too much time
                    If aLength <= 1024 * 1024 Then
                        'start calculation
                        aCsRow = New FastRow("EPT-1 CRC-16: " & Strings.Common.Calculating, "certificate")
                        gBaseCs.SubRows.Add(aCsRow)
                        ' Only data up to 1048576 bytes reaches this point. The whole buffer is
                        ' copied out, and the row showing "Calculating" is handed to the
                        ' calculator as its target together with the sum and CRC-32 strings.
                        Dim data() As Byte = binDoc.ReadAll()
                        Dim calculator As New BxEPT1CRC16BackgroundCalculator(data, aCsRow, cs, crc32)
                        ' The handler replaces the placeholder text of this row once the
                        ' calculation completes.
                        AddHandler calculator.Completed, AddressOf backgroundWorker_ChecksumCompleted
                        calculator.StartCalculation()
                    End If

                    ' The CRC-32 row is added after the EPT-1 row, so the group lists Sum, then
                    ' EPT-1 CRC-16 (only for small data), then CRC-32.
                    aCsRow = New FastRow("CRC-32: " & crc32, "certificate")
                    gBaseCs.SubRows.Add(aCsRow)

                    LastChipSum = cs
                    LastChipCRC32 = crc32

                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Completion handler for the EPT-1 calculator. It writes the result into the first cell of the
    ''' target row that LogAddChecksum passed in.
    ''' </summary>
    Private Sub backgroundWorker_ChecksumCompleted(ByVal sender As Object, ByVal e As EventArgs)
        Dim checksumPackage As BxChecksumPackage = TryCast(e, BxChecksumPackage)
        If checksumPackage IsNot Nothing Then
            ' Event data of any other type, or a missing or non-row target, is ignored without
            ' error.
            If checksumPackage.Target IsNot Nothing AndAlso TypeOf (checksumPackage.Target) Is FastRow Then
                Dim Node As FastRow = TryCast(checksumPackage.Target, FastRow)
                If Node IsNot Nothing Then
                    ' Only the text of the first cell changes, so the row keeps its place and icon
                    ' in the tree.
                    Dim firstCell As FastTextCell = TryCast(Node.Cells(0), FastTextCell)
                    If firstCell IsNot Nothing Then
                        firstCell.Text = "EPT-1 CRC-16: " & checksumPackage.ChipEPT1CRC16
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Add it to the log that the process was stopped.
    ''' </summary>
    ''' <param name="Programmer"></param>
    ''' <param name="ByStopButton">If this flag is set, a Stop Button was pressed. Otherwise it was an error</param>
    ''' <remarks></remarks>
    Friend Sub LogProcessStopped(ByVal Programmer As BXProgrammer, ByVal ByStopButton As Boolean)
        ' Records the run's duration and marks its top-level row with the stop icon for a user
        ' stop or the fail icon for an error. No finish row is added and neither counter changes.
        If GlobalProgrammerSettings.UpdateLog = False Then Exit Sub

        Dim PLIT As ProgrammerLogInfoTree = GetProgrammerLogInfoTree(Programmer)

        If PLIT IsNot Nothing Then
            With PLIT
                ' Elapsed time from the start recorded by LogAddProcess to now, in milliseconds.
                .mProcessTimeMilliSeconds = Now.Subtract(.mProcessStartTime).TotalMilliseconds

                If ByStopButton Then
                    DirectCast(.MainRow(0), FastTextCell).ImageKey = "stop"
                Else
                    DirectCast(.MainRow(0), FastTextCell).ImageKey = "fail"
                End If
            End With
        End If

        ' Forces a repaint so the changed icon shows at once.
        FastGrid1.Invalidate()
    End Sub

    ''' <summary>
    ''' Add it to the log that the given process is finished.
    ''' </summary>
    ''' <param name="Programmer"></param>
    ''' <param name="ResultOK"></param>
    ''' <remarks></remarks>
    Friend Sub LogFinishProcess(ByVal Programmer As BXProgrammer, ByVal ResultOK As Boolean)
        ' With the log off, only the pass counter is touched; no tree or rows are needed.
        If GlobalProgrammerSettings.UpdateLog = False Then
            ' A failed run was counted by its failed step in LogFinishProcessStep.
            If ResultOK Then
                PassCounter += 1
            End If

            Exit Sub
        End If

        Dim PLIT As ProgrammerLogInfoTree = GetProgrammerLogInfoTree(Programmer)
        If PLIT IsNot Nothing Then
            With PLIT
                ' Skips a run whose top-level row has already left this grid; in that case neither
                ' the pass counter nor the scroll position changes.
                If .MainRow.Grid IsNot FastGrid1 Then Exit Sub

                ' Duration measured from LogAddProcess to this call, in milliseconds.
                .mProcessTimeMilliSeconds = Now.Subtract(.mProcessStartTime).TotalMilliseconds

                ' The icon change and the finish row are applied in one update of the grid.
                .MainRow.Grid.BeginUpdate()
                If ResultOK Then
                    ' Success sets the ok icon on the top-level row, adds a finished row and
                    ' counts one pass.
                    DirectCast(.MainRow(0), FastTextCell).ImageKey = "ok"
                    Dim tn As New FastRow(Strings.Chip.Process.ProcessFinished, "ok")
                    .MainRow.SubRows.Add(tn)

                    PassCounter += 1
                Else
                    DirectCast(.MainRow(0), FastTextCell).ImageKey = "fail"
                    Dim tn As New FastRow(Strings.Chip.Process.ProcessFailed, "fail")
                    .MainRow.SubRows.Add(tn)
                    ' The failed step has counted the run in LogFinishProcessStep.
                End If
                .MainRow.Grid.EndUpdate()

                ' Brings the finished run's top-level row to the top of the view if it is not
                ' already there.
                If FastGrid1.TopRow IsNot .MainRow Then
                    FastGrid1.TopRow = .MainRow
                End If
            End With
        End If

        FastGrid1.Invalidate()

        ' When the scrollbar is shown, its value is moved near its maximum to bring the end of the
        ' log into view. When it is hidden, it is reset to 0.
        With FastGrid1.VerticalScrollbar
            If .Visible Then
                .Value = .Maximum - .LargeChange + 2
            Else
                .Value = 0
            End If
        End With
    End Sub

    ''' <summary>
    ''' Write the given rows to a streamwriter
    ''' </summary>
    ''' <param name="aWriter"></param>
    ''' <param name="someRows"></param>
    ''' <remarks></remarks>
    Private Sub WriteRowsToLog(ByVal aWriter As IO.StreamWriter, ByVal someRows As FastGrid.FastRowCollection)
        ' A missing writer is an error, but a missing or empty row collection just ends this level
        ' of the recursion.
        If aWriter Is Nothing Then Throw New ArgumentNullException("aWriter")
        If someRows Is Nothing OrElse someRows.Count = 0 Then Exit Sub
        For i As Integer = 0 To someRows.Count - 1
            With someRows.Item(i)
                ' Depth-first: each row is written as one line, then its sub-rows follow it. The
                ' prefix has one plus sign per NestedDeep level, so a row with NestedDeep 2 and
                ' text "OK" becomes "++OK".
                aWriter.WriteLine(StrDup(.NestedDeep, "+") & .CellItem(0).Text)
                WriteRowsToLog(aWriter, .SubRows)
            End With
        Next i
    End Sub

    ''' <summary>
    ''' save the treeview to text file (if neccessary)
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <remarks></remarks>
    Public Sub SaveLogTreeView(ByVal filename As String)
        ' The StreamWriter path constructor creates the file or overwrites an existing one. Using
        ' closes it even if writing throws.
        Using sw As IO.StreamWriter = New IO.StreamWriter(filename)
            WriteRowsToLog(sw, FastGrid1.Rows)
        End Using
    End Sub

    ''' <summary>
    ''' clear the treeview
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearLog()
        ' Removes every row. mProgrammerLogInfoTrees is left as it is, so later calls still find
        ' the old trees until LogAddProcess replaces them.
        FastGrid1.Rows.Clear()
        ' Resetting both counters raises CounterChanged for the fail counter, and for the pass
        ' counter only if it was not already 0.
        PassCounter = 0
        FailCounter = 0
    End Sub
#End Region

#Region " Internals "
    ''' <summary>
    ''' A single click toggles expansion, but only for rows that have sub-rows; clicks on empty
    ''' space or on leaf rows do nothing.
    ''' </summary>
    Private Sub FastGrid1_RowClicked(ByVal sender As Object, ByVal e As Bridalio.Windows.Forms.RowMouseEventArgs) Handles FastGrid1.RowClicked
        If e.Row Is Nothing Then Exit Sub
        If e.Row.SubRows.Count = 0 Then Exit Sub

        e.Row.Expanded = Not e.Row.Expanded
    End Sub

    Private Sub FastGrid1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FastGrid1.SizeChanged
        ' Keeps the single column as wide as the control so row text uses the full width.
        FastGrid1.Columns(0).Width = Me.Width
    End Sub

    Private Sub FastGrid1_RowMouseDoubleClick(ByVal sender As Object, ByVal e As Bridalio.Windows.Forms.RowMouseEventArgs) Handles FastGrid1.RowMouseDoubleClick

    End Sub
#End Region

    ''' <summary>
    ''' Initialisation
    ''' </summary>
    ''' <remarks>Initialize the database connection and the controls</remarks>
    Public Sub New()
        ' Gets the chip database connection before the designer controls are created;
        ' LogAddChipNode relies on it.
        mDb = DBAccess.GetInstance(DataBaseEnum.ChipDb)
        mProgrammerLogInfoTrees = New List(Of ProgrammerLogInfoTree)

        InitializeComponent()

        ' Set after InitializeComponent, because FastGrid1 exists only once the designer code has
        ' run.
        FastGrid1.ProgExpressLog = True
    End Sub
End Class
End Namespace
