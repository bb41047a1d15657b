Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports Bridalio.FileIO


Namespace [Shared].BXIO


''' <summary>
''' The document is a ring of deltas around a sentinel. Its bytes are the deltas' contents in order
''' from PointerToSentinel.NextDelta back to the sentinel. The read/write position is kept
''' separately in m_SeekPosition.
''' </summary>
<DesignTimeVisible(True)>
Public Class BxBinaryDocument
    Inherits Component

#Region "Const"

    Private Const CountOfMegabyteForMemoryEdit As Integer = 64

#End Region

#Region "Events"

    Public Event SaveBinaryProgressChanged As EventHandler(Of ProgressChangedEventArgs)
    Public Event SaveBinaryCompleted As EventHandler(Of RunWorkerCompletedEventArgs)

    Public Event SaveIntelHexProgressChanged As EventHandler(Of ProgressChangedEventArgs)
    Public Event SaveIntelHexCompleted As EventHandler(Of RunWorkerCompletedEventArgs)

#End Region

#Region "Private Typen"

    ''' <summary>
    ''' Carries the document and the target path to the background save.
    ''' </summary>
    Private Class AsyncSaveParams
        ''' <summary>
        ''' Zeigt auf das Dokument.
        ''' </summary>
        ''' <remarks></remarks>
        Public doc As BxBinaryDocument
        Public filename As String
    End Class

    Private Class AddressOriginalDeltaEntry
        Private myAddress As Long
        Private myDelta As BxBinaryDocumentOriginalFileDelta
        Public ReadOnly Property Address() As Long
            Get
                Return myAddress
            End Get
        End Property

        Public ReadOnly Property Delta() As BxBinaryDocumentOriginalFileDelta
            Get
                Return myDelta
            End Get
        End Property

        Public Sub New(ByVal address As Long, ByVal delta As BxBinaryDocumentOriginalFileDelta)
            myAddress = address
            myDelta = delta
        End Sub
    End Class

    Private Class OriginalDeltaSaveList
        Inherits List(Of AddressOriginalDeltaEntry)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overloads Sub Add(ByVal address As Long, ByVal delta As BxBinaryDocumentOriginalFileDelta)
            MyBase.Add(New AddressOriginalDeltaEntry(address, delta))
        End Sub
    End Class

    Private Class AddressDeltaEntry
        Private myAddress As Long
        Private myDelta As BxBinaryDocumentDelta
        Public ReadOnly Property Address() As Long
            Get
                Return myAddress
            End Get
        End Property

        Public ReadOnly Property Delta() As BxBinaryDocumentDelta
            Get
                Return myDelta
            End Get
        End Property

        Public Sub New(ByVal address As Long, ByVal delta As BxBinaryDocumentDelta)
            myAddress = address
            myDelta = delta
        End Sub
    End Class

    Private Class AddressDeltaSaveList
        Inherits List(Of AddressDeltaEntry)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overloads Sub Add(ByVal address As Long, ByVal delta As BxBinaryDocumentDelta)
            MyBase.Add(New AddressDeltaEntry(address, delta))
        End Sub
    End Class

    Private Class BinarySaveDeltaList
        Private myUpList As New OriginalDeltaSaveList()
        Public ReadOnly Property Ups() As OriginalDeltaSaveList
            Get
                Return myUpList
            End Get
        End Property

        Private myDownList As New OriginalDeltaSaveList()
        Public ReadOnly Property Downs() As OriginalDeltaSaveList
            Get
                Return myDownList
            End Get
        End Property

        Private myOtherList As New AddressDeltaSaveList()
        Public ReadOnly Property Others() As AddressDeltaSaveList
            Get
                Return myOtherList
            End Get
        End Property


        ''' <summary>
        ''' True when the save has to open the loaded file to copy original data.
        ''' </summary>
        Public Function ContainsOriginalDeltas() As Boolean
            Return (Ups.Count > 0) OrElse (Downs.Count > 0)
        End Function

        ''' <summary>
        ''' Berechnet die Größe aller Deltas, die noch nicht in der Datei stehen.
        ''' </summary>
        ''' <param name="createNewFile">Der Parameter muss auf True gesetzt werden, wenn es sich um eine moderierte Datei handelt oder um eine neue Datei, die zuvor noch nicht existierte.</param>
        ''' <returns></returns>
        Public Function CalculateTotalCount(ByVal createNewFile As Boolean) As Long
            ' Total bytes this save will copy, used only as the denominator for progress
            ' percentages. Ups and Others always count. A Down counts when the target is a new
            ' file or when its offset in the file differs from its entry address.
            Dim totalCount As Long = 0
            For Each entry In Ups
                Dim deltaSize As Long = entry.Delta.Length
                totalCount += deltaSize
            Next
            For Each entry In Downs
                Dim deltaSize As Long = entry.Delta.Length
                If (createNewFile OrElse entry.Delta.OffsetInFile <> entry.Address) Then
                    totalCount += deltaSize
                End If
            Next
            For Each entry In Others
                Dim deltaSize As Long = entry.Delta.Length
                totalCount += deltaSize
            Next
            Return totalCount
        End Function

        ''' <summary>
        ''' Splits the chain into three lists in document order, each entry keyed by the delta's
        ''' target offset in the saved file. Original-file deltas whose source offset lies below
        ''' their target go to Ups. The other original-file deltas, including unmoved ones, go to
        ''' Downs. Every other delta type goes to Others and is written from its own data.
        ''' </summary>
        Public Sub New(ByVal sentinalDelta As BxBinaryDocumentSentinelDelta)
            Dim aDelta As BxBinaryDocumentDelta = sentinalDelta.NextDelta
            Dim offset As Long = 0
            While (Not aDelta Is sentinalDelta)
                Dim copyDelta As BxBinaryDocumentOriginalFileDelta = TryCast(aDelta, BxBinaryDocumentOriginalFileDelta)

                If (Not copyDelta Is Nothing) Then
                    If (copyDelta.OffsetInFile < offset) Then
                        Ups.Add(offset, copyDelta)
                    ElseIf (copyDelta.OffsetInFile >= offset) Then
                        Downs.Add(offset, copyDelta)
                    End If
                Else
                    Others.Add(offset, aDelta)
                End If

                offset += aDelta.Length
                aDelta = aDelta.NextDelta
            End While
        End Sub
    End Class

#End Region

    Private WithEvents mySaveBinaryBackgroundWorker As BackgroundWorker
    Friend WithEvents SaveIntelHexBackgroundWorker As BackgroundWorker

#Region "Variablen"

    Private m_SeekPosition As Long

    Private myPointerToSentinel As BxBinaryDocumentSentinelDelta
    Friend Property PointerToSentinel() As BxBinaryDocumentSentinelDelta
        Get
            Return myPointerToSentinel
        End Get
        Private Set(ByVal value As BxBinaryDocumentSentinelDelta)
            myPointerToSentinel = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to BxFileIO.ValueForUndefinedBytes and supplies the bytes for gaps created by Seek.
    ''' </summary>
    Private myFillValue As Byte
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property FillValue() As Byte
        Get
            Return myFillValue
        End Get
        Set(ByVal value As Byte)
            myFillValue = value
        End Set
    End Property

    Private myFileInformation As FileInfo
    Public Property FileInformation() As FileInfo
        Get
            Return myFileInformation
        End Get
        Private Set(ByVal value As FileInfo)
            myFileInformation = value
        End Set
    End Property

#End Region

#Region "Properties"

    ''' <summary>
    ''' Liest den Schreibschutz.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Es wird True zurückgeben, wenn das Dokument Schreibgeschützt ist.</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsReadonly() As Boolean
        Get
            ' A document without a file is never read-only.
            Return (Not (FileInformation Is Nothing)) AndAlso FileInformation.IsReadOnly
        End Get
    End Property

    ''' <summary>
    ''' Liefert True, wenn die aktuelle BinaryDocument Position gleich der Länge ist.
    ''' </summary>
    Public ReadOnly Property IsEndOfFile() As Boolean
        Get
            Return m_SeekPosition = Length
        End Get
    End Property

    ''' <summary>
    ''' Liest die aktuelle Größe des Dokumentes.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Die aktuelle Größe des Dokumentes.</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Length() As Long
        Get
            ' Walks the whole chain on every call, and Seek, IsEndOfFile and the save loops call
            ' it repeatedly.
            Dim documentLength As Long = 0

            Dim delta As BxBinaryDocumentDelta

            delta = Me.PointerToSentinel.NextDelta

            Do Until (delta Is Me.PointerToSentinel)
                documentLength += delta.Length
                delta = delta.NextDelta
            Loop

            Return documentLength
        End Get
    End Property
    ''' <summary>
    ''' Liest die aktuelle Position des BinaryDocuments relativ zum Anfang.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Die aktuelle Position relativ zum Anfang des BinaryDocuments.</returns>
    ''' <remarks></remarks>
    Public Property Position() As Long
        Get
            Return m_SeekPosition
        End Get
        Set(ByVal value As Long)
            ' Setting Position goes through Seek, so a value beyond Length grows the document with
            ' fill bytes.
            Seek(value, SeekOrigin.Begin)
        End Set
    End Property

    Public ReadOnly Property FileName() As String
        Get
            ' Returns "" rather than Nothing when no file is loaded.
            If FileInformation Is Nothing Then
                Return ""
            Else
                Return FileInformation.FullName
            End If
        End Get
    End Property

    Public ReadOnly Property DeltaList() As IBxBinaryDocumentMetaInfoDelta
        Get
            ' Exposes the sentinel itself. Its Next is the first delta, and IsSentinel marks the
            ' end of a walk.
            Return PointerToSentinel
        End Get
    End Property

#End Region

#Region "Public Methoden"

    ''' <summary>
    ''' Stellt den Originalzustand wieder her.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CancelChanges()
        'gespeicherten Delta in Cache entfernem, damit next Delta berechnet.
        Me.ClearGetDeltaCache()

        'Originalzustand wieder herstellen.
        PointerToSentinel = New BxBinaryDocumentSentinelDelta

        ' No file or an empty file leaves an empty document.
        If ((Not FileInformation Is Nothing) AndAlso FileInformation.Length > 0) Then
            'der zustand wurde geladen und hat eine größe.
            'deshalb wird die datei als originaler Zustand wieder hergestellt.

            Dim aDelta As BxBinaryDocumentDelta
            ' Files up to 64 MB (67,108,864 bytes) are held in memory; larger ones are read from
            ' the file.
            If (FileInformation.Length <= CountOfMegabyteForMemoryEdit * 1024L * 1024L) Then
                'kleine binary Dokumente werden zur Bearbeitunsgcecshwindigkeit bei der zukunft komplett im Speicher gehalten.
                aDelta = New BxBinaryDocumentOriginalFileDeltaMemory(FileInformation.FullName)
            Else
                aDelta = New BxBinaryDocumentOriginalFileDelta(FileInformation.FullName)
            End If
            aDelta.InsertBefore(Me.PointerToSentinel)
        End If

        m_SeekPosition = 0
    End Sub

    ''' <summary>
    ''' Die Methode fügt in das binaryDocument an der aktuellen Position ein Array von Daten ein
    ''' </summary>
    ''' <param name="array">Das Array aus dem die Daten kopiert werden sollen.</param>
    ''' <param name="offset">Der Start innerhalb Array an dem die Daten kopiert werden sollen.</param>
    ''' <param name="count">Die Anzahld er Bytes die kopiert werden sollen.</param>
    ''' <remarks>.net konform. Ist identisch zu Write().</remarks>
    Public Sub Insert(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer)
        'veraltete Rechenbasis löschen.
        ClearGetDeltaCache()

        If (array Is Nothing) Then
            Throw New ArgumentNullException("array")
        Else
            ' offset equal to array.Length is accepted, so an empty tail with count 0 is valid.
            If (offset < 0) OrElse (array.Length < offset) Then
                Throw New ArgumentOutOfRangeException("offset")
            ElseIf (count < 0) OrElse ((array.Length - offset) < count) Then
                Throw New ArgumentOutOfRangeException("count")
            Else
                ' The position advances by the count the delta reports, not by count.
                Dim remainingDeltaOffset As Long = Me.m_SeekPosition
                Dim totalLengthInsert As Integer = Me.GetDelta(remainingDeltaOffset).Insert(remainingDeltaOffset, array, offset, count)
                Me.m_SeekPosition += totalLengthInsert
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fügt an der aktuellen Position ein Layer mit Daten ein, welcher an jeder Position 'count' Bytes groß ist und den Wert 'value' annimmt.
    ''' </summary>
    ''' <param name="value">Wert der Daten.</param>
    ''' <param name="count">Anzahl der Bytes die erstellt werden sollen.</param>
    ''' <remarks>Die aktuelle Dokumentenposition wird um die Anzahl der eingefügten Bytes erhöht.</remarks>
    Public Sub Insert(ByVal value As Byte, ByVal count As Long)
        'vertraltete Rechenbasis löschen.
        Me.ClearGetDeltaCache()

        ' count 0 leaves the document and position unchanged.
        If (count < 0) Then
            Throw New ArgumentOutOfRangeException("count")
        ElseIf (count <> 0) Then
            'gibt es etwas zu tun?
            Dim remainingDeltaOffset As Long = Me.m_SeekPosition
            Me.GetDelta(remainingDeltaOffset).Insert(remainingDeltaOffset, value, count)
            'die Position weiterstellen.
            Me.m_SeekPosition += count
        End If
    End Sub


    ''' <summary>
    ''' Die Methode fügt in das Dokument ein BinaryDocument 'aFile' Dokument ein.
    ''' </summary>
    ''' <param name="aFile">der Dateiname eines Binarydocuments welches als bearbeitbarer BinaryDocument geöffnet wird. Referenz auf das geöffnete Binärdokument wird gehalten.</param>
    ''' <remarks></remarks>
    Public Sub InsertDocument(ByVal aFile As String)
        If aFile Is Nothing Then Throw New ArgumentNullException(aFile)
        If Not File.Exists(aFile) Then Throw New IO.FileNotFoundException("file not found", aFile)

        'Zeiger bestimmen
        Dim aRemainingPosition As Long = Me.m_SeekPosition
        Dim aDelta As BxBinaryDocumentDelta = Me.GetDelta(aRemainingPosition)
        Me.m_SeekPosition += aDelta.Insert(aRemainingPosition, aFile)
    End Sub

    Public Sub WriteDocument(ByVal aFile As String)
        If aFile Is Nothing Then Throw New ArgumentNullException(aFile)
        If Not File.Exists(aFile) Then Throw New IO.FileNotFoundException("file not found", aFile)

        Dim aFormat As HexFileFormat = BxFileFormatDetection.GetHexFileFormat(aFile)

        Dim aFileLen As Long
        Select Case aFormat
            Case HexFileFormat.Binary
                aFileLen = New FileInfo(aFile).Length
            Case HexFileFormat.Intel
                ' Intel HEX sources are applied segment by segment. Each data segment is written
                ' at the current position plus its address in the HEX file, and constant gaps
                ' leave the existing bytes untouched.
                Using aDocument As BxBinaryDocument = BxInOutIntelHex.LoadIntelHexFile(aFile, 0, Nothing, -1)
                    Dim aStartPos As Long = Me.Position
                    Dim myRead = aDocument.DeltaList.Next
                    Dim myPos As Long = 0

                    Do Until myRead.IsSentinel

                        If (TypeOf myRead Is BxBinaryDocumentConstEditDelta) Then
                            myPos += CType(myRead, BxBinaryDocumentConstEditDelta).Length
                        ElseIf (TypeOf myRead Is BxBinaryDocumentDelta) Then

                            Dim act = CType(myRead, BxBinaryDocumentEditDelta)
                            Dim myBuffer(act.Length - 1) As Byte
                            act.Read(0, myBuffer, 0, myBuffer.Length)

                            Me.Seek(aStartPos + myPos, SeekOrigin.Begin)
                            Me.Write(myBuffer, 0, myBuffer.Length)

                            myPos += act.Length

                        Else
                            Throw New NotSupportedException("unexpected delta type detected in write file")
                        End If

                        myRead = myRead.Next
                    Loop
                End Using
                ' The Intel path has already written everything, so it must skip the remove and
                ' insert below.
                Exit Sub
            Case Else
                Using aDocument As BxBinaryDocument = BxFileIO.LoadFile(aFile, aFormat)
                    aFileLen = aDocument.Length
                End Using
        End Select

        ' Replaces aFileLen bytes at the current position with the file through InsertDocument.
        ' The position ends after the inserted data.
        Me.Remove(aFileLen)
        Me.InsertDocument(aFile)
    End Sub


#Region "Speichern"

    Public Sub CancelSaveIntelHexAsync()
        ' Does nothing when no save runs or a cancel is already pending.
        If SaveIntelHexBackgroundWorker.IsBusy AndAlso Not SaveIntelHexBackgroundWorker.CancellationPending Then
            SaveIntelHexBackgroundWorker.CancelAsync()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Prüft ob die Position 'position' geändert wurde. Der Wert ist SaveAs() vor der Speicherung die Position bezogen auf den Start der Umfrage oder beim Speichern auf der aktuelle Dateiname abfragbar.
    ''' </summary>
    ''' <param name="position">Die Position des Byte, dessen Status abgefragt wird.</param>
    ''' <returns>Zeigt an, ob die Position bisher verändert wurde.</returns>
    Public Function IsModified(ByRef position As Long) As Boolean
        If (position < 0) Then Throw New ArgumentOutOfRangeException("postition")

        Dim pos As Long = position
        Dim calcPos As Long = position

        'eigene Position verlassen, wenn Position nicht da.
        Dim aDelta As BxBinaryDocumentDelta = Me.GetDelta(calcPos)
        ' pos becomes the absolute start of the delta that covers position.
        pos -= calcPos
        IsModified = aDelta.IsModified

        ' Walks forward over consecutive deltas whose modified state equals the first one's. The
        ' value written back to position is built from their lengths.
        While (Not aDelta Is Me.PointerToSentinel) AndAlso (IsModified = aDelta.IsModified)
            pos += Math.Max(aDelta.Length - 1, 0)
            aDelta = aDelta.NextDelta
        End While

        'veränderte RestPosition übergeben
        position = pos

    End Function

    ''' <summary>
    ''' Diese Methode liest aus dem Dokument eine Folge von Byte in ein Array. Als Paramter wird die Anazhl der zu lesenden Bytes übergeben.
    ''' </summary>
    ''' <param name="array">Das Array aus dem die Daten kopiert werden sollen.</param>
    ''' <param name="offset">Der Start innerhalb Array an dem die Daten kopiert werden sollen.</param>
    ''' <param name="count">Die Anzahld er Bytes die kopiert werden sollen.</param>
    ''' <returns>Die Anzahl der Bytes die gelesen wurden.</returns>
    Public Function Read(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        If array Is Nothing Then
            Throw New ArgumentNullException("array")
        ElseIf (offset < 0) OrElse (offset > array.Length) Then
            Throw New ArgumentOutOfRangeException("offset")
        ElseIf (count < 0) OrElse ((array.Length - offset) < count) Then
            Throw New ArgumentOutOfRangeException("count")
        End If

        Dim remainingdDeltaOffset As Long
        Dim bytesReaded As Integer
        ' count 0 returns 0 and keeps the position. Otherwise the position advances by the bytes
        ' actually read, which may be fewer than count.
        If (count > 0) Then
            'die Anzahl der Bytes im Dokument müssen > 0 sein.

            remainingdDeltaOffset = Me.m_SeekPosition
            bytesReaded = GetDelta(remainingdDeltaOffset).Read(remainingdDeltaOffset, array, offset, count)
            Me.m_SeekPosition += bytesReaded
        End If

        Return bytesReaded
    End Function

    ''' <summary>
    ''' Liest das binaryDocument komplett als Array.
    ''' </summary>
    ''' <returns>Array</returns>
    ''' <remarks>research</remarks>
    Public Function ReadAll() As Byte()
        ' Limited by the Int32 length of a .NET array.
        If Me.Length > Int32.MaxValue Then Throw New NotSupportedException("Die Methode ReadAll() unterstützt nur Dokumente bis " & Int32.MaxValue & " Bytes. Das aktuelle Dokument ist aber zu groß für ein direktes auslesen.")

        '-- rette aktuelle Schreibposition
        Dim SeekPosition As Long = Position

        Position = 0
        Dim myBuffer As Byte() = New Byte(Length - 1) {}
        Read(myBuffer, 0, myBuffer.Length)

        '-- has the current position
        Position = SeekPosition

        Return myBuffer
    End Function

    ''' <summary>
    '''  Die Methode löscht die angegeben Bytes aus dem Document.
    ''' </summary>
    ''' <param name="count">Anzahl der Bytes die gelöscht werden sollen.</param>
    ''' <returns>Gibt die Anzahl der tatsächlich gelöschten Bytes zurück.</returns>
    ''' <remarks></remarks>
    Public Function Remove(ByVal count As Long) As Long
        'veraltete Rechenbasis löschen.
        Me.ClearGetDeltaCache()

        If (count < 0) Then
            Throw New ArgumentOutOfRangeException("count")
        Else
            Dim remainingDeltaOffset As Long = Me.m_SeekPosition
            Dim removedLength As Long = Me.GetDelta(remainingDeltaOffset).Remove(remainingDeltaOffset, count)
            ' A delta may remove fewer bytes than requested, but never more. The return value
            ' tells the caller how many were removed.
            If (removedLength > count) Then
                Throw New NotSupportedException("internal error occured")
            End If

            Return removedLength
        End If
    End Function

    ''' <summary>
    ''' Speichert das binary Document in die Datei aus welcher das binary Document generiert wurde. LoaderId wird neue ermittelt. Die Deltas werden je nach Deltatyp unterschiedlich gespeicht. 
    ''' </summary>
    Public Sub Save()
        If (Not FileInformation Is Nothing) Then
            Me.SaveAs(Me.FileInformation.FullName)
        Else
            Throw New NotSupportedException("BinaryDocument can't save without an fileInformation. Please use SaveAs")
        End If
    End Sub

    Public Sub SaveAsBinaryAsync(ByVal path As String)
        ' When the target is not writable, completion is raised at once on the caller's thread
        ' with Result False, and no worker starts.
        If (Not BxFileInfo.IsWriteable(path, True)) Then
            RaiseEvent SaveBinaryCompleted(Me, New RunWorkerCompletedEventArgs(False, Nothing, False))
            Exit Sub
        End If
        ' Assigning the WithEvents field moves the handlers to the new worker. An earlier worker
        ' still running no longer raises this component's events.
        Me.mySaveBinaryBackgroundWorker = New BackgroundWorker()
        Me.mySaveBinaryBackgroundWorker.WorkerReportsProgress = True
        Me.mySaveBinaryBackgroundWorker.WorkerSupportsCancellation = True

        Dim param As New AsyncSaveParams()
        param.doc = Me
        param.filename = path
        Me.mySaveBinaryBackgroundWorker.RunWorkerAsync(param)
    End Sub

    Public Sub SaveAsIntelHexAsync(ByVal aFilename As String)
        If (Not BxFileInfo.IsWriteable(aFilename, True)) Then
            RaiseEvent SaveIntelHexCompleted(Me, New RunWorkerCompletedEventArgs(False, Nothing, False))
            Exit Sub
        End If
        ' One shared worker: BackgroundWorker throws InvalidOperationException when started while
        ' a save is still running.
        Me.SaveIntelHexBackgroundWorker.RunWorkerAsync(aFilename)
    End Sub


    ''' <summary>
    ''' Speichert das binary Document in die Datei 'path'. LoaderId wird nicht berücksichtigt. Die Deltas werden je nach Deltatyp unterschiedlich gespeicht.
    ''' </summary>
    ''' <param name="path">Der Dateiname.</param>
    ''' <remarks>Die FileInformation wird auf die neu gespeicherte Datei aktualisiert.</remarks>
    Public Sub SaveAs(ByVal path As String)
        If (String.IsNullOrEmpty(path)) Then Throw New ArgumentNullException("path")
        ' IsReadonly refers to the loaded file, so a read-only source blocks SaveAs to any path.
        If Me.IsReadonly Then Throw New NotSupportedException("Document is readonly.")
        ' A target that is not writable is reported by IsWriteable and passed on to the caller.
        If (Not BxFileInfo.IsWriteable(path, True)) Then Throw New IOException("The file '" & path & "' is not writeable.")

        Try
            Dim originalDeltas As New List(Of KeyValuePair(Of Long, BxBinaryDocumentOriginalFileDelta))
            Dim originalDeltasDown As New List(Of KeyValuePair(Of Long, BxBinaryDocumentOriginalFileDelta))
            Dim otherDeltas As New List(Of KeyValuePair(Of Long, BxBinaryDocumentDelta))
            Dim position As Long = 0

            If (Not TypeOf Me.PointerToSentinel Is BxBinaryDocumentSentinelDelta) Then
                Throw New NotSupportedException("Die Deltaliste ist inkonsistent.")
            End If

            'Erzeugen einer SicherungsListe, welche OriginalDeltas enhählt.
            Dim delta As BxBinaryDocumentDelta = Me.PointerToSentinel.NextDelta

            ' Same classification as BinarySaveDeltaList: original-file deltas split by source
            ' below or at-or-above target, all others kept apart.
            Do Until delta Is Me.PointerToSentinel

                Dim copyDelta As BxBinaryDocumentOriginalFileDelta = TryCast(delta, BxBinaryDocumentOriginalFileDelta)
                If (Not copyDelta Is Nothing) Then
                    If (copyDelta.OffsetInFile < position) Then
                        originalDeltas.Add(New KeyValuePair(Of Long, BxBinaryDocumentOriginalFileDelta)(position, copyDelta))
                    ElseIf (copyDelta.OffsetInFile >= position) Then
                        originalDeltasDown.Add(New KeyValuePair(Of Long, BxBinaryDocumentOriginalFileDelta)(position, copyDelta))
                    End If
                Else
                    otherDeltas.Add(New KeyValuePair(Of Long, BxBinaryDocumentDelta)(position, delta))
                End If

                position += delta.Length
                delta = delta.NextDelta
            Loop

            Using safeStream As New FileStream(path, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite, 4096)
                'schreiben der originalen daten von oben nach unten. bewegungen im dokument zuerst.
                If (originalDeltasDown.Count > 0) OrElse (originalDeltas.Count > 0) Then
                    ' Opened with FileShare.ReadWrite so the loaded file can be open twice when it
                    ' is also the target.
                    Using originalStream As New FileStream(Me.FileInformation.FullName, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 4096)
                        'Bestimmen der Länge und enlarge der Datei, sodass die Kopier dann nur einmal durchgeführt wird.
                        'Dies kann Eine Speicherigentesivere operation sein, welche mit Kill Prozess aborted wird.
                        If (Me.Length > safeStream.Length) Then
                            safeStream.SetLength(Me.Length)
                        End If

                        Dim myIndex As Integer
                        Dim myDelta As KeyValuePair(Of Long, BxBinaryDocumentOriginalFileDelta)
                        ' A segment at its own offset is already in place only in the loaded file.
                        Dim otherFile As Boolean = Not System.IO.Path.GetFullPath(path).Equals(Me.FileInformation.FullName, StringComparison.OrdinalIgnoreCase)

                        ' Last to first, for the same reason as the Ups in the background save.
                        For myIndex = originalDeltas.Count - 1 To 0 Step -1
                            myDelta = originalDeltas(myIndex)
                            safeStream.Seek(myDelta.Key, SeekOrigin.Begin)

                            Dim buffer(10 * 1024 * 1024 - 1) As Byte
                            Dim myRemainingLength As Long = myDelta.Value.Length
                            Dim readLength As Long = 0
                            Dim myDeltaRemainingCacheOffset As Long = myDelta.Value.OffsetInFile
                            Dim oldAddress As Long = myDelta.Key
                            If (myDeltaRemainingCacheOffset <> oldAddress) Then
                                ' The target lies above the source, so the chunks are copied from the
                                ' end back to the start; a chunk written never covers unread source.
                                Do While (myRemainingLength > 0)
                                    readLength = Math.Min(buffer.Length, myRemainingLength)
                                    originalStream.Seek(myDeltaRemainingCacheOffset + myRemainingLength - readLength, SeekOrigin.Begin)
                                    safeStream.Seek(oldAddress + myRemainingLength - readLength, SeekOrigin.Begin)
                                    readLength = originalStream.Read(buffer, 0, CInt(readLength))
                                    safeStream.Write(buffer, 0, CInt(readLength))
                                    myRemainingLength -= readLength
                                Loop

                                If (readLength = 0) AndAlso (myRemainingLength > 0) Then
                                    Throw New NotSupportedException("internal error")
                                End If
                            Else
                                'Werte sind identisch - nicht speichern.
                            End If
                        Next

                        ' First to last, for the same reason as the Downs in the background save.
                        For myIndex = 0 To originalDeltasDown.Count - 1
                            myDelta = originalDeltasDown(myIndex)
                            safeStream.Seek(myDelta.Key, SeekOrigin.Begin)

                            Dim buffer(4096 - 1) As Byte
                            Dim myRemainingLength As Long = myDelta.Value.Length
                            Dim readLength As Long = 0
                            Dim myDeltaRemainingCacheOffset As Long = myDelta.Value.OffsetInFile
                            Dim oldAddress As Long = myDelta.Key
                            If (myDeltaRemainingCacheOffset <> oldAddress) OrElse otherFile Then
                                Do While (myRemainingLength > 0)
                                    originalStream.Seek(myDeltaRemainingCacheOffset, SeekOrigin.Begin)
                                    readLength = originalStream.Read(buffer, 0, CInt(Math.Min(4096, myRemainingLength)))
                                    safeStream.Seek(oldAddress, SeekOrigin.Begin)
                                    safeStream.Write(buffer, 0, CInt(readLength))
                                    myRemainingLength -= readLength
                                    myDeltaRemainingCacheOffset += readLength
                                    oldAddress += readLength

                                    If (readLength = 0) AndAlso (myRemainingLength > 0) Then
                                        Throw New NotSupportedException("internal error")
                                    End If
                                Loop
                            Else
                                'Werte sind identisch - nicht speichern.
                            End If
                        Next
                    End Using
                End If

                'schreiben der Daten, die von anderen deltas kommen
                Dim otherIndex As Integer
                Dim otherDelta As KeyValuePair(Of Long, BxBinaryDocumentDelta)

                ' Written after all original-file copies, so no copy reads bytes already replaced.
                For otherIndex = 0 To otherDeltas.Count - 1
                    otherDelta = otherDeltas(otherIndex)
                    safeStream.Seek(otherDelta.Key, SeekOrigin.Begin)

                    Dim buffer(4096 - 1) As Byte
                    Dim myRemainingLength As Long = otherDelta.Value.Length
                    Dim readLength As Long = 0
                    Dim myDeltaRemainingCacheOffset As Long = 0
                    Dim oldAddress As Long = otherDelta.Key
                    Do While (myRemainingLength > 0)
                        readLength = otherDelta.Value.Read(myDeltaRemainingCacheOffset, buffer, 0, CInt(Math.Min(4096, myRemainingLength)))
                        safeStream.Seek(oldAddress, SeekOrigin.Begin)
                        safeStream.Write(buffer, 0, CInt(readLength))
                        myRemainingLength -= readLength
                        myDeltaRemainingCacheOffset += readLength
                        oldAddress += readLength

                        If (readLength = 0) AndAlso (myRemainingLength > 0) Then
                            Throw New NotSupportedException("internal error")
                        End If
                    Loop
                Next

                'jetzt wirst auf aktuelle länge setzen. entfernt rest.
                safeStream.SetLength(Me.Length)
                safeStream.Flush()
                safeStream.Close()
            End Using

            ' After a successful write the document is reloaded from the saved file.
            ' FileInformation points to it, and CancelChanges drops all deltas and resets Position
            ' to 0.
            Dim newFile As String = System.IO.Path.GetFullPath(path)
            Me.FileInformation = New FileInfo(newFile)
            If (String.Equals(Me.FileInformation.FullName, newFile, StringComparison.InvariantCultureIgnoreCase)) Then
                Me.CancelChanges()
            End If

        Catch ex As Exception
            ' Errors are shown in a message box and passed on to the caller. Part of the target
            ' may already be written.
            MsgBox(ex.Message)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Setzt die aktuelle Position des Byteströmes auf Position 'offset' relativ zu 'origin'.
    ''' </summary>
    ''' <param name="offset">Offsetposition, welche sich aus der angabe von origin ergibt.</param>
    ''' <param name="origin">Parameter, der die Bezugsquelle angibt (z. B. Documenten Anfang).</param>
    ''' <returns>Neue Position innerhalb des BinaryDocuments.</returns>
    Public Function Seek(ByVal offset As Long, ByVal origin As System.IO.SeekOrigin) As Long
        'länge vor ab ist interesaant, bei begin und end.
        Dim oldDocumentLength As Long = Length

        ' Negative results are clamped to 0 at the end. Results beyond the end are not clamped
        ' back; they grow the document.
        Select Case origin
            Case SeekOrigin.Begin
                m_SeekPosition = offset
            Case SeekOrigin.Current
                m_SeekPosition += offset
            Case SeekOrigin.End
                m_SeekPosition = oldDocumentLength + offset
        End Select

        ' Seeking past the end appends a constant delta of FillValue bytes, flagged as
        ' auto-filled, so the new position lies inside the document. The Intel HEX save skips such
        ' deltas. Example: with length 100, Seek(110, Begin) appends 10 fill bytes and returns
        ' 110.
        If (m_SeekPosition > oldDocumentLength) Then
            'aktuelle (Seek() des Users) position ist hinter Dokumentenende, dann ist aufzufüllen.
            Dim seekPos As Long = m_SeekPosition
            'ein Delta einfügen, welches das Dokument auffüllt und außerdem teuren Speciher spart.
            m_SeekPosition = oldDocumentLength
            Dim myAppendLength As Long = seekPos - oldDocumentLength
            'auffülldaten hinzufügen.
            Dim aDelta As New BxBinaryDocumentConstEditDelta(Me.FillValue, myAppendLength, True)
            aDelta.InsertBefore(Me.PointerToSentinel)

            oldDocumentLength = Length
            m_SeekPosition = seekPos
        End If

        'eine neue position gerechnet haben, dann
        m_SeekPosition = Math.Max(0, Math.Min(oldDocumentLength, m_SeekPosition))
        Return m_SeekPosition
    End Function

    ''' <summary>
    ''' Die Methode gibt ein Array von Daten in das Document an der aktuellen Position.
    ''' </summary>
    ''' <param name="array">Das Array aus dem Daten kopiert werden sollen.</param>
    ''' <param name="offset">Der Start Index im Array von dem an die Daten kopiert werden sollen.</param>
    ''' <param name="count">Die Anzahl der Bytes, die kopiert werden sollen.</param>
    ''' <remarks>.net konform ist identisch zu Insert().</remarks>
    Public Sub Write(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer)
        'veraltete Rechenbasis löschen.
        Me.ClearGetDeltaCache()

        If (array Is Nothing) Then
            Throw New ArgumentNullException("array")
        ElseIf (offset < 0) OrElse (array.Length < offset) Then
            Throw New ArgumentOutOfRangeException("offset")
        ElseIf (count < 0) Then
            Throw New ArgumentOutOfRangeException("count")
        End If

        If (count <> 0) Then
            Dim remainingDeltaOffset As Long = Me.m_SeekPosition
            Dim myDelta As BxBinaryDocumentDelta = Me.GetDelta(remainingDeltaOffset)
            Dim displayName As String = myDelta.GetType.Name
            Dim writedLength As Integer = myDelta.Write(remainingDeltaOffset, array, offset, count)
            Me.m_SeekPosition += writedLength
            ' A short write shows a message box but throws nothing. The position has advanced only
            ' by the bytes written.
            If writedLength <> count Then
                MsgBox(String.Format("IO error in BinaryDocument: should write {0} bytes through Write(ByVal array As Byte(), ByVal offset As Integer, ByVal count As Integer) Method, but truely {1} byte(s) are written by a delta of type ""{2}""", count, writedLength, displayName), MsgBoxStyle.Critical, My.Application.Info.ProductName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Die Methode gibt eine Zeichenkette in das Document an der aktuellen Position.
    ''' </summary>
    ''' <param name="aText">Das String der Daten kopiert werden.</param>
    ''' <param name="aEncoding">Die Kodierung, mit der die Zeichenkette umgesetzt wird.</param>
    ''' <remarks></remarks>
    Public Sub Write(ByVal aText As String, ByVal aEncoding As System.Text.Encoding)
        Dim myByteData As Byte() = aEncoding.GetBytes(aText)
        Me.Write(myByteData, 0, myByteData.Length)
    End Sub

    ''' <summary>
    ''' Die Methode gibt ein String in das Document an der aktuellen Position.
    ''' </summary>
    ''' <param name="aText">Das String der Daten. Wird im Default-Encoding umgesetzt.</param>
    ''' <remarks></remarks>
    Public Sub Write(ByVal aText As String)
        ' Encoding.Default is the system ANSI code page on .NET Framework, so the bytes depend on
        ' the machine.
        Me.Write(aText, Encoding.Default)
    End Sub

    ''' <summary>
    ''' Fügt an der aktuellen Positon ein Layer mit Daten ein, welcher an jeder Postion 'count' Bytes groß ist und der Wert 'value' annimmt. Vorher gelöschte Daten (incl. Cursorposition) werden Überschrieben.
    ''' </summary>
    ''' <param name="value">Wert der Daten.</param>
    ''' <param name="count">Anzahl der Bytes die erstellt werden sollen.</param>
    ''' <remarks>Bei Insert wird die aktuelle Dokumentenposition erhöht.</remarks>
    Public Sub Write(ByVal value As Byte, ByVal count As Long)
        'vertraltete Rechenbasis löschen.
        Me.ClearGetDeltaCache()
        If (count < 0) Then
            Throw New ArgumentOutOfRangeException("count")
        ElseIf (count <> 0) Then
            'gibt es etwas zu tun?

            'verwerfe alle felder in der Umgebung.
            Dim overwriteDeltaOffset As Long = Me.m_SeekPosition
            Dim OldposInaDeltaDelta As Long = Me.m_SeekPosition

            Dim OldDelta As BxBinaryDocumentDelta = Me.GetDelta(overwriteDeltaOffset)
            ' Overwriting is done as a remove of count bytes followed by an insert of count bytes
            ' of value.
            OldDelta.Remove(overwriteDeltaOffset, count)

            'Position von OldpostinDelta setzen
            overwriteDeltaOffset = OldposInaDeltaDelta
            ' The remove can restructure the chain, so the delta for the saved absolute position
            ' is looked up again before inserting.
            OldDelta = Me.GetDelta(overwriteDeltaOffset)

            Me.m_SeekPosition += OldDelta.Insert(overwriteDeltaOffset, value, count)
        End If

    End Sub


#End Region

#Region "Construction and Destruction"

    Private Sub Init()
        Me.myFillValue = BxFileIO.ValueForUndefinedBytes
    End Sub

    ''' <summary>
    ''' Initialisiert den Inhalt des BinaryDocuments neu.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        Me.Init()
        myFileInformation = Nothing
        PointerToSentinel = New BxBinaryDocumentSentinelDelta()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Constructs a binary document from the given file. The defaul memory document constructor should be used for editable; small Files.
    ''' </summary>
    ''' <param name="fileName">The file containing the contents of the binary document.</param>
    ''' <remarks>The delta list of the binary document will contain a single original file delta.</remarks>
    Public Sub New(ByVal fileName As String)
        Me.Init()
        Me.InitializeComponent()

        If (fileName Is Nothing) Then
            Throw New ArgumentNullException("filename")
        ElseIf (Not File.Exists(fileName)) Then
            Throw New FileNotFoundException("BxBinaryDocument: constructor is unable to find the document file.", fileName)
        End If

        Me.myFileInformation = New FileInfo(fileName)

        Me.PointerToSentinel = New BxBinaryDocumentSentinelDelta()

        If (FileInformation.Length <> 0) Then
            Dim aDelta As BxBinaryDocumentDelta
            ' The threshold here is 20 MB, while CancelChanges uses 64 MB. A file between the two
            ' is file-backed when opened but memory-backed after CancelChanges or a save.
            If (FileInformation.Length <= 20 * 1024L * 1024L) Then
                aDelta = New BxBinaryDocumentOriginalFileDeltaMemory(fileName)
            Else
                aDelta = New BxBinaryDocumentOriginalFileDelta(fileName)

            End If

            'ei einzelnes binary document wird anhängen aufgenommen.
            'erstellen einer Kopie in das BinaryDocument
            aDelta.InsertAfter(Me.PointerToSentinel)
        End If

    End Sub

    ''' <summary>
    ''' Constructs a binary document from the given file. The defaul memory document constructor should be used for editable; small Files.
    ''' </summary>
    ''' <param name="innerDocument">The file containing the contents of the binary document.</param>
    ''' <remarks>The delta list of the binary document will contain a single original file delta.</remarks>
    Public Sub New(ByVal innerDocument As BxBinaryDocument)
        Me.Init()
        Me.InitializeComponent()
        '1. jedes document hat eigene Positionen.

        If (innerDocument Is Nothing) Then
            Throw New ArgumentNullException("innerDocument")
        Else
            If (Not [innerDocument].FileInformation Is Nothing) Then
                ' Only the path is copied, so Save writes to the inner document's file.
                Me.myFileInformation = New FileInfo([innerDocument].FileInformation.FullName)
            End If

            Me.PointerToSentinel = New BxBinaryDocumentSentinelDelta()

            ' The whole inner document is wrapped as one delta covering its length at this moment.
            Dim InsertWrapped As New BxBinaryDocumentWrappedDocumentDelta([innerDocument], 0, [innerDocument].Length, False)
            InsertWrapped.InsertAfter(Me.PointerToSentinel)

        End If
    End Sub

#End Region

#Region "Delta Extensions"

    ''' <summary>
    ''' Löscht den zuletzt errechneten Delta ab.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearGetDeltaCache()
        cachedLastDelta = Nothing
    End Sub

    Private cachedLastOffset As Long
    Private cachedLastDelta As BxBinaryDocumentDelta
    Private cachedLastDeltaIndex As Long

    ''' <summary>
    ''' get that delta which covers the given offset. The given offset will be transformed to the offset relative to the begin of returned delta.
    ''' </summary>
    ''' <param name="offset">The offset to search for. Can be relocated in the new targeted delta.</param>
    ''' <returns>The delta containing the offset.</returns>
    Private Function GetDelta(ByRef offset As Long) As BxBinaryDocumentDelta
        'prüen ob der vergleich cache noch brauchbar ist.
        If (Not Me.cachedLastDelta Is Nothing) AndAlso (offset > Me.cachedLastOffset) Then
            ' Only a sentinel result is ever stored in the cache (see the end of the walk), so a
            ' hit means the offset is again past the last delta. Every call that changes the chain
            ' clears the cache first, or the stored offset would no longer match.
            Dim myRestLength As Long = Me.cachedLastDelta.Length - Me.cachedLastDeltaIndex
            Dim DeltaOffset As Long = offset - (Me.cachedLastOffset + Me.cachedLastDeltaIndex)
            If (DeltaOffset < myRestLength) Then
                offset = Me.cachedLastDeltaIndex + DeltaOffset
                Return Me.cachedLastDelta
            Else
                'die nachfolger des Deltas können es auch enthalten, also Cache invaidieren.
                Me.ClearGetDeltaCache()
            End If
        End If
        ' The walk starts at the first delta with the absolute offset. On return, offset is
        ' relative to the returned delta. Example: with deltas of 10 and 5 bytes, offset 12
        ' returns the second delta with offset 2, and offset 15 or more returns the sentinel with
        ' offset reduced by 15.
        Me.cachedLastOffset = offset

        If (offset < 0) Then
            Throw New ArgumentOutOfRangeException("offset")
        Else
            Dim delta As BxBinaryDocumentDelta = Me.PointerToSentinel.NextDelta

            Do Until (delta Is Me.PointerToSentinel)
                Dim length As Long = delta.Length
                If (offset < length) Then
                    'der Restoffset wird vom passenden Delta berücksichtigt.
                    Return delta
                Else
                    offset -= delta.Length
                End If

                delta = delta.NextDelta
            Loop

            'an dieser Stelle zeigen delta und sentinel an
            Me.cachedLastDelta = delta
            Me.cachedLastDeltaIndex = offset

            Return delta
        End If
    End Function

    ''' <summary>
    ''' Gibt die Folge der Deltas als Stringbuilder zurück.
    ''' Die Methode ist fpr Debugingzecke devinert. (z.B. Console.WriteLine)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDeltaList() As String
        Dim strDelta As New StringBuilder

        Dim delta As BxBinaryDocumentDelta = Me.PointerToSentinel.NextDelta

        Do Until (delta Is Me.PointerToSentinel)
            strDelta.Append("->" & delta.GetDeltaString)
            delta = delta.NextDelta
        Loop
        ' The sentinel's own text is appended last, marking the end of the chain.
        strDelta.Append("->" & delta.GetDeltaString)
        Return strDelta.ToString()
    End Function

#End Region

#Region "Extra"

    ''' <summary>
    ''' gibt den gesamten Document zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Wenn der Document eine Groesse hat, welche nicht in eine String passt, das muss bedacht werden.</remarks>
    Public Function PrintFile() As String
        Dim aStringBuilder As New StringBuilder

        'Speicher die jetzige position
        Dim OldPosition As Long = Me.Position
        'lade bytearray vom document.
        If (Me.Length > 0) Then
            ' CInt throws OverflowException for documents longer than Int32.MaxValue.
            Dim bytearray(CInt(Me.Length) - 1) As Byte
            Me.Seek(0, SeekOrigin.Begin)
            'Lese aktuelles Document zurück.
            Me.Read(bytearray, 0, CInt(Me.Length))

            Dim abyte As Byte
            'bytes einzeln anhängen und nicht als string, da Daten als zeichen angesehen werden koennen. 
            For Each abyte In bytearray
                ' Each byte becomes a colon and two hex digits. Example: bytes 10 and 255 give
                ' ":0A:FF".
                aStringBuilder.Append(String.Format(":{0:X2}", abyte))
            Next
        End If

        'Speichere den jetzigen Zustand mit der Bearbeitungsposition ab.
        Me.Seek(OldPosition, SeekOrigin.Begin)

        Return aStringBuilder.ToString()
    End Function

#End Region

    Private Sub SaveBinaryBackgroundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles mySaveBinaryBackgroundWorker.DoWork
        Dim aWorker As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim aParam As AsyncSaveParams = CType(e.Argument, AsyncSaveParams)
        ' Result stays False unless the whole save finishes. Exceptions are shown in a message box
        ' on the worker thread and do not reach RunWorkerCompleted.Error.
        e.Result = False

        Try
            If (String.IsNullOrEmpty(aParam.filename)) Then Throw New ArgumentNullException("path")

            '-- Struktur erzeugen
            Dim deltaList As New BinarySaveDeltaList(aParam.doc.PointerToSentinel)

            Dim buffer(64 * 1024 - 1) As Byte
            Dim newFile As Boolean
            If (Not aParam.doc.FileName Is Nothing) Then
                Try
                    newFile = Not Path.GetFullPath(aParam.filename).Equals(Path.GetFullPath(aParam.doc.FileInformation.FullName), StringComparison.OrdinalIgnoreCase)
                Catch ex As Exception
                    newFile = True
                End Try
                ' No loaded file means the target is treated as new, so every segment is copied.
                If aParam.doc.FileInformation Is Nothing Then
                    newFile = True
                Else
                    newFile = Not Path.GetFullPath(aParam.filename).Equals(Path.GetFullPath(aParam.doc.FileInformation.FullName), StringComparison.OrdinalIgnoreCase)
                End If
            Else
                newFile = True
            End If

            Dim sw = New BxStopWatch
            sw.Start()
            Dim totalCount As Long = deltaList.CalculateTotalCount(newFile)
            Dim currentCount As Long = 0

            ' OpenOrCreate keeps the existing bytes of the target so unmoved segments can stay in
            ' place. Bytes beyond the new length are cut by SetLength after all segments are
            ' written.
            Using saveStream As New FileStream(aParam.filename, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite, 64 * 1024)
                '-- schreibe die Deltas weg, wefnn es Deltas von oben gibt, welche Überschrieben werden.
                If (deltaList.ContainsOriginalDeltas()) Then
                    ' FileShare.ReadWrite lets this read stream open the same file that saveStream
                    ' already holds when the target is the loaded file.
                    Using originalStream As New FileStream(aParam.doc.FileInformation.FullName,
                                                                    FileMode.Open, FileAccess.Read, FileShare.ReadWrite,
                                                                    64 * 1024)

                        'Bestimmen der Länge und enlarge der Dat,ei, sodass die Kopier dann nur einmal durchgeführt wird.
                        'Dies kann Eine Speicherigentesivere operation sein, welche mit Kill Prozess aborted wird.
                        If (aParam.doc.Length > saveStream.Length) Then
                            ' Growing the file once up front means later writes beyond the old end
                            ' do not extend it piece by piece.
                            saveStream.SetLength(aParam.doc.Length)
                        End If

                        ' Ups are copied from the last entry back to the first. Each Up's source
                        ' lies below its own target, and targets follow document order. Writing a
                        ' later Up first therefore does not overwrite the source bytes of an
                        ' earlier Up that is still to be copied when saving over the loaded file.
                        For index As Integer = deltaList.Ups.Count - 1 To 0 Step -1
                            Dim element As AddressOriginalDeltaEntry = deltaList.Ups(index)
                            saveStream.Seek(element.Address, SeekOrigin.Begin)
                            Dim myRemainingLength As Long = element.Delta.Length
                            Dim readLength As Long = 0L
                            Dim myDeltaRemainingCacheOffset As Long = element.Delta.OffsetInFile
                            Dim oldAddress As Long = element.Address
                            ' When saving over the loaded file, a segment already at its own
                            ' offset is skipped because its bytes are already there. For a
                            ' different target file every original segment has to be copied.
                            If ((myDeltaRemainingCacheOffset <> oldAddress) OrElse
                                newFile) Then
                                ' Chunks go from the end of the segment back to its start, so over
                                ' the loaded file no chunk written covers source not yet read.
                                Do While (myRemainingLength > 0)
                                    readLength = Math.Min(buffer.Length, myRemainingLength)
                                    originalStream.Seek(myDeltaRemainingCacheOffset + myRemainingLength - readLength, SeekOrigin.Begin)
                                    saveStream.Seek(oldAddress + myRemainingLength - readLength, SeekOrigin.Begin)
                                    readLength = originalStream.Read(buffer, 0, CInt(readLength))
                                    saveStream.Write(buffer, 0, CInt(readLength))
                                    myRemainingLength -= readLength
                                    currentCount += readLength

                                    ' Progress is reported at most about every 100 ms to limit
                                    ' cross-thread calls.
                                    If (sw.ElapsedTime.TotalMilliseconds > 100) Then
                                        aWorker.ReportProgress(CInt(Math.Floor((currentCount / totalCount) * 100)),
                                                              FileHelper.GetFormatedFileProgress(currentCount,
                                                                                                 totalCount, False))
                                        sw.Restart()
                                    End If
                                Loop
                                If (readLength = 0) AndAlso (myRemainingLength > 0) Then
                                    Throw New NotSupportedException("internal error")

                                End If
                            End If
                        Next

                        ' Downs are copied first to last, the mirror of the Ups rule. Each Down's
                        ' source lies at or above its target, so a lower target is written before
                        ' the higher source regions of later Downs are read.
                        For index As Integer = 0 To deltaList.Downs.Count - 1
                            Dim element As AddressOriginalDeltaEntry = deltaList.Downs(index)
                            saveStream.Seek(element.Address, SeekOrigin.Begin)
                            Dim myRemainingLength As Long = element.Delta.Length
                            Dim readLength As Long = 0L
                            Dim myDeltaRemainingCacheOffset As Long = element.Delta.OffsetInFile
                            Dim oldAddress As Long = element.Address


                            If ((myDeltaRemainingCacheOffset <> oldAddress) OrElse
                                newFile) Then
                                originalStream.Seek(myDeltaRemainingCacheOffset, SeekOrigin.Begin)
                                saveStream.Seek(oldAddress, SeekOrigin.Begin)

                                Do While (myRemainingLength > 0)
                                    readLength = originalStream.Read(buffer, 0, CInt(Math.Min(buffer.Length,
                                                                                                 myRemainingLength)))

                                    saveStream.Write(buffer, 0, CInt(readLength))
                                    myRemainingLength -= readLength
                                    currentCount += readLength
                                    If (sw.ElapsedTime.TotalMilliseconds > 100) Then
                                        aWorker.ReportProgress(CInt(currentCount / totalCount * 100),
                                                              FileHelper.GetFormatedFileProgress(currentCount,
                                                                                                 totalCount, False))

                                        sw.Restart()
                                    End If
                                    If (readLength = 0) AndAlso (myRemainingLength > 0) Then
                                        Throw New NotSupportedException("internal error")
                                    End If
                                Loop
                            End If
                        Next
                    End Using
                End If

                '-- schreiben der Deltas, die von anderen gibt
                For index As Integer = 0 To deltaList.Others.Count - 1
                    Dim element As AddressDeltaEntry = deltaList.Others(index)
                    saveStream.Seek(element.Address, SeekOrigin.Begin)
                    Dim myRemainingLength As Long = element.Delta.Length
                    Dim readLength As Long = 0L
                    Dim myDeltaRemainingCacheOffset As Long = 0L
                    Dim oldAddress As Long = element.Address
                    saveStream.Seek(oldAddress, SeekOrigin.Begin)
                    Do While (myRemainingLength > 0)
                        readLength = element.Delta.Read(myDeltaRemainingCacheOffset, buffer, 0,
                                                           CInt(Math.Min(buffer.Length, myRemainingLength)))

                        saveStream.Write(buffer, 0, CInt(readLength))
                        myRemainingLength -= readLength
                        myDeltaRemainingCacheOffset += readLength
                        oldAddress += readLength
                        currentCount += readLength

                        If (sw.ElapsedTime.TotalMilliseconds > 100) Then
                            aWorker.ReportProgress(CInt(currentCount / totalCount * 100),
                                                  FileHelper.GetFormatedFileProgress(currentCount, totalCount, False))

                            sw.Restart()
                        End If
                        If (readLength = 0) AndAlso (myRemainingLength > 0) Then
                            Throw New NotSupportedException("internal error")
                        End If
                    Loop
                Next

                '-- jetzt wird die Datei auf die aktuelle Länge gesetzt.
                saveStream.SetLength(aParam.doc.Length)
                saveStream.Flush()
                saveStream.Close()
            End Using

            Dim savedFilePath As String = Path.GetFullPath(aParam.filename)
            ' The reload below runs on the worker thread and replaces this document's chain and
            ' position.
            aParam.doc.FileInformation = New FileInfo(savedFilePath)
            If (String.Equals(aParam.doc.FileInformation.FullName, savedFilePath, StringComparison.InvariantCultureIgnoreCase)) Then
                aParam.doc.CancelChanges()
            End If
            e.Result = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub SaveBinaryBackgroundWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles mySaveBinaryBackgroundWorker.ProgressChanged
        RaiseEvent SaveBinaryProgressChanged(Me, e)
    End Sub

    Private Sub SaveBinaryBackgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles mySaveBinaryBackgroundWorker.RunWorkerCompleted
        RaiseEvent SaveBinaryCompleted(Me, e)
    End Sub

    Private Sub InitializeComponent()
        Me.SaveIntelHexBackgroundWorker = New System.ComponentModel.BackgroundWorker()
        Me.SaveIntelHexBackgroundWorker.WorkerReportsProgress = True
        Me.SaveIntelHexBackgroundWorker.WorkerSupportsCancellation = True
    End Sub

    Public Function CreateSubList(ByVal anOffset As Long, ByVal aLength As Long) As BxBinaryDocumentSublist
        'erzeugen der Deltaliste und finden des Starting Delta.
        Dim aStartingPoint As Long = anOffset
        Dim delta As BxBinaryDocumentDelta = Me.GetDelta(aStartingPoint)

        Dim aBxBinaryDocumentSublist As New BxBinaryDocumentSublist

        ' An offset at or past the end yields an empty sublist.
        If Not (delta.IsSentinel()) Then
            While (aLength > 0)

                Dim aNewClonedDelta As BxBinaryDocumentDelta
                ' A range running past the end stops at the sentinel, so the sublist can be
                ' shorter than aLength.
                If delta.IsSentinel() Then
                    aLength = 0
                    Continue While
                Else
                    ' Only the first clone starts inside a delta. Example: with deltas of 10 and
                    ' 20 bytes, CreateSubList(8, 5) clones 2 bytes from offset 8 of the first and
                    ' 3 bytes from the second.
                    Dim aCopyLength As Long = Math.Min(delta.Length - aStartingPoint, aLength)
                    aNewClonedDelta = delta.Clone(aStartingPoint, aCopyLength)
                End If


                aBxBinaryDocumentSublist.Append(aNewClonedDelta)
                aLength -= aNewClonedDelta.Length
                If (aLength > 0) Then
                    delta = delta.NextDelta
                    aStartingPoint = 0
                End If
            End While
        End If

        Return aBxBinaryDocumentSublist
    End Function

    Private Sub SaveIntelHexBackgroundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles SaveIntelHexBackgroundWorker.DoWork
        Dim aFilename As String = CStr(e.Argument)
        ' Records go to a .tmp file, and the target is replaced only when the save completes. On
        ' cancel the target is untouched and the .tmp file is left behind.
        Dim aFilenameTmp = Path.ChangeExtension(aFilename, ".tmp")


        Dim aSentinelDelta As BxBinaryDocumentSentinelDelta = Me.PointerToSentinel
        Dim aDelta As BxBinaryDocumentDelta = aSentinelDelta.NextDelta
        Dim WrappedDelta As BxBinaryDocumentWrappedDocumentDelta
        ' Wrapped document deltas are disbanded before writing, which changes this document's
        ' chain. The successor is taken before Disband so the walk does not rely on aDelta's links
        ' afterwards.
        Do Until (aDelta Is aSentinelDelta)
            Dim busyDelta As BxBinaryDocumentDelta = aDelta.NextDelta
            WrappedDelta = TryCast(aDelta, BxBinaryDocumentWrappedDocumentDelta)
            If (WrappedDelta IsNot Nothing) Then
                WrappedDelta.Disband()
            End If
            aDelta = busyDelta
        Loop

        Dim myAddr As Long = 0
        Dim start_addr As Long = 0

        Dim _odelta As BxBinaryDocumentDelta = aSentinelDelta.NextDelta
        Dim _length As Long = Me.Length     ' Gesamtlänge, nur für Prozentanzeige erforderlich

        Dim Buff(127) As Byte

        SaveIntelHexBackgroundWorker.ReportProgress(0, String.Format("{0:n0} / {1:n0} Bytes (0%)", myAddr, _length))
        Dim lastTime As DateTime = Now
        Dim isCancelled As Boolean = False

        Using sw = New StreamWriter(aFilenameTmp)
            Do Until (_odelta Is aSentinelDelta)
                ' Nach automatischem Seek aufgefüllte leere Bereiche nicht rausfahren!
                Dim _actDelete = TryCast(_odelta, BxBinaryDocumentConstEditDelta)
                ' Gaps filled by Seek produce no records. The address still advances, so the HEX
                ' file has a hole there.
                If (Not _actDelete Is Nothing) AndAlso _actDelete.IsAutoFilledFromSeek Then
                    myAddr += _actDelete.Length
                Else
                    Dim aDeltaLen As Long = _odelta.Length
                    Dim deltaRemainingCacheOffset As Long = 0 'neuer Zeiger auf Daten im Delta

                    Do While (aDeltaLen > 0)
                        ' Eventuell erforderlich Segmentadresse schreiben (alle 64k neu)
                        If ((start_addr + &HFFFF) < myAddr) Then
                            ' Haben wir 16-Bit Überschreibung?
                            Dim tag() As Byte = BitConverter.GetBytes(myAddr)
                            ' Extended linear address record (type 4) with the upper 16 bits of
                            ' the address, big-endian. BitConverter gives little-endian bytes, so
                            ' bytes 3 and 2 are used. Example: myAddr &H12345 gives data 00 01 and
                            ' start_addr &H10000. The first such record is written once myAddr
                            ' reaches &H10000.
                            Buff(0) = tag(3)
                            Buff(1) = tag(2)
                            sw.WriteLine(BxInOutIntelHex.CreateIntelHexRecord(Buff, 0, 2, 4, 0))
                            start_addr = myAddr And &HFFFF0000
                        End If

                        ' Datensatz lesen (möglich max. 32-Bytes!)
                        Dim aActRead As Long = _odelta.Read(deltaRemainingCacheOffset, Buff, 0, CInt(Math.Min(aDeltaLen, 32))) ' int reicht hier
                        deltaRemainingCacheOffset += aActRead
                        aDeltaLen -= aActRead ' Rest des Deltas

                        ' Data record (type 0) with at most 32 bytes of Buff and the low 16 bits
                        ' of the address.
                        sw.WriteLine(BxInOutIntelHex.CreateIntelHexRecord(Buff, 0, CInt(aActRead), 0, CInt(myAddr And &HFFFF)))

                        myAddr += aActRead

                        ' Statusbar / Dialogbox
                        If _length > 0 Then
                            Dim aSpan = Now.Subtract(lastTime)
                            If (aSpan.TotalMilliseconds > 100) Then
                                Dim myProgress As Int32 = CInt(myAddr / _length * 100)

                                ' Dateilänge für Anzeige schätzen
                                Dim _filesize = New FileInfo(aFilenameTmp).Length
                                ' StreamWriter buffers its output, so the size read from disk lags
                                ' behind what has been written.
                                Dim _filesizeSF As String = ""
                                If _filesize > 1024L * 1024L * 1024L Then
                                    _filesizeSF = String.Format("{0:n3} GB", _filesize / (1024D * 1024D * 1024D)) ' 1024L^3
                                ElseIf _filesize > 1024L * 1024L Then
                                    _filesizeSF = String.Format("{0:n3} MB", _filesize / (1024D * 1024D)) ' 1024L^2
                                ElseIf _filesize > 1024L Then
                                    _filesizeSF = String.Format("{0:n3} KB", _filesize / 1024) ' 1024^1
                                Else
                                    _filesizeSF = String.Format("{0:n0} Byte", _filesize)
                                End If

                                SaveIntelHexBackgroundWorker.ReportProgress(myProgress,
                                                                            String.Format("{0:n0} / {1:n0} Byte ({2:n0})% Filesize: {3}",
                                                                                          myAddr, _length, myProgress,
                                                                                          _filesizeSF))
                                lastTime = Now
                            End If
                        End If

                        ' Cancellation is checked after each data record.
                        If SaveIntelHexBackgroundWorker.CancellationPending Then
                            isCancelled = True
                            Exit Do
                        End If

                    Loop
                End If

                If isCancelled Then Exit Do

                _odelta = _odelta.NextDelta
            Loop

            ' The end-of-file record (type 1) is written only for a complete save, so a cancelled
            ' .tmp file has none.
            If Not isCancelled Then
                ' Terminate File
                sw.WriteLine(BxInOutIntelHex.CreateIntelHexRecord(Buff, 0, 0, 1, 0))
            End If
        End Using

        ' On cancel e.Result stays Nothing and e.Cancel is never set, so the completed event
        ' reports Cancelled as False. Callers have to test Result.
        If Not isCancelled Then
            ' Datei schließen und umbenennen
            If aFilenameTmp <> aFilename Then
                ' File.Delete does nothing when the target is missing, and File.Move fails when
                ' the destination exists, hence the delete first. When the target already ends in
                ' .tmp, the records were written in place and nothing is moved.
                File.Delete(aFilename)
                File.Move(aFilenameTmp, aFilename)
            End If

            e.Result = True
        End If

        Dim myEndProgress As Int32
        ' An empty document would otherwise divide by zero.
        If _length > 0 Then
            myEndProgress = CInt((myAddr / _length) * 100)
        Else
            myEndProgress = 0
        End If
        SaveIntelHexBackgroundWorker.ReportProgress(myEndProgress,
                                                    String.Format("{0:n0} / {1:n0} Bytes ({2:n0}%)", myAddr, _length,
                                                                  myEndProgress))
    End Sub

    Private Sub SaveIntelHexBackgroundWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles SaveIntelHexBackgroundWorker.ProgressChanged
        RaiseEvent SaveIntelHexProgressChanged(Me, e)
    End Sub

    Private Sub SaveIntelHexBackgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles SaveIntelHexBackgroundWorker.RunWorkerCompleted
        RaiseEvent SaveIntelHexCompleted(Me, e)
    End Sub


#Region "RealDispose"

    Private Sub DisposeDelta(aDelta As BxBinaryDocumentDelta)
        aDelta.Dispose()
    End Sub

    ''' <summary>
    ''' Disposes every delta in the chain when the component is disposed.
    ''' </summary>
    Private Sub BxBinaryDocument_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        'Wenn Component disposed ist, wird von der PointerToSentinel aus alle vorhandenen Deltas disposed
        PointerToSentinel.ForEachDelta(AddressOf DisposeDelta)
        mIsDisposed = True
    End Sub

    Private mIsDisposed As Boolean
    Public ReadOnly Property isDisposed As Boolean
        Get
            Return mIsDisposed
        End Get
    End Property

#End Region

End Class

End Namespace
