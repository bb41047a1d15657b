Imports Bridalio.Shared
Imports Bridalio.Shared.BXIO
Imports Bridalio.Localizer.StringProvider.Strings.Files
Imports System.IO

Namespace Windows.Forms
    '''<Summary>
    ''' Contains the binary data, modifications and stuff like that
    '''</Summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class HugeFileDocument
        Implements IDisposable

#Region "public Events"
        ''' <summary>
        ''' This event is risen if the content of the document is changed
        ''' </summary>
        ''' <remarks></remarks>
        Public Event IsModifiedChanged As EventHandler
        Public Event DocumentChanged As EventHandler(Of BxHexeditorDocumentChangedEventArgs)

        ''' <summary>
        ''' Deletes the specified data segment
        ''' </summary>
        ''' <param name="seekPosition">Offset to delete from</param>
        ''' <param name="length">Count to delete</param>
        ''' <remarks></remarks>
        Public Sub UndoableDelete(ByVal seekPosition As Long, ByVal length As Long)
            Dim modi As UndoableDeleteModification
            modi = New UndoableDeleteModification(Me, seekPosition, length)
            Me.AddAndExecute(modi)
        End Sub

        ''' <summary>
        ''' Inserts an undoable sequence of bytes
        ''' </summary>
        ''' <param name="seekOffset">Seek</param>
        ''' <param name="insertedByte">Byte to insert</param>
        ''' <param name="count">Specifies how often "insertedbyte" has to be inserted</param>
        ''' <remarks>This procedure is undoable.</remarks>
        Public Sub DocumentInsert(ByVal seekOffset As Long, ByVal insertedByte As Byte, ByVal count As Long)
            Dim modi As ConstantModification
            modi = New ConstantModification(Me, seekOffset, count, insertedByte)
            Me.AddAndExecute(modi)
        End Sub

        ''' <summary>
        ''' Inserts an undoable array into the document
        ''' The data inserted is checked for consistency and can therefore be used for "paste-if-equal" like functions
        ''' </summary>
        ''' <param name="seekOffset">Seek position to insert from</param>
        ''' <param name="aBuffer">Array containing the pattern to insert</param>
        ''' <param name="aBufferOffset">Bufferoffset</param>
        ''' <param name="aLength">Byte length</param>
        ''' <remarks>Throws a NotSupportedException if data could not be read back.</remarks>
        Public Sub DocumentInsert(ByVal seekOffset As Long, ByVal aBuffer() As Byte, ByVal aBufferOffset As Integer, ByVal aLength As Integer)
            ' The copy is taken before executing, so the modification owns its own bytes and later
            ' changes to aBuffer cannot alter what undo or redo replays. With aLength 0 both
            ' buffers are empty and the check loop does nothing.
            Dim TempBuffer(aLength - 1) As Byte
            'First save data for checking the insert automatic
            Buffer.BlockCopy(aBuffer, aBufferOffset, TempBuffer, 0, aLength)
            'now insert the data 
            Dim modi As BxHexeditorModificationClass
            ' Delete count 0 makes this a pure insert at seekOffset; the caret position is
            ' recorded unchanged for both undo and redo.
            modi = New BxHexeditorModificationClass(Me, 0, TempBuffer, seekOffset, "safe Insert", BxHexeditorDocumentModificationType.Custom, Me.Hexeditor.Caret.Position, Me.Hexeditor.Caret.Position)
            Me.AddAndExecute(modi)
            'and check whether it worked by checking back the saved data with the data that´s beeing read from disk
            Dim CheckBuffer(aLength - 1) As Byte
            ' Reading back goes through the buffered stream, so it sees the modification just
            ' executed; any byte differing from the caller's source throws NotSupportedException
            ' after the change has already been applied and recorded.
            Me.Read(seekOffset, CheckBuffer, 0, CheckBuffer.Length)
            Dim i As Integer
            For i = 0 To CheckBuffer.Length - 1
                If aBuffer(aBufferOffset + i) <> CheckBuffer(i) Then
                    Throw New NotSupportedException
                End If
            Next
        End Sub

        Public ReadOnly Property OriginalByteCount() As Long
            Get
                Return Me.m_OriginalByteCount
            End Get
        End Property

        ''' <summary>
        ''' Raises the <see cref="DocumentChanged"/> event
        ''' </summary>
        ''' <param name="e">instance of the <see cref="BxHexeditorDocumentChangedEventArgs"/> class</param>
        ''' <remarks></remarks>
        Friend Sub RaiseDocumentChangedEvent(ByVal e As BxHexeditorDocumentChangedEventArgs)
            ' Friend so modifications can report their changes through this document.
            RaiseEvent DocumentChanged(Me, e)
        End Sub
#End Region

#Region "private members"
        Private myBaseStream As BXIO.BxBufferedStream
        ''' <summary>
        ''' the dirty range between the openend binarydocument and the saved one
        ''' if the value is NULL no verification is needed
        ''' </summary>
        ''' <remarks></remarks>
        Private m_DirtyRangeOfUpdate As BxTypes.BxLongSpan
        Private myOriginalFilePath As String
        Private myOriginalDocument As BxBinaryDocument
        Private m_OriginalByteCount As Long
        Private m_LastFormat As HexFileFormat = HexFileFormat.Auto

        Private myHexeditorEditor As BxHexeditor
        Private mFilename As String
        Private WithEvents myBinaryDocument As BxBinaryDocument
        Private mModified As Boolean
        ''' <summary>
        ''' &amp;HFF is both the default fill value and the byte value the NFF searches skip.
        ''' </summary>
        Private mInitValue As Byte = &HFF
        Private temp_buffer(0) As Byte
#End Region

#Region "public properties"
        Public ReadOnly Property FileFormat() As HexFileFormat
            Get
                Return Me.m_LastFormat
            End Get
        End Property
        ''' <summary>
        ''' Provides a reference to the hexeditor that gets the data from the salsa class.
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public ReadOnly Property Hexeditor() As BxHexeditor
            Get
                Return myHexeditorEditor
            End Get
        End Property
        ''' <summary>
        ''' Returns the length of the document
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public ReadOnly Property ByteCount() As Long
            Get
                ' Clamped so a negative stream length is reported as 0.
                Return Math.Max(Me.myBaseStream.Length, 0)
            End Get
        End Property
        ''' <summary>
        ''' Returns the address based value of the file
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public ReadOnly Property WordCount() As Long
            Get
                ' Integer division drops a trailing partial word: 10 bytes with 4 bytes per word
                ' give 2.
                Return Me.ByteCount \ Me.myHexeditorEditor.BytesPerWord
            End Get
        End Property

        ''' <summary>
        ''' a string containch the name of last used filename
        ''' </summary>
        ''' <remarks></remarks>
        Public Property FileName() As String
            Get
                Return mFilename
            End Get
            Set(ByVal value As String)
                mFilename = value
            End Set
        End Property

        Public Property BinaryDocument() As BxBinaryDocument
            Get
                ' Buffered writes are flushed before the document is handed out so callers see
                ' every pending edit; a disposed document is returned without flushing.
                If Not myBinaryDocument.isDisposed Then
                    Me.myBaseStream.FlushBuffer()
                End If
                Return myBinaryDocument
            End Get
            Set(ByVal value As BxBinaryDocument)
                ' Clearing and then setting the flag guarantees the document ends as modified and
                ' that IsModifiedChanged is raised at least once, whatever the previous state.
                Me.SetModified(False)
                ' The given document is wrapped in a new instance and new streams are built on it,
                ' so the editor reads through its own buffered stream.
                myBinaryDocument = New BxBinaryDocument(value)
                Dim bs As New BxByteStream(myBinaryDocument)
                myBaseStream = New BxBufferedStream(bs)
                Me.myBaseStream.FlushBuffer()
                Me.SetModified(True)
            End Set
        End Property

        ''' <summary>
        ''' Gets the offset of the next leading \xFF byte or, if not found to previous not leading \xFF byte
        ''' </summary>
        ''' <value></value>
        ''' <returns>offset or -1 if not found</returns>
        ''' <remarks></remarks>
        Private Function GetNextNotFF(ByVal offset As Long) As Long
            ' Starts one byte after offset so the byte at the caret itself is not found again.
            Return GetNextNotFF(offset + 1, False)
        End Function
        ''' <summary>
        ''' Gets the offset for a byte value
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="startOffset"></param>
        ''' <param name="negateSearch">the search operation is negated. So, if find the next byte __not__ equal to value. </param>
        ''' <returns>offset or -1 if not found</returns>
        ''' <remarks></remarks>
        Public Function OffsetOf(ByVal value As Byte, ByVal startOffset As Long, ByVal negateSearch As Boolean) As Long
            ' Scans forward in chunks of 65536 bytes. readPos advances once per examined byte
            ' until a match, so it ends on the matching offset; offset stays -1 when nothing
            ' matches or startOffset is at or past the end.
            Dim Buffer(65535) As Byte
            Dim offset As Long = -1
            Dim remainingCount As Long
            Dim bytesToRead As Integer
            Dim bytesRead As Integer
            remainingCount = ByteCount - startOffset
            Dim readPos As Long = startOffset
            Dim isFinished As Boolean = False
            While (Not isFinished AndAlso remainingCount > 0)
                If remainingCount < Buffer.Length Then
                    bytesToRead = CInt(remainingCount)
                Else
                    bytesToRead = Buffer.Length
                End If
                bytesRead = Read(readPos, Buffer, bytesToRead)
                ' A short read shows a message but does not stop the scan; only the bytes actually
                ' read are examined and subtracted from remainingCount.
                If bytesRead <> bytesToRead Then
                    MsgBox("Method ""NextIndexOf"" reported an error: requested_byte_count <> received_byte_count", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Bridalio Hexeditor")
                End If
                Dim innerPosition As Integer
                For innerPosition = 0 To bytesRead - 1
                    If Not isFinished Then
                        If Not negateSearch Then
                            If Buffer(innerPosition) = value Then
                                isFinished = True
                                offset = readPos
                            End If
                        Else
                            If Buffer(innerPosition) <> value Then
                                isFinished = True
                                offset = readPos
                            End If
                        End If
                        readPos += 1
                    End If
                Next innerPosition
                remainingCount -= bytesRead
            End While
            Return offset
        End Function
        ''' <summary>
        ''' Searches for the last occurence of the specified value, starting at the specified offset.
        ''' This function does not modify the underlying stream seek position.
        ''' </summary>
        ''' <param name="value">Value to search for</param>
        ''' <param name="startOffset">Offset to start from</param>
        ''' <param name="negateSearch">the search operation is negated. So, if find the next byte __not__ equal to value. </param>
        ''' <returns>offset or -1 if not found</returns>
        ''' <remarks>varius improvement possible</remarks>
        Public Function LastOffsetOf(ByVal value As Byte, ByVal startOffset As Long, ByVal negateSearch As Boolean) As Long
            Me.myBaseStream.FlushBuffer()
            Dim intBuffer(511) As Byte
            Dim remainingCount As Long
            Dim bytesToRead As Integer
            Dim bytesRead As Integer
            remainingCount = startOffset + 1
            Dim readPos As Long = startOffset
            Dim isFinished As Boolean = False
            ' Range check comes after the flush; a start outside 0..ByteCount-1, including any
            ' start on an empty document, returns -1 before reading.
            If startOffset < 0 OrElse startOffset >= Me.ByteCount Then
                Return -1
            End If
            While (Not isFinished AndAlso remainingCount > 0)
                bytesToRead = CInt(Math.Min(remainingCount, intBuffer.Length))
                ' Each chunk ends at readPos and reaches back at most 512 bytes. With startOffset
                ' 1000 the first read covers offsets 489..1000, and the next one ends at the first
                ' byte not yet examined.
                Dim seekPos As Long = readPos - bytesToRead + 1
                bytesRead = Read(seekPos, intBuffer, bytesToRead)
                If bytesRead <> bytesToRead Then
                    Throw New IOException("received byte count doesn't match requested byte count")
                End If
                Dim innerPosition As Integer = bytesRead - 1
                While innerPosition <> -1 AndAlso Not isFinished
                    isFinished = (intBuffer(innerPosition) = value)
                    If negateSearch Then isFinished = Not isFinished
                    If Not isFinished Then
                        readPos -= 1
                        innerPosition -= 1
                    End If
                End While
                remainingCount -= bytesRead
            End While
            ' The scan starts at startOffset and counts down once per byte that does not match, so
            ' after startOffset + 1 misses readPos is -1, which is the "not found" result without
            ' a separate flag.
            Return readPos
        End Function
        ''' <summary>
        '''
        ''' </summary>
        ''' <param name="startOffset"></param>
        ''' <param name="reverse">true to seek to the previous NO_FF, false for the next one</param>
        ''' <returns>the offset or -1 if not found</returns>
        ''' <remarks></remarks>
        Private Function GetNextNotFF(ByVal startOffset As Long, ByVal reverse As Boolean) As Long

            If reverse Then
                Return Me.LastOffsetOf(&HFF, startOffset, True)
            Else
                Return Me.OffsetOf(&HFF, startOffset, True)
            End If

        End Function
        Public ReadOnly Property FirstNFF() As Long
            Get
                Return Me.GetNextNotFF(0, False)
            End Get
        End Property
        Public ReadOnly Property PreviousNFF() As Long
            Get
                ' Starts one byte before the caret, clamped to 0, so the byte at the caret is
                ' skipped in the backward search.
                Return Me.GetNextNotFF(System.Math.Max(0, Me.myHexeditorEditor.Caret.Offset - 1), True)
            End Get
        End Property
        Public ReadOnly Property NextNFF() As Long
            Get
                Return Me.GetNextNotFF(Me.myHexeditorEditor.Caret.Offset)
            End Get
        End Property
        Public ReadOnly Property LastNFF() As Long
            Get
                ' On an empty document the start 0 is out of range and the search returns -1.
                Return Me.GetNextNotFF(System.Math.Max(Me.ByteCount - 1, 0), True)
            End Get
        End Property
        ''' <summary>
        ''' Returns true, if the document is modified
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public ReadOnly Property IsModified() As Boolean
            Get
                Return mModified
            End Get
        End Property
        ''' <summary>
        ''' Gets LineCount
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public ReadOnly Property LineCount() As Long
            Get
                ' Rounded up so a partial last line counts: 10 bytes with 4 bytes per line give 3
                ' lines.
                Return CLng(Math.Ceiling(myBaseStream.Length / myHexeditorEditor.BytesPerLine))
            End Get
        End Property
        ''' <summary>
        ''' Set/Get InitValue
        ''' </summary>
        ''' <value>Byte between 0..255</value>
        ''' <remarks></remarks>
        Public Property InitValue() As Byte
            Get
                Return mInitValue
            End Get
            Set(ByVal value As Byte)
                mInitValue = value
            End Set
        End Property
        ''' <summary>
        ''' Initializes data with Init Value setting
        ''' </summary>
        ''' <param name="aDataArray"></param>
        ''' <param name="aOffset"></param>
        ''' <param name="aLength"></param>
        ''' <remarks></remarks>
        Public Sub InitializeData(ByVal aDataArray As Byte(), ByVal aOffset As Integer, ByVal aLength As Integer)
            ' Negative lengths are rejected; a length of 0 leaves the array untouched.
            If aLength < 0 Then
                Throw New ArgumentOutOfRangeException("aLength")
            End If
            For i As Integer = aOffset To aOffset + (aLength - 1)
                aDataArray(i) = Me.InitValue
            Next
        End Sub

        ''' <summary>
        ''' Creates an array filled with empty bytes
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CreateEmptyWord() As Byte()
            ' A local array: inside the function, CreateEmptyWord(i) would call the function again
            ' instead of indexing its result.
            Dim emptyWord(Me.Hexeditor.BytesPerWord - 1) As Byte
            For i As Integer = 0 To emptyWord.Length - 1
                emptyWord(i) = Me.mInitValue
            Next
            Return emptyWord
        End Function

        Default Public Property Item(ByVal offset As Long) As Byte
            Get
                Me.myBaseStream.Seek(offset, SeekOrigin.Begin)
                Me.myBaseStream.Read(Me.temp_buffer, 0, 1)
                ' The one-byte field buffer is shared by every indexer read, so the value must be
                ' taken before another read through the indexer.
                Return Me.temp_buffer(0)
            End Get
            Set(ByVal value As Byte)
                Me.Write(offset, value)
            End Set
        End Property

        ''' <summary>
        ''' When the word start computed for ByteCount is not below ByteCount the document ends on a
        ''' word boundary and that start is used; otherwise the next word is used, so new data never
        ''' shares a partly filled last word.
        ''' </summary>
        Public ReadOnly Property AppendAddress() As Long
            Get
                Dim ret As Long
                Dim offsetOfFirstByteOfWord As Long = Me.Hexeditor.OffsetToFirstOffsetOfWord(Me.ByteCount)
                If offsetOfFirstByteOfWord >= Me.ByteCount Then
                    ret = Me.Hexeditor.OffsetToAddress(offsetOfFirstByteOfWord)
                Else
                    ret = Me.Hexeditor.OffsetToAddress(offsetOfFirstByteOfWord + Me.Hexeditor.BytesPerWord)
                End If
                Return ret
            End Get
        End Property
#End Region

#Region "document modification"
        ''' <summary>
        ''' Modifieds the specified byte
        ''' </summary>
        ''' <param name="value">Offset of modified byte</param>
        ''' <returns>True if the byte is modified, otherwise false</returns>
        ''' <remarks></remarks>
        Public Function IsOffsetModified(ByVal value As Long) As Boolean
            Return Me.myBaseStream.IsModified(value)
        End Function
        ''' <summary>
        ''' Gets the modification state for the given address
        ''' </summary>
        ''' <param name="aAddress">Address to check</param>
        ''' <returns>True if any byte of the specified word is modified</returns>
        ''' <remarks>IsOffsetModified</remarks>
        Public Function IsAddressModified(ByVal aAddress As Long) As Boolean
            Dim firstOffset As Long = Me.Hexeditor.AddressToOffset(aAddress)
            For i As Integer = 0 To Me.Hexeditor.BytesPerWord - 1
                ' True as soon as any byte of the word is modified.
                If Me.myBaseStream.IsModified(firstOffset + i) Then Return True
            Next
            Return False
        End Function

#End Region

#Region "SeekRead procedures"
        Public Function GetString(ByVal encoding As System.Text.Encoding, ByVal offset As Long, ByVal length As Integer) As String
            Dim data(length - 1) As Byte
            Me.myBaseStream.Seek(offset, SeekOrigin.Begin)
            Me.myBaseStream.Read(data, 0, data.Length)
            Return encoding.GetString(data, 0, length)
        End Function

        ''' <summary>
        ''' Reads one byte from the given offset
        ''' This function does not modify the underlying stream seek position.
        ''' </summary>
        ''' <param name="seekOffset">Offset to read from</param>
        ''' <returns>-1 if the value is invalid; else a value between 0..255</returns>
        ''' <remarks></remarks>
        Public Overloads Function Read(ByVal seekOffset As Long) As Integer
            ' Only the read is guarded; an exception from the seek is not turned into -1.
            Me.myBaseStream.Seek(seekOffset, SeekOrigin.Begin)
            Dim erg As Integer = -1
            Try
                Dim buff(0) As Byte
                Me.myBaseStream.Read(buff, 0, 1)
                erg = buff(0)
            Catch ex As Exception
                erg = -1
            End Try
            Return erg
        End Function

        ''' <summary>
        ''' Reads all bytes, that are in the Salsa-class buffers.
        ''' This function does not modify the underlying stream seek position.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ReadAllBytes() As Byte()
            ' An empty document gives a zero-length array.
            Dim erg(ByteCount - 1) As Byte
            Me.Read(0, erg, Me.ByteCount)
            Return erg
        End Function
        ''' <summary>
        ''' clear content of the baseStream
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Clear()
            Me.Remove(0, Me.ByteCount)
        End Sub

        Public Property Bytes() As Byte()
            Get
                Return ReadAllBytes()
            End Get
            Set(ByVal value As Byte())
                ' Replacing all bytes is a remove followed by a write, neither of which is
                ' recorded for undo.
                Clear()
                Write(0, value, 0, value.Length)
            End Set
        End Property

        ''' <summary>
        ''' Reads data from the basestream
        ''' </summary>
        ''' <param name="seekOffset">Seek position in stream</param>
        ''' <param name="buffer">Output buffer</param>
        ''' <param name="count">Count of bytes to read</param>
        ''' <returns>Count of read bytes</returns>
        ''' <remarks></remarks>
        Public Overloads Function Read(ByVal seekOffset As Long, ByVal buffer() As Byte, ByVal count As Integer) As Integer
            Return Me.Read(seekOffset, buffer, 0, count)
        End Function

        ''' <summary>
        ''' Reads data from the basestream
        ''' </summary>
        ''' <param name="seekOffset">Seek position in stream</param>
        ''' <param name="buffer">Output buffer</param>
        ''' <param name="bufferOffset">Corresponds to CLIsOffsetModified stream</param>
        ''' <param name="count">Count of bytes</param>
        ''' <returns>Count of read bytes</returns>
        ''' <remarks></remarks>
        Public Overloads Function Read(ByVal seekOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer) As Integer
            Me.myBaseStream.Seek(seekOffset, SeekOrigin.Begin)
            Return Me.myBaseStream.Read(buffer, bufferOffset, count)
        End Function

#Region "Modification procedures"
        ''' <summary>
        ''' Modifies the salsa class instance
        ''' </summary>
        ''' <param name="offset">Offset to be modified</param>
        ''' <param name="value">value to modify to</param>
        ''' <remarks>ensure that syncronized access</remarks>
        Public Overloads Sub Insert(ByVal offset As Long, ByVal value As Byte, ByVal count As Long)
            ' Not undoable; count copies of value are inserted at offset and the document is
            ' flagged as modified.
            Me.myBaseStream.Seek(offset, SeekOrigin.Begin)
            Me.myBaseStream.Insert(value, count)
            Me.SetModified(True)
        End Sub

        ''' <summary>
        ''' Insert data into basestream, basestream is flagged as modified. this is not an undoable event!
        ''' </summary>
        ''' <param name="offset"></param>
        ''' <param name="value">Value to insertModified</param>
        ''' <remarks>ensure syncronized access</remarks>
        Public Overloads Sub Insert(ByVal offset As Long, ByVal value As Byte)
            Me.Insert(offset, New Byte() {value})
        End Sub
        ''' <summary>
        ''' Inserts a buffer
        ''' </summary>
        ''' <param name="Offset"></param>
        ''' <param name="values"></param>
        ''' <remarks></remarks>
        Public Overloads Sub Insert(ByVal Offset As Long, ByVal values As Byte())
            ' An empty array changes nothing and leaves the modified flag alone.
            If values.Length = 0 Then
                Exit Sub
            End If
            Me.myBaseStream.Seek(Offset, SeekOrigin.Begin)
            Me.myBaseStream.Insert(values, 0, values.Length)
            Me.SetModified(True)
        End Sub

        ''' <summary>
        ''' Inserts a file into the hexeditor
        ''' </summary>
        ''' <param name="Offset"></param>
        ''' <param name="filePath"></param>
        ''' <remarks></remarks>
        Public Overloads Sub Insert(ByVal offset As Long, ByVal filePath As String)
            Me.myBaseStream.Seek(offset, SeekOrigin.Begin)
            Me.myBaseStream.Insert(filePath)
            Me.SetModified(True)
        End Sub
        ''' <summary>
        ''' Writes bytes to the salsa class
        ''' This function does not modify the underlying stream seek position.
        ''' </summary>
        ''' <param name="offset"></param>
        ''' <param name="filePath"></param>
        ''' <remarks></remarks>
        Public Overloads Sub Write(ByVal offset As Long, ByVal filePath As String)
            Me.myBaseStream.Seek(offset, SeekOrigin.Begin)
            Me.myBaseStream.Write(filePath)
            Me.SetModified(True)
        End Sub

        ''' <summary>
        ''' Writes bytes to the salsa class
        ''' This function does not modify the underlying stream seek position.
        ''' </summary>
        ''' <param name="seekOffset"></param>
        ''' <param name="value"></param>
        ''' <remarks></remarks>
        Public Overloads Sub Write(ByVal seekOffset As Long, ByVal value As Byte)
            Me.Write(seekOffset, New Byte() {value}, 0, 1)
        End Sub
        ''' <summary>
        ''' Not undoable edit operation
        ''' If the seek-position is < 0, a NotSupportedException is raised/thrown
        ''' </summary>
        ''' <param name="seekOffset">Offset where the value should be set</param>
        ''' <param name="values">Values</param>
        ''' <param name="offset">Offset specifies where the byte should be taken from</param>
        ''' <param name="length">Length of the array to copy</param>
        ''' <remarks></remarks>
        Public Overloads Sub Write(ByVal seekOffset As Long, ByVal values() As Byte, ByVal offset As Integer, ByVal length As Integer)
            ' The seek must land exactly on seekOffset, otherwise nothing is written and
            ' NotSupportedException is thrown.
            If Me.myBaseStream.Seek(seekOffset, SeekOrigin.Begin) <> seekOffset Then
                Throw New NotSupportedException
            End If
            Me.myBaseStream.Write(values, offset, length)
            Me.SetModified(True)
        End Sub
        ''' <summary>
        ''' Edit operation: deletes the specified count of bytes and inserts the given data
        ''' </summary>
        ''' <param name="seekStart"></param>
        ''' <param name="deleteCount">count a bytes to be deleted at specified seek-position</param>
        ''' <param name="buf">thhe buffer containing the data to write</param>
        ''' <param name="bufOffset">the specified offset</param>
        ''' <param name="length">the length of the to be written bytses </param>
        ''' <remarks></remarks>
        Public Sub Edit(ByVal seekStart As Long, ByVal deleteCount As Long, ByVal buf() As Byte, ByVal bufOffset As Integer, ByVal length As Integer)
            If buf Is Nothing Then
                Throw New ArgumentNullException("buf")
            End If
            ' An empty buf is always rejected here, even with length 0.
            If bufOffset < 0 OrElse bufOffset >= buf.Length Then
                Throw New ArgumentOutOfRangeException("bufOffset")
            End If
            If length < 0 OrElse length > buf.Length - bufOffset Then
                Throw New ArgumentOutOfRangeException("length")
            End If
            If deleteCount < 0 Then
                Throw New ArgumentOutOfRangeException("deletecount")
            End If

            Dim cursorOldPosition As BxTypes.BxPosition = Me.Hexeditor.Caret.Position
            Dim lengthDifference As Long
            Dim newCaretPosition As Long
            lengthDifference = length - deleteCount
            ' The caret moves by the net length change: at offset 100, deleting 4 bytes and
            ' inserting 6 puts it at 102.
            newCaretPosition = myHexeditorEditor.Caret.Offset + lengthDifference
            Dim cursorNewPosition As BxTypes.BxPosition = Me.Hexeditor.FocusedEditor.OffsetToColumnLine(newCaretPosition)
            Dim TempBuffer(length - 1) As Byte
            ' Copied so the recorded modification keeps its own bytes independent of buf.
            Buffer.BlockCopy(buf, bufOffset, TempBuffer, 0, TempBuffer.Length)
            ' The bytes to be deleted are kept too, so that undo puts them back.
            Dim DeletedBuffer(CInt(deleteCount) - 1) As Byte
            Me.Read(seekStart, DeletedBuffer, 0, DeletedBuffer.Length)
            Dim modi As BxHexeditorModificationClass
            modi = New BxHexeditorModificationClass(Me, DeletedBuffer, TempBuffer, seekStart, "Custom Edit", BxHexeditorDocumentModificationType.Custom, cursorOldPosition, cursorNewPosition)
            Me.AddAndExecute(modi)
        End Sub
        ''' <summary>
        ''' Deletes entries from basestream, basestream is flagged as modified. This is not an undoable event!
        ''' </summary>
        ''' <param name="offset">Offset to delete from</param>
        ''' <param name="length">Length to delete</param>
        ''' <remarks></remarks>
        Public Sub Remove(ByVal offset As Long, ByVal length As Long)
            ' Not undoable; Clear and the Bytes setter use this too, so they bypass the undo
            ' history.
            Me.myBaseStream.Seek(offset, SeekOrigin.Begin)
            Me.myBaseStream.Delete(length)
            Me.SetModified(True)
        End Sub
#End Region

#End Region

#Region "File data procedures"
        ''' <summary>
        ''' Loads a binaryfile
        ''' </summary>
        ''' <param name="aFilePath"></param>
        ''' <param name="useroffset"></param>
        ''' <param name="preserve"></param>
        ''' <remarks></remarks>
        Private Overloads Sub LoadBinaryFile(ByVal aFilePath As String, ByVal useroffset As Integer, ByVal preserve As Boolean)
            Dim lastbytecount As Long = Me.ByteCount
            Dim fileContents() As Byte
            If preserve Then
                'read the other source-file
                fileContents = System.IO.File.ReadAllBytes(aFilePath)
                'resize this document if necessary
                If useroffset > Me.myBinaryDocument.Length Then
                    'resize this document
                    Me.myBinaryDocument.Seek(0, SeekOrigin.End)
                    ' With preserve and an offset past the end, the gap is filled with InitValue
                    ' first. A 100-byte document loaded at offset 120 gets 20 fill bytes at
                    ' 100..119, then the file contents from 120 on.
                    Me.myBinaryDocument.Write(Me.InitValue, useroffset - Me.myBinaryDocument.Length)
                End If
                Me.myBinaryDocument.Seek(useroffset, SeekOrigin.Begin)
                ' Preserved data is overwritten, not shifted: the file bytes replace whatever lies
                ' at useroffset and beyond.
                Me.myBinaryDocument.Write(fileContents, 0, fileContents.Length)
            Else
                myOriginalFilePath = aFilePath
                Dim lastDocument As BxBinaryDocument = myBinaryDocument
                myBinaryDocument = New BxBinaryDocument(aFilePath)
                lastDocument.Dispose()
                If useroffset <> 0 Then
                    Me.myBinaryDocument.Seek(0, SeekOrigin.Begin)
                    ' Without preserve, useroffset bytes of InitValue are inserted in front of the
                    ' file contents, so the data starts at useroffset.
                    Me.myBinaryDocument.Insert(Me.InitValue, useroffset)
                End If
            End If
            ' Taken after any padding, so the original length includes the fill bytes.
            m_OriginalByteCount = myBinaryDocument.Length
            myBaseStream = New BxBufferedStream(New BxByteStream(myBinaryDocument))
            mFilename = System.IO.Path.GetFullPath(aFilePath)
            Dim maxLenght As Long = Math.Max(lastbytecount, Me.ByteCount)
            Dim NewLength As Long = Me.ByteCount
            ' lastbytecount, captured before loading, gives listeners the old length next to the
            ' new one.
            Me.RaiseDocumentChangedEvent(New BxHexeditorDocumentChangedEventArgs(0, lastbytecount, 0, Me.ByteCount, BxHexeditorDocumentModificationType.Custom))
        End Sub

        ''' <summary>
        ''' Load a file that is loaded by the binary_document
        ''' </summary>
        ''' <param name="aFilePath"></param>
        ''' <param name="format"></param>
        ''' <param name="useroffset"></param>
        ''' <param name="preserve"></param>
        ''' <remarks></remarks>
        Private Overloads Sub LoadImportFile(ByVal aFilePath As String, ByVal format As HexFileFormat, ByVal useroffset As Integer, ByVal preserve As Boolean)
            Dim lastbytecount As Long = Me.ByteCount
            Dim temp_data() As Byte
            If preserve Then 'if preserve is enabled,  get the data and store it into à temp variable
                ' With preserve the parser receives the current content so imported records are
                ' merged into it; otherwise a one-byte placeholder array is passed.
                temp_data = Me.myBinaryDocument.ReadAll
            Else
                ReDim temp_data(0)
            End If
            BxFileIO.LoadFile(aFilePath, format, temp_data, useroffset, preserve, Me.InitValue, -1, 0)

            'save this data into temporary files
            myOriginalFilePath = System.IO.Path.GetTempFileName
            ' The parsed bytes go to a temporary file and the document is opened over that file,
            ' so edits never touch the imported text file, while mFilename still names the source
            ' for saving.
            System.IO.File.WriteAllBytes(myOriginalFilePath, temp_data)

            myBinaryDocument.Dispose()
            myBinaryDocument = New BxBinaryDocument(myOriginalFilePath)
            m_OriginalByteCount = myBinaryDocument.Length
            myBaseStream = New BxBufferedStream(New BxByteStream(myBinaryDocument))
            m_LastFormat = format
            Dim maxLenght As Long = Math.Max(lastbytecount, Me.ByteCount)
            mFilename = System.IO.Path.GetFullPath(aFilePath)
            Me.RaiseDocumentChangedEvent(New BxHexeditorDocumentChangedEventArgs(0, lastbytecount, lastbytecount, Me.ByteCount, BxHexeditorDocumentModificationType.Custom))
        End Sub

        Public Sub LoadFile(ByVal aFilePath As String, ByVal format As HexFileFormat, ByVal useroffset As Integer, ByVal preserve As Boolean)

            Dim myFileinfo As New FileInfo(aFilePath)

            If format = HexFileFormat.Auto OrElse format = HexFileFormat.Unknown Then
                ' Auto and Unknown are resolved from the file itself before loading; if detection
                ' still yields Unknown the file is loaded as binary.
                format = BxFileFormatDetection.GetHexFileFormat(aFilePath)
            End If
            If myOriginalDocument IsNot Nothing Then
                ' The previous original is released before loading and dropped; the binary and
                ' Intel branches below create a new one, while an import or a failed load leaves
                ' none, so ReadFromOriginal reads the current content.
                myOriginalDocument.Dispose()
                myOriginalDocument = Nothing
            End If
            Try
                If format = HexFileFormat.Binary OrElse format = HexFileFormat.Unknown Then
                    Try
                        LoadBinaryFile(aFilePath, useroffset, preserve)
                        myOriginalDocument = New BxBinaryDocument(Me.FileName)
                    Catch ex As Exception
                        MsgBox(Messages.ErrorWhileOpeningFile & Environment.NewLine & Environment.NewLine & " - " & ex.Message)
                    End Try
                ElseIf format = HexFileFormat.Intel Then
                    Dim dataDocument As BxBinaryDocument = Nothing
                    If preserve Then
                        dataDocument = Me.BinaryDocument
                    End If
                    ' The Intel file is parsed twice so the edited document and the original used
                    ' by ReadFromOriginal are separate instances; with preserve the current
                    ' content, flushed by the BinaryDocument getter, is passed in so the records
                    ' are merged into it.
                    Me.BinaryDocument = BxInOutIntelHex.LoadIntelHexFile(aFilePath, useroffset, dataDocument, -1)
                    myOriginalDocument = BxInOutIntelHex.LoadIntelHexFile(aFilePath, useroffset, dataDocument, -1)
                    mFilename = System.IO.Path.GetFullPath(aFilePath)
                Else
                    LoadImportFile(aFilePath, format, useroffset, preserve)
                End If
                ' Only reached when no load exception escaped, so a format error keeps the
                ' previous format.
                m_LastFormat = format
            Catch ex As BxIOLoadRecordException
                MsgBox(Messages.FileFormatError & " " & String.Format(Messages.ErrorFoundInLine, ex.LineNumber))
            Catch ex As BxIOLoadChecksumException
                MsgBox(String.Format(Messages.ChecksumError, ex.LineNumber))
            Catch ex As BxIOLoadMotorolaSRecordTypInvalidException
                MsgBox(Messages.MotorolaSRecordLoadError & " " & Messages.TypInvalid)
            Catch ex As BxIOLoadMotorolaSRecordFieldInvalidException
                MsgBox(Messages.MotorolaSRecordLoadError & " " & Messages.TypFieldInvalid)
            Catch ex As BXJedecIOException
                MsgBox(Messages.JedecLoadError & " " & ex.Message)
            End Try

            If Me.myHexeditorEditor IsNot Nothing Then
                ' Undo history refers to the previous content and is cleared on every load,
                ' including after a parse error.
                myHexeditorEditor.UndoRedoManager.Reset()
                ' Placing the caret on the first non-FF byte may scan the whole document, so it is
                ' done only below &H1400000 bytes (20,971,520, i.e. 20 MiB); larger files just get
                ' the caret at offset 0.
                If Me.myBinaryDocument.Length < &H1400000 Then
                    Me.myHexeditorEditor.SetCaretToFirstNotFFPos()
                Else
                    Me.myHexeditorEditor.SelectionManager.Select(0, 0)
                End If
                Me.myHexeditorEditor.Focus()
            End If
            ' Cleared last because loading itself goes through SetModified(True) in the
            ' BinaryDocument setter.
            Me.SetModified(False)

            Me.AddFileObversation()
            Return
        End Sub
        Public Sub AddFileObversation()
            ' Without an editor there is nothing to redraw and the file operation is not ended.
            If Me.Hexeditor IsNot Nothing Then
                Me.Hexeditor.CompleteInvalidate()
                BxFileChangeObserver.EndFileOperation(Me.Hexeditor)
            End If
        End Sub

        ''' <summary>
        ''' Saves the file to a file
        ''' </summary>
        ''' <param name="filename">Filename to save to</param>
        ''' <param name="format">Format that should be used to save the file</param>
        ''' <remarks></remarks>
        Public Sub SaveFile(ByVal filename As String, ByVal format As HexFileFormat)
            ' An unwritable target ends the save silently, before the editor is disabled or a file
            ' operation is started.
            If Not BxFileInfo.IsWriteable(filename, True) Then
                Exit Sub
            End If

            'Setup vars and check whether fileformat is given correctly
            If format = Nothing OrElse format = HexFileFormat.Unknown Then
                format = HexFileFormat.Auto
            End If
            ' Paired with EndFileOperation in SaveProgressFinished or AddFileObversation.
            BxFileChangeObserver.StartFileOperation()
            myHexeditorEditor.Enabled = False
            myHexeditorEditor.ShowProgressMessage(FileHelper.GetFormatedFileProgress(0, ByteCount, False))

            If format = HexFileFormat.Auto OrElse format = HexFileFormat.Unknown Then
                Dim save_to_origin_file As Boolean
                If m_LastFormat <> HexFileFormat.Unknown And m_LastFormat <> HexFileFormat.Auto Then
                    Select Case Environment.OSVersion.Platform
                        Case PlatformID.Win32Windows, PlatformID.Win32S, PlatformID.Win32NT, PlatformID.WinCE
                            ' On Windows platforms paths are compared case-insensitively; a save
                            ' to the loaded file keeps the format it was loaded with.
                            If mFilename.ToLower() = filename.ToLower() Then
                                'this could also be really slow, but lets see about
                                save_to_origin_file = True
                            End If
                        Case Else
                            If mFilename = filename Then
                                save_to_origin_file = True
                            End If
                    End Select
                End If
                If save_to_origin_file Then
                    format = m_LastFormat
                Else
                    'Check by detecting fileextensions
                    Dim fileextension As String = System.IO.Path.GetExtension(filename).ToString.ToLower()
                    Select Case fileextension
                        Case ".bin", "._51", ".rom"
                            format = HexFileFormat.Binary
                        Case ".ihx", ".hex"
                            format = HexFileFormat.Intel
                        Case ".mhx", ".s19", ".mcd", ".tcd", ".gcc" ' Motorola
                            format = HexFileFormat.Motorola
                        Case ".tek"
                            format = HexFileFormat.TektronixExtended
                        Case ".jed", ".jdc"
                            format = HexFileFormat.Jedec
                        Case ".asc"
                            format = HexFileFormat.AsciiSpace
                        ' An unrecognised extension keeps the last concrete format and falls back
                        ' to Binary only when none is known.
                        Case Else
                            If m_LastFormat = HexFileFormat.Unknown OrElse m_LastFormat = HexFileFormat.Auto Then
                                format = HexFileFormat.Binary
                            Else
                                format = m_LastFormat
                            End If
                    End Select
                End If
            End If
            m_LastFormat = format

            ' Pending buffered writes must reach myBinaryDocument before it is saved.
            Me.myBaseStream.FlushBuffer()
            If format = HexFileFormat.Binary OrElse format = HexFileFormat.Auto OrElse format = HexFileFormat.Unknown Then
                ' Binary and Intel saves run asynchronously; the editor stays disabled until the
                ' completion handler calls SaveProgressFinished.
                myBinaryDocument.SaveAsBinaryAsync(filename)
                mFilename = System.IO.Path.GetFullPath(filename)
            ElseIf format = HexFileFormat.Intel Then
                myBinaryDocument.SaveAsIntelHexAsync(filename)
                mFilename = System.IO.Path.GetFullPath(filename)
            Else 'Other fileformats
                ' Other formats are written synchronously from the buffered content, reloaded from
                ' the written file, and then the completion path is run by hand with a successful
                ' result.
                Dim data(Me.ByteCount - 1) As Byte
                Me.Read(0, data, 0, data.Length)
                BxFileIO.SaveFile(filename, format, data, -1, 32)
                LoadFile(filename, format, 0, False) 'Open file
                SaveingComplete(Me, New System.ComponentModel.RunWorkerCompletedEventArgs(True, Nothing, False))
                Return
            End If
        End Sub

        Public Sub SetModified(ByVal value As Boolean)
            ' The event is raised only on an actual change, so repeated calls with the same value
            ' are silent.
            If value <> mModified Then
                mModified = value
                RaiseEvent IsModifiedChanged(Me, EventArgs.Empty)
            End If
        End Sub
#End Region

#Region "jobs"
        ''' <summary>
        ''' Call this procedure if you are in a hurry and dont have time to wait for the next timer event
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub UpdateModifiedBuffer()
            If Not BinaryDocument.isDisposed Then
                Me.myBaseStream.FlushBuffer()

            End If
        End Sub
#End Region

#Region "constructor"
        ''' <summary>
        ''' Initializes a new instance of the HugeFileDocument class
        ''' </summary>
        ''' <param name="owner">Hexeditor used as owner</param>
        ''' <remarks>A siblinking document is _NOT_ allowed!</remarks>
        Public Sub New(ByVal owner As BxHexeditor)
            ' Many members dereference the owner, so it is expected to be set; the document starts
            ' empty with its own stream chain.
            myHexeditorEditor = owner
            myBinaryDocument = New BxBinaryDocument()
            Dim bs As New BxByteStream(myBinaryDocument)
            myBaseStream = New BxBufferedStream(bs)

        End Sub
#End Region

#Region "general write/read operations"
        ''' <summary>
        ''' Read functions for undo/redo actions
        ''' </summary>
        ''' <param name="buffer"></param>
        ''' <param name="seekPos"></param>
        ''' <param name="bufferoffset"></param>
        ''' <param name="count"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ReadFromOriginal(ByVal buffer() As Byte, ByVal seekPos As Long, ByVal bufferoffset As Integer, ByVal count As Integer) As Integer
            ' Without an original document the current content serves as the original.
            If Me.myOriginalDocument Is Nothing Then
                ReadFromOriginal = Me.Read(seekPos, buffer, bufferoffset, count)
            Else
                Me.myOriginalDocument.Seek(seekPos, SeekOrigin.Begin)
                Return Me.myOriginalDocument.Read(buffer, bufferoffset, count)
            End If
        End Function

        Public Function AddAndExecute(ByVal modification As IUndoableBxAction) As Boolean
            ' A modification that reports it cannot be undone is never put into the undo list. On
            ' Yes the whole history is reset first, because earlier steps could no longer be
            ' undone consistently past this one, and the action runs directly.
            If Not modification.CanUndo Then
                ' Choosing No leaves the document untouched and the function returns its default
                ' value False.
                If MsgBox("Diese Aktion kann aufgrund der Speicherbegrenzung für einzelne Operationen nicht mehr rückgängig gemacht werden. Falls sie fortsetzen, können auch die zuvor getätigen Befehle nicht mehr Rückgängig gemacht werden. Möchten sie den aktuellen Befehl trotzdem ausführen?", _
                                  MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Application.Info.ProductName) = MsgBoxResult.Yes Then
                    Me.Hexeditor.UndoRedoManager.Reset()
                    modification.Execute()
                    Return True
                End If
            Else
                Me.myHexeditorEditor.UndoRedoManager.AddAndExecute(modification)
                Return True
            End If
        End Function
#End Region

        Public Function GetDeltList() As String
            ' Pending writes are flushed so the delta list includes them.
            Me.myBaseStream.FlushBuffer()

            Return Me.myBinaryDocument.GetDeltaList()
        End Function


        ''' <summary>
        '''
        ''' </summary>
        ''' <param name="atAddress"></param>
        ''' <param name="array"></param>
        ''' <param name="offset"></param>
        ''' <param name="count">the count of words to read</param>
        ''' <returns>the count of words read</returns>
        ''' <remarks></remarks>
        <CLSCompliant(False)> Public Function ReadWords(ByVal atAddress As Long, ByVal array() As ULong, ByVal offset As Integer, ByVal count As Integer, Optional ByVal fromOriginal As Boolean = False) As Integer
            If atAddress < 0 Then Throw New ArgumentOutOfRangeException("atAddress")
            If array Is Nothing Then Throw New System.ArgumentNullException("array")
            ' offset may equal array.Length only for an empty array, so a zero-count read into an
            ' empty array is accepted.
            If offset < 0 OrElse offset > array.Length OrElse (array.Length > 0 AndAlso offset = array.Length) Then
                Throw New System.ArgumentOutOfRangeException("offset")
            End If
            If count < 0 OrElse count > array.Length - offset Then
                Throw New ArgumentOutOfRangeException("count")
            End If
            'convert the address to a byte-offset
            Dim offset_in_bytes As Long = atAddress * Me.myHexeditorEditor.BytesPerWord
            Dim bytesPerWord As Integer = Me.myHexeditorEditor.BytesPerWord
            ' determine and allocate the (single) buffer that we will use
            ' to store the result
            Dim storage_buffer_max_size As Integer = bytesPerWord * count
            Dim max_destination_len As Long
            If fromOriginal Then
                max_destination_len = Me.OriginalByteCount
            Else
                max_destination_len = Me.ByteCount
            End If
            ' The end test always uses the current ByteCount, even when reading from the original.
            ' With an empty source the early return is skipped and the read simply returns 0
            ' bytes.
            If max_destination_len > 0 AndAlso offset_in_bytes >= Me.ByteCount Then
                'End of Document, so return 0
                Return 0
            End If
            Dim storage_buffer(storage_buffer_max_size - 1) As Byte
            ' seek to the begin of the block
            Me.myBaseStream.Seek(offset_in_bytes, SeekOrigin.Begin)

            ' read as much bytes as we can into the storage buffer
            Dim bytes_returned As Integer
            If fromOriginal Then
                ' ReadFromOriginal performs its own seek on whichever source it uses, so the base
                ' stream seek above does not affect this path.
                bytes_returned = Me.ReadFromOriginal(storage_buffer, offset_in_bytes, 0, storage_buffer.Length)
            Else
                bytes_returned = myBaseStream.Read(storage_buffer, 0, storage_buffer.Length)
            End If

            ' allocate a single word copy buffer
            Dim temp_buffer(bytesPerWord - 1) As Byte

            ' process all words (convert from raw bytes)
            Dim outerIndex As Integer
            ' storage_buffer is sized for the full requested count and zero-initialised, so a
            ' trailing partial word is copied with zero bytes in its missing positions instead of
            ' data from outside the document.
            For outerIndex = 0 To bytes_returned - 1 Step bytesPerWord
                ' reset the buffer (in case of a partially full word)
                Array.Clear(temp_buffer, 0, temp_buffer.Length)
                ' copy the current word into the temp buffer
                Buffer.BlockCopy(storage_buffer, outerIndex, temp_buffer, 0, bytesPerWord)
                ' resort array if big endian
                If Me.myHexeditorEditor.ByteOrder = BxTypes.BxByteOrder.BigEndian Then
                    ' The conversions below take the lowest byte first; reversing turns a word
                    ' stored high byte first into that order.
                    Array.Reverse(temp_buffer)
                End If
                ' the following statement results in a compiler warning (converting from 
                ' the corresponding signed type to unsigned, just let the array do a bounds-
                ' check
                Select Case bytesPerWord
                    Case 1
                        array(offset) = temp_buffer(0)
                    Case 2
                        array(offset) = BitConverter.ToUInt16(temp_buffer, 0)
                    Case 3
                        ' There is no 3-byte conversion, so the word is assembled by hand: bytes
                        ' 01 02 03 in temp_buffer give 0x030201.
                        array(offset) = (CULng(temp_buffer(2)) << 16) + _
                                (CULng(temp_buffer(1)) << 8) + _
                                CULng(temp_buffer(0))
                    Case 4
                        array(offset) = BitConverter.ToUInt32(temp_buffer, 0)
                    Case 8
                        array(offset) = BitConverter.ToUInt64(temp_buffer, 0)
                    Case Else
                        Throw New NotSupportedException
                End Select
                ' advance the offset to the next word
                offset += 1
            Next outerIndex

            ' A partial last word still counts as one word: 10 bytes returned with 4 bytes per
            ' word give 3.
            Return CInt(Math.Ceiling(bytes_returned / bytesPerWord))
        End Function

        Public Function FitsTheNeedsToChangeBytesPerWord(ByVal newValue As Integer) As Boolean
            Dim ret As Boolean = True
            ' Pads the document to a multiple of the new word size: 10 bytes and a new size of 4
            ' leave 2, so 2 bytes of InitValue are appended as an undoable insert.
            Dim restByte As Long = Me.ByteCount Mod newValue
            Dim countOfInsert As Long
            If restByte <> 0 Then
                countOfInsert = newValue - restByte
            End If
            If countOfInsert > 0 Then
                If MsgBox(String.Format(Localizer.StringProvider.Strings.HexEditor.NeedToInsertBytesToChangeAddressingMode, countOfInsert), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Application.Info.ProductName) = MsgBoxResult.No Then
                    ' Declining leaves the document unchanged and blocks the change of word size.
                    ret = False
                Else
                    Me.DocumentInsert(Me.ByteCount, Me.InitValue, countOfInsert)
                End If
            End If
            Return ret
        End Function

        Private Sub SaveingComplete(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles myBinaryDocument.SaveBinaryCompleted
            Me.SaveProgressFinished(e.Result)
        End Sub
        Private Sub myBinaryDocument_SaveBinaryProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles myBinaryDocument.SaveBinaryProgressChanged
            If e.UserState IsNot Nothing _
                Then
                ' The progress text includes UserState only when the saver supplies one.
                Dim progressMessage As String = String.Format("{0} ({1} - {2}%)", Localizer.StringProvider.Strings.Files.Save, e.UserState, e.ProgressPercentage)
                Me.Hexeditor.ShowProgressMessage(progressMessage)
            Else
                Me.Hexeditor.ShowProgressMessage(e.ProgressPercentage & "%")
            End If

        End Sub

        Private Sub myBinaryDocument_SaveIntelHexCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles myBinaryDocument.SaveIntelHexCompleted
            Me.SaveProgressFinished(e.Result)
        End Sub

        ''' <summary>
        ''' Runs only while the editor still has a parent. After a successful save, non-binary
        ''' formats are reloaded from disk and return early; binary saves reset undo and the
        ''' modified flag here.
        ''' </summary>
        Private Sub SaveProgressFinished(ByVal success As Boolean)
            If Me.Hexeditor.Parent IsNot Nothing Then
                myHexeditorEditor.RemoveProgressMessage()
                Me.myHexeditorEditor.Enabled = True
                If success Then
                    Dim laenge As Long = Me.ByteCount
                    If m_LastFormat = HexFileFormat.Binary Then

                        BinaryDocument.CancelChanges()
                    Else
                        LoadFile(Me.FileName, Me.m_LastFormat, 0, False)
                        Return
                    End If
                    Me.myHexeditorEditor.UndoRedoManager.Reset()
                    Me.myHexeditorEditor.CompleteInvalidate()
                    Me.SetModified(False)
                End If
                ' The original is rebuilt from the saved file, so ReadFromOriginal afterwards
                ' compares against the saved content; formats other than Binary, Unknown and Intel
                ' get no original after this.
                If myOriginalDocument IsNot Nothing Then
                    myOriginalDocument.Dispose()
                End If
                If Me.m_LastFormat = HexFileFormat.Binary OrElse Me.m_LastFormat = HexFileFormat.Unknown Then
                    myOriginalDocument = New BxBinaryDocument(Me.FileName)
                ElseIf Me.m_LastFormat = HexFileFormat.Intel Then
                    myOriginalDocument = BxInOutIntelHex.LoadIntelHexFile(Me.FileName, 0, Nothing, -1)
                End If
                BxFileChangeObserver.EndFileOperation(Me.Hexeditor)
            End If
        End Sub

#Region "IDisposable Support"
        Private disposedValue As Boolean ' Dient zur Ermittlung überflüssiger Aufrufe

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then

                    ' The working document and the original are released here.
                    Me.myBinaryDocument.Dispose()
                    If Me.myOriginalDocument IsNot Nothing Then
                        Me.myOriginalDocument.Dispose()
                    End If

                End If

            End If
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(ByVal disposing As Boolean) Bereinigungscode ein.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

#End Region
    End Class
End Namespace
