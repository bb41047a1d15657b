' Lists the engine maps found in the hex document assigned to this control, and starts or cancels
' the search for them on a background worker. Assigning a document through
' HexEditorTabbedDocumentTag refreshes the grid from that document's EngineMaps list. The search
' button captures the document and the checkbox settings. The worker reads the whole byte buffer
' and stores the analyser result back on that document, and the completion handler resets the
' button, reports the outcome and rebuilds the grid. Selecting a row raises ShowEngineMap with the
' map kept in the row's first cell.
Imports Bridalio.Windows.Forms
Imports Bridalio.Windows.Forms.Rows
Imports Bridalio.Windows.Forms.Cells

Namespace Hardware
Public Class BxEngineTunerControl
    Inherits UserControl
    Implements Localizer.ILanguageObserver

    ''' <summary>
    ''' Raised when the user selects a grid row whose first cell carries a map, so the host can
    ''' display it.
    ''' </summary>
    Public Delegate Sub ShowEngineMapEventHandler(ByVal sender As Object, ByVal e As ShowEngineMapEventArgs)
    Public Event ShowEngineMap As ShowEngineMapEventHandler

    ''' <summary>
    ''' Raised right after the worker starts; SearchEngineMapsFinished is raised on completion,
    ''' except when the run failed or a restart was requested.
    ''' </summary>
    Public Delegate Sub SearchEngineMapsEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SearchEngineMaps As SearchEngineMapsEventHandler

    Public Delegate Sub SearchEngineMapsFinishedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SearchEngineMapsFinished As SearchEngineMapsFinishedEventHandler

    ''' <summary>
    ''' Created on the first search and kept for the control's lifetime.
    ''' </summary>
    Private EngineMapSearch As BxEngineDataAnalyser
    ''' <summary>
    ''' When set, the completion handler discards the finished run's outcome and immediately starts
    ''' a new search.
    ''' </summary>
    Private EngineMapSearchUpdateRequested As Boolean
    ''' <summary>
    ''' Captured when a run starts, so the worker reads and writes the same document even if the tag
    ''' is reassigned mid-run.
    ''' </summary>
    Private EngineMapSearchDocument As BxHexDataDocument

    ' Background Worker
    Private WithEvents EngineMapSearchWorker As New System.ComponentModel.BackgroundWorker

    Private mHexEditorTabbedDocumentTag As BxHexDataDocument
    Public Property HexEditorTabbedDocumentTag() As BxHexDataDocument
        Get
            Return mHexEditorTabbedDocumentTag
        End Get
        Set(ByVal value As BxHexDataDocument)

            ' Reference comparison: assigning the same document again does not rebuild the grid,
            ' while assigning Nothing clears it.
            If value IsNot mHexEditorTabbedDocumentTag Then
                mHexEditorTabbedDocumentTag = value

                ShowEngineMaps()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing when no document is assigned.
    ''' </summary>
    Private ReadOnly Property ActiveHexEditor() As BxHexeditor
        Get
            If Not mHexEditorTabbedDocumentTag Is Nothing Then
                Return mHexEditorTabbedDocumentTag.HexEditor
            Else
                Return Nothing
            End If
        End Get
    End Property

    Private Sub btnSearchEngineMaps_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearchEngineMaps.ButtonClicked
        ' The tag is "start" when idle and "stop" while a run is active; any other value,
        ' including "cancelruns", is handled as a cancel request.
        If btnSearchEngineMaps.Tag.ToString = "start" Then
            StartEngineMapSearch()
        Else
            btnSearchEngineMaps.Tag = "cancelruns"
            ' Only requests cancellation; the completion handler sets the tag back to "start" once
            ' the worker has actually stopped.
            EngineMapSearchWorker.CancelAsync()
        End If
    End Sub

    ''' <summary>
    ''' Tries every byte range whose start and end lie within the first 644 bytes (offsets 0 to 643,
    ''' clamped to the buffer) and records each range whose EPT1 CRC16 equals the constant below;
    ''' with an empty document the loops do not run.
    ''' </summary>
    Private Sub btnChecksumAnalysing_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnChecksumAnalysing.ButtonClicked
        Dim buffer(CInt(ActiveHexEditor.Document.ByteCount - 1)) As Byte
        ActiveHexEditor.Document.Read(0, buffer, buffer.Length)

        Dim checksumMatches(buffer.Length) As String
        Dim checksumMatchCount As Integer
        Dim cs As String
        Dim sum As Integer

        For start As Integer = 0 To Math.Min(643, buffer.Length - 1)
            sum = 0

            ' Ends run from start upward, so a 644-byte prefix gives 644 × 645 / 2 = 207,690 CRC
            ' calculations.
            For to_ As Integer = start To Math.Min(643, buffer.Length - 1)
                sum += buffer(to_)
                sum = sum And &HFFFF

                ' Both ends are inclusive, so the length is to_ - start + 1; start 0 and to_ 0
                ' hash one byte.
                cs = [Shared].Security.ChecksumProvider.CalculateChecksum([Shared].Security.ChecksumProvider.HashAlgorithm.EPT1CRC16, buffer, start, to_ - start + 1)

                If cs = "1CE8" Then
                    ' Offsets are written as five-digit hex, e.g. start 16 and end 31 become
                    ' "00010 - 0001F".
                    checksumMatches(checksumMatchCount) = Format(start, "X5") + " - " + Format(to_, "X5")
                    checksumMatchCount += 1
                End If
            Next

        Next
    End Sub

    ''' <summary>
    ''' Does nothing when no document is assigned.
    ''' </summary>
    Private Sub StartEngineMapSearch()
        If Not ActiveHexEditor Is Nothing Then
            ' UI anpassen
            btnSearchEngineMaps.Text = Bridalio.Localizer.StringProvider.Strings.HexEditor.Tuning.AbortSearchingEngineMaps
            btnSearchEngineMaps.Tag = "stop"

            If EngineMapSearch Is Nothing Then
                EngineMapSearch = New BxEngineDataAnalyser()
            End If

            If EngineMapSearchWorker.IsBusy Then
                BxMsgBox.ShowDialog(Bridalio.Localizer.StringProvider.Strings.HexEditor.Tuning.EngineMapSearchingRunsAlready)
            Else
                pbrProgress.Visible = True
                EngineMapSearchDocument = mHexEditorTabbedDocumentTag
                ' Settings are read from the controls here on the UI thread and passed as the
                ' worker argument, so DoWork never touches the controls.
                EngineMapSearchWorker.RunWorkerAsync(GetSettings())

                RaiseEvent SearchEngineMaps(Me, EventArgs.Empty)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Convert.ToInt32 on the decimal spinner value rounds to nearest with ties to even, so 2.5
    ''' becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Private Function GetSettings() As BxEngineTunerControlSettings
        Return New BxEngineTunerControlSettings() With {.SearchFor8BitMaps = chk8Bit.Checked, _
                                                        .SearchFor16BitHLMaps = chk16BitHL.Checked, _
                                                        .SearchFor16BitLHMaps = chk16BitLH.Checked, _
                                                        .MinProbability = Convert.ToInt32(numMinProbability.Value)}
    End Function

    ''' <summary>
    ''' Runs on a thread-pool thread, so message boxes are marshalled to the UI thread with Invoke.
    ''' A too short or too long document exits without setting Result or Cancel, so the completion
    ''' handler takes its success path: no message, grid rebuilt, finished event raised.
    ''' </summary>
    Private Sub EngineMapSearchWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles EngineMapSearchWorker.DoWork

        Try
            Dim Worker = CType(sender, System.ComponentModel.BackgroundWorker)
            ' Set before the analyser runs because ReportProgress throws while
            ' WorkerReportsProgress is False.
            Worker.WorkerReportsProgress = True
            Dim hexEditTabDoc = EngineMapSearchDocument
            Dim documentLen As Integer = CInt(hexEditTabDoc.HexEditor.Document.ByteCount)

            ' Accepted sizes are 8 to 8388608 bytes (8 × 1024 × 1024), both inclusive.
            If documentLen < 8 Then
                Me.Invoke(New Action(Sub() BxMsgBox.ShowDialog(Bridalio.Localizer.StringProvider.Strings.HexEditor.Tuning.TooLessDataForEngineMapIdentification)))
                Exit Sub
            ElseIf documentLen > 8388608 Then ' 8 MB max
                Me.Invoke(New Action(Sub() BxMsgBox.ShowDialog(Bridalio.Localizer.StringProvider.Strings.HexEditor.Tuning.TooMuchDataForEngineMapIdentification)))
                Exit Sub
            End If

            Dim Buffer(documentLen - 1) As Byte
            hexEditTabDoc.HexEditor.Document.Read(0, Buffer, Buffer.Length)

            Dim Settings As BxEngineTunerControlSettings = CType(e.Argument, BxEngineTunerControlSettings)

            ' The analyser receives the worker, the event args and a freshly read copy of the
            ' document bytes; its result replaces the document's map list from this background
            ' thread.
            hexEditTabDoc.EngineMaps = BxEngineDataAnalyser.StartEngineDataAnalyser(Worker, e, Buffer, Settings)

            If Not (hexEditTabDoc.EngineMaps Is Nothing) Then
                e.Result = hexEditTabDoc.EngineMaps.Count
            Else
                ' A Nothing result is reported as a cancellation, which the completion handler
                ' answers with the "stopped" message and no grid refresh.
                e.Result = Nothing
                e.Cancel = True
            End If
        Catch ex As Exception
            ' Any exception is passed on, so the completion handler shows it through e.Error.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' BackgroundWorker raises this on the thread that started the run, so the progress bar can be
    ''' set directly.
    ''' </summary>
    Private Sub EngineMapSearchWorker_ProgressChanged(ByVal sender As Object, _
        ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles EngineMapSearchWorker.ProgressChanged
        pbrProgress.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Button and progress bar are reset first; only the restart branch changes them again. Error
    ''' and Cancelled are checked before Result because reading e.Result throws when the run failed
    ''' or was cancelled.
    ''' </summary>
    Private Sub EngineMapSearchWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles EngineMapSearchWorker.RunWorkerCompleted
        btnSearchEngineMaps.Tag = "start"
        btnSearchEngineMaps.Text = Bridalio.Localizer.StringProvider.Strings.HexEditor.Tuning.StartSearchingEngineMaps
        pbrProgress.Visible = False

        If Me.EngineMapSearchUpdateRequested Then
            ' restart update, neue settings wurden erkannt!
            Me.EngineMapSearchUpdateRequested = False
            Me.StartEngineMapSearch()
        ElseIf e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message)
        ElseIf e.Cancelled Then
            RaiseEvent SearchEngineMapsFinished(Me, EventArgs.Empty)
            pbrProgress.Visible = False
            BxMsgBox.ShowDialog(Bridalio.Localizer.StringProvider.Strings.HexEditor.Tuning.EngineMapSearchStopped)
        Else
            ' Nothing after an early exit in DoWork, which then skips the message but still
            ' rebuilds the grid.
            If Not e.Result Is Nothing Then
                ' An Integer is the map count from DoWork.
                If TypeOf e.Result Is Integer Then
                    BxMsgBox.ShowDialog(String.Format(Bridalio.Localizer.StringProvider.Strings.HexEditor.Tuning.FoundXEngineMaps, e.Result))
                Else
                    BxMsgBox.ShowDialog(Bridalio.Localizer.StringProvider.Strings.HexEditor.Tuning.EngineMapSearchStopped)
                End If
            End If

            ShowEngineMaps()

            RaiseEvent SearchEngineMapsFinished(Me, EventArgs.Empty)
        End If
    End Sub

#Region "Kennfeldsuche"

    ''' <summary>
    ''' Always clears the grid, so a missing document or a document without maps leaves it empty.
    ''' Rows are sorted ascending on the first column, which holds the address text.
    ''' </summary>
    Private Sub ShowEngineMaps()
        Dim map As BxEngineMap

        grdEngineMaps.BeginUpdate()
        grdEngineMaps.Rows.Clear()

        If Not (HexEditorTabbedDocumentTag Is Nothing OrElse HexEditorTabbedDocumentTag.EngineMaps Is Nothing) Then
            For Each map In HexEditorTabbedDocumentTag.EngineMaps
                grdEngineMaps.Rows.Add(CreateMapRow(map))
            Next
            grdEngineMaps.SortingOrder = SortOrder.Ascending
            grdEngineMaps.SortedColumnIndex = 0
            grdEngineMaps.Rows.Sort()
        End If

        grdEngineMaps.EndUpdate()
    End Sub

    ''' <summary>
    ''' Builds four read-only cells in the same order as the columns added in InitColumns; changing
    ''' one order without the other misaligns the grid.
    ''' </summary>
    Private Function CreateMapRow(ByVal EngineMap As BxEngineMap) As FastRow

        Dim result As New FastRow()

        ' adresse
        Dim cell As New FastTextCell()
        ' E.g. start word address 0x1A2 with two bytes per word gives "01A2 x16"; X4 pads to at
        ' least four hex digits.
        cell.Text = Format$(EngineMap.MapStartWordAddress, "X4") + " x" + (EngineMap.BytesPerWord() * 8).ToString
        cell.Readonly = True
        ' The map is kept on the first cell only; the selection handler reads it back from
        ' Cells(0).
        cell.Tag = EngineMap
        result.Cells.Add(cell)

        ' format
        cell = New FastTextCell()
        ' E.g. a 16 by 12 map shows as "16x12 (" followed by its type name and ")".
        cell.Text = CStr(EngineMap.XAxisDimension) + "x" + CStr(EngineMap.YAxisDimension) + " (" + BxEngineHelperTools.GetEngineMapTypeName(EngineMap.MapType) + ")"
        cell.Readonly = True
        result.Cells.Add(cell)

        ' inhalt
        cell = New FastTextCell()
        cell.Text = EngineMap.Name
        cell.Readonly = True
        result.Cells.Add(cell)

        ' wahrscheinlichkeit
        cell = New FastTextCell()
        ' Probabilities 70 and 85 give the search tool's name followed by " 70 / 85".
        cell.Text = EngineMap.FoundBySearchTool + " " + CStr(EngineMap.ProbabilitySeparate) + " / " + CStr(EngineMap.ProbabilityTotal)
        cell.Readonly = True
        result.Cells.Add(cell)

        Return result
    End Function

    Private Sub grdEngineMaps_SelectedRowsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles grdEngineMaps.SelectedRowsChanged
        If grdEngineMaps.SelectedAndFocusedRow IsNot Nothing Then
            ' TryCast yields Nothing for rows whose first cell holds no map, so no event is raised
            ' for them.
            Dim map As BxEngineMap = TryCast(grdEngineMaps.SelectedAndFocusedRow.Cells(0).Tag, BxEngineMap)

            If Not (map Is Nothing) Then
                RaiseEvent ShowEngineMap(Me, New ShowEngineMapEventArgs(map))
            End If
        End If
    End Sub

#End Region

#Region "Designer-Code"

    Private myAddressColumn As FastColumn
    Private myEngineMapColumn As FastColumn
    Private myNameColumn As FastColumn
    Private myInternalColumn As FastColumn

    ''' <summary>
    ''' Header texts come from the localizer and are refreshed by LanguageChanged.
    ''' </summary>
    Private Sub InitColumns()
        grdEngineMaps.BeginUpdate()

        myAddressColumn = New FastColumn()
        myAddressColumn.Text = Bridalio.Localizer.StringProvider.Strings.Chip.Common.Address
        myAddressColumn.Width = 60
        grdEngineMaps.Columns.Add(myAddressColumn)

        ' Format-Spalte
        myEngineMapColumn = New FastColumn()
        myEngineMapColumn.Text = Bridalio.Localizer.StringProvider.Strings.HexEditor.Tuning.EngineMapColsRows
        myEngineMapColumn.Width = 100
        grdEngineMaps.Columns.Add(myEngineMapColumn)

        ' Kennfeld Name
        myNameColumn = New FastColumn()
        myNameColumn.Text = Bridalio.Localizer.StringProvider.Strings.Common.Name
        myNameColumn.Width = 200
        grdEngineMaps.Columns.Add(myNameColumn)

        myInternalColumn = New FastColumn()
        myInternalColumn.Text = Bridalio.Localizer.StringProvider.Strings.Common.Internal
        myInternalColumn.Width = 80
        grdEngineMaps.Columns.Add(myInternalColumn)

        grdEngineMaps.EndUpdate()
    End Sub

#End Region

#Region "Overrides"

    ''' <summary>
    ''' InitializeComponent runs first so the grid exists before columns are added. Cancellation
    ''' support is enabled because CancelAsync throws without it.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()

        Me.EngineMapSearchWorker.WorkerSupportsCancellation = True

        Me.InitColumns()

        Localizer.StringProvider.AddLanguageObserver(Me)
    End Sub

    ''' <summary>
    ''' Refreshes only the four column headers; the search button text changes only when a run
    ''' starts or completes.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        Me.myAddressColumn.Text = Localizer.StringProvider.Strings.Chip.Common.Address
        Me.myEngineMapColumn.Text = Localizer.StringProvider.Strings.HexEditor.Tuning.EngineMapColsRows
        Me.myNameColumn.Text = Localizer.StringProvider.Strings.Common.Name
        Me.myInternalColumn.Text = Localizer.StringProvider.Strings.Common.Internal
    End Sub

#End Region

End Class
End Namespace
