' Represents a run of bytes in a file on disk as a start and a length, without loading those bytes
' into memory. Each read opens the file again, so the file is never written and the bytes behind
' the span never change. Edits instead reshape the linked chain of deltas: the span is shortened
' or split, and new bytes go into edit deltas made by BxBinaryDocumentEditDelta.CreateNew or
' appended to the previous delta. Reads and removals that run past the end of the span carry on
' into NextDelta, starting at that delta's offset 0.
Option Strict On
Option Explicit On

Imports System.IO
Imports Bridalio.[Shared].BxTypes
Namespace [Shared].BXIO
#Region "BxBinaryDocumentOriginalFileDelta"

''' <summary>Defines a delta that points to a file data.</summary>
Friend Class BxBinaryDocumentOriginalFileDelta

    Inherits BxBinaryDocumentDelta

    ''' <summary>
    ''' Path of the file that backs this delta; every read reopens it.
    ''' </summary>
    Private m_filePath As String
    ''' <summary>
    ''' Start is the offset in the file and Length is the number of bytes this delta covers. Every
    ''' edit on this delta replaces this value and never changes the file.
    ''' </summary>
    Private m_span As BxLongSpan

    Public ReadOnly Property FilePath() As String
        Get
            Return m_filePath
        End Get
    End Property

    Public ReadOnly Property OffsetInFile() As Long
        Get
            Return m_span.Start
        End Get
    End Property

    ''' <summary>Creates a new instance of the OriginalFileDelta class.</summary>
    ''' <param name="path">The file resource to access on disk.</param>
    Public Sub New(ByVal path As String)
        ' Only this constructor checks that the file exists; the span then covers the whole file
        ' as it was when the delta was built.
        If Not File.Exists(path) Then Throw New FileNotFoundException("Datei wurde nicht gefunden", path)
        m_filePath = path
        Dim aFileInfo As New FileInfo(path)
        m_span = New BxLongSpan(0L, aFileInfo.Length)
    End Sub

    ''' <summary>
    ''' No checks are made here; the caller has to pass a span that lies inside the file.
    ''' </summary>
    Public Sub New(ByVal path As String, ByVal offset As Long, ByVal length As Long)
        m_filePath = path
        m_span = New BxLongSpan(offset, length)
    End Sub

#Region "BxBinaryDocumentDelta implementation..."

    Protected Overrides ReadOnly Property Backcolor() As System.Drawing.Color
        Get
            Return System.Drawing.Color.Tan
        End Get
    End Property

    Protected Overrides ReadOnly Property ID() As Char
        Get
            Return "O"c
        End Get
    End Property

    Public Overrides ReadOnly Property Length() As Long
        <System.Diagnostics.DebuggerStepThrough()> Get
            Return m_span.Length
        End Get
    End Property

    ''' <summary>
    ''' Always False, because the bytes come unchanged from the file.
    ''' </summary>
    Public Overrides ReadOnly Property IsModified() As Boolean
        <System.Diagnostics.DebuggerStepThrough()> Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Zero capacity means this delta can never take in new bytes, so every insert must create or
    ''' use an edit delta.
    ''' </summary>
    Public Overrides ReadOnly Property RemainingCapacity() As Long
        <System.Diagnostics.DebuggerStepThrough()> Get
            Return 0L
        End Get
    End Property

    ''' <summary>
    ''' Always takes nothing, so when another delta tries to append here, its whole count goes into
    ''' a new buffer.
    ''' </summary>
    Public Overrides Function Append(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Return 0
    End Function

    ''' <summary>Seperates(splits) this instance into two parts.</summary>
    ''' <param name="deltaIndex">The offset to the index to separate.</param>
    Private Sub SplitMeAt(ByVal deltaIndex As Long)
        ' The tail goes to a new delta that points at the same file. Example: span (100, 50) split
        ' at 20 leaves this delta as (100, 20), followed by a new delta (120, 30).
        Dim mySecondPart As New BxBinaryDocumentOriginalFileDelta(m_filePath, m_span.Start + deltaIndex, Me.Length - deltaIndex)
        m_span = New BxLongSpan(m_span.Start, deltaIndex)
        mySecondPart.InsertAfter(Me)
    End Sub

    Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        If (array Is Nothing) Then
            Throw New ArgumentNullException("buffer")
        End If
        If (array.Length < (offset + count)) Then
            Throw New ArgumentOutOfRangeException("array")
        End If
        If (offset < 0) Then
            Throw New ArgumentOutOfRangeException("bufferOffset", "dev says: a negative bufferoffset doesn't make any sense.")
        End If
        If (count < 0) Then
            Throw New ArgumentOutOfRangeException("byteCount", "dev says: a negative byteCount doesn't make any sense.")
        End If
        If (deltaOffset < 0) Then
            Throw New ArgumentOutOfRangeException("deltaOffset", "dev says: a negative deltaOffset doesn't make any sense.")
        End If
        If (deltaOffset > Me.Length) Then
            Throw New ArgumentOutOfRangeException("deltaOffset", "dev says: deltaOffset ist bigger than delta itself.")
        End If
        ' A zero count returns before the chain is touched, so no empty edit delta is created.
        If count = 0 Then
            Return 0
        End If
        If deltaOffset = 0 Then
            ' Inserting at offset 0 first offers the bytes to the previous delta. Example: if it
            ' has room for 10 and count is 25, then 10 are appended there and a new buffer of 15
            ' goes before this delta.
            Dim appendedCount As Integer = Me.PreviousDelta.Append(array, offset, count)
            If appendedCount < count Then
                Me.InsertNewBuffer(BxPositionReferencePoint.Before, array, offset + appendedCount, count - appendedCount)
            End If
        ElseIf Me.Length = deltaOffset Then
            ' Inserting at the end needs no split; the new buffer simply follows this delta.
            Me.InsertNewBuffer(BxPositionReferencePoint.After, array, offset, count)
        Else
            ' An insert in the middle splits this delta into three parts. Example: span (0, 100)
            ' with an insert at 40 gives this (0, 40), then the new buffer, then (40, 60).
            Dim mySecondPart As New BxBinaryDocumentOriginalFileDelta(m_filePath, m_span.Start + deltaOffset, Me.Length - deltaOffset)
            Dim newBuffer As BxBinaryDocumentEditDelta = BxBinaryDocumentEditDelta.CreateNew(array, offset, count)
            m_span = New BxLongSpan(m_span.Start, deltaOffset)
            ' The order matters: the buffer must be linked after this delta before the second part
            ' is linked after the buffer, to give first part, buffer, second part.
            newBuffer.InsertAfter(Me)
            mySecondPart.InsertAfter(newBuffer)
        End If
        Return count
    End Function

    Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal value As Byte, ByVal count As Long) As Long
        If offsetInDelta < 0 OrElse offsetInDelta > Length Then Throw New ArgumentOutOfRangeException("offsetInDelta")
        If count < 0 Then Throw New ArgumentOutOfRangeException("count")
        If offsetInDelta = 0 Then
            'the aByte should be inserted bevor me
            If count > 20 Then
                ' More than 20 bytes go straight into their own delta. Smaller counts are offered
                ' to the previous delta first.
                BxBinaryDocumentEditDelta.CreateNew(value, count).InsertBefore(Me) 'the new buffer have to be inserted bevor me
            Else
                ' The bytes are expanded into an array because Append only takes arrays.
                Dim pre() As Byte = BxBinaryDocumentMemoryEditDelta.ConstantDataBlockToArray(value, count) 'the prebuffer needs all the values
                Dim appendedCount As Integer = Me.PreviousDelta.Append(pre, 0, pre.Length) 'some values fit into my previous delta
                If appendedCount < count Then
                    'the rest of the new values have to be inserted as alone buffer
                    BxBinaryDocumentEditDelta.CreateNew(value, count - appendedCount).InsertBefore(Me)
                End If
            End If
        ElseIf offsetInDelta = Length Then
            ' Same end-of-span case as the array overload: the new buffer follows this delta.
            Me.InsertNewBuffer(BxPositionReferencePoint.After, value, count)
        Else
            'the aByte have to be inserted mitte of me
            Dim MySecondPart As New BxBinaryDocumentOriginalFileDelta(m_filePath, m_span.Start + offsetInDelta, Length - offsetInDelta)
            ' Same three-way split as the array overload, but the inserted bytes are count copies
            ' of one value.
            Dim newBuffer As BxBinaryDocumentEditDelta = BxBinaryDocumentEditDelta.CreateNew(value, count)
            m_span = New BxLongSpan(m_span.Start, offsetInDelta)
            newBuffer.InsertAfter(Me)
            MySecondPart.InsertAfter(newBuffer)
        End If
        Return count
    End Function

    ''' <summary>
    ''' Loads the whole other file as a document and wraps all of it as one delta. Only the lower
    ''' bound of the offset is checked here.
    ''' </summary>
    Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal aFile As String) As Long
        If offsetInDelta < 0 Then Throw New ArgumentOutOfRangeException("offsetInDelta")
        If aFile Is Nothing Then Throw New ArgumentNullException("aBinaryFilePath")
        If Not IO.File.Exists(aFile) Then Throw New System.IO.FileNotFoundException("OriginalFileDelta.Insert(binaryFile) failed.", "aBinaryFilePath")
        Dim doc As BxBinaryDocument = BxFileIO.LoadFile(aFile, HexFileFormat.Auto)
        Dim otherdoc As New BxBinaryDocumentWrappedDocumentDelta(doc, 0L, doc.Length, True)
        ' At offset 0 the wrapped document goes before this delta; any other offset splits this
        ' delta and puts it between the two halves.
        If (offsetInDelta = 0L) Then
            'the content of the other binary file should be inserted bevor me
            otherdoc.InsertBefore(Me)
        Else
            'the content of the other binary file have to be inserted in mitte of me.
            Me.SplitMeAt(offsetInDelta)
            'the content of the other binary file have to be inserted after the first half part of me.
            otherdoc.InsertAfter(Me)
        End If
        'tell everybody your the length of the new inserted content
        Return otherdoc.Length
    End Function

    ''' <summary>
    ''' A write is done as a Remove followed by an Insert at the same place, so the file itself is
    ''' never changed.
    ''' </summary>
    Public Overrides Function Write(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal byteCount As Integer) As Integer
        If (buffer Is Nothing) Then
            Throw New ArgumentNullException("buffer")
        End If
        If (buffer.Length < (bufferOffset + byteCount)) Then
            Throw New ArgumentOutOfRangeException("buffer", "dev says: (bufferOffset+byteCount) is bigger than the length of buffer.")
        End If
        If (bufferOffset < 0) Then
            Throw New ArgumentOutOfRangeException("bufferOffset", "dev says: a negative bufferoffset doesn't make any sense.")
        End If
        If (byteCount < 0) Then
            Throw New ArgumentOutOfRangeException("byteCount", "dev says: a negative byteCount doesn't make any sense.")
        End If
        If (deltaOffset < 0) Then
            Throw New ArgumentOutOfRangeException("deltaOffset", "dev says: a negative deltaOffset doesn't make any sense.")
        End If
        If (deltaOffset > Me.Length) Then
            Throw New ArgumentOutOfRangeException("deltaOffset", "dev says: deltaOffset ist bigger than delta itself.")
        End If
        Dim insert_count As Integer
        ' When the write covers the whole delta, Remove unlinks this delta. The previous delta is
        ' therefore saved first, and the new bytes are inserted at its end.
        If deltaOffset = 0 AndAlso byteCount >= Me.Length Then
            If Me.PreviousDelta Is Nothing Then Throw New NullReferenceException("dev says: previousDelta is nessessary for inserting after deleting the whole delta")
            Dim buf_PreviousDelta As BxBinaryDocumentDelta = Me.PreviousDelta
            Remove(deltaOffset, byteCount)
            insert_count = buf_PreviousDelta.Insert(buf_PreviousDelta.Length, buffer, bufferOffset, byteCount)
        Else
            ' Otherwise this delta stays in the chain. Example: span length 50, write at 30 of 30
            ' bytes. Remove cuts the tail of 20 and takes 10 from the next delta, leaving Length =
            ' 30. Insert at 30 then takes the end-of-span branch and adds a buffer after this
            ' delta.
            Remove(deltaOffset, byteCount)
            insert_count = Insert(deltaOffset, buffer, bufferOffset, byteCount)
        End If
        Return insert_count
    End Function

    Public Overrides Function Read(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal byteCount As Integer) As Integer
        If (buffer Is Nothing) Then
            Throw New ArgumentNullException("buffer")
        End If
        If (buffer.Length < (bufferOffset + byteCount)) Then
            Throw New ArgumentOutOfRangeException("buffer", "dev says: the buffer is not big enougth for this read operation. hint: check the bufferOffset and byteCount parameter.")
        End If
        If (bufferOffset < 0) Then
            Throw New ArgumentOutOfRangeException("bufferOffset", "dev says: a negative bufferoffset doesn't make any sense.")
        End If
        If (byteCount < 0) Then
            Throw New ArgumentOutOfRangeException("byteCount", "dev says: a negative byteCount doesn't make any sense.")
        End If
        If (deltaOffset < 0) Then
            Throw New ArgumentOutOfRangeException("deltaOffset", "dev says: a negative deltaOffset doesn't make any sense.")
        End If
        ' An offset equal to Length is refused only when it is positive, so offset 0 is allowed
        ' even on an empty span.
        If (deltaOffset > 0) Then
            If (deltaOffset >= Me.Length) Then
                Throw New ArgumentOutOfRangeException("deltaOffset", "dev says: deltaOffset ist bigger than delta itself.")
            End If
        End If
        If byteCount = 0 Then
            Return byteCount
        End If
        Dim bytesCopied As Integer
        ' The file is opened on each call, for reading only, and shared for read and write so that
        ' other open handles do not block it.
        Using fs As New FileStream(m_filePath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
            fs.Seek(OffsetInFile + deltaOffset, SeekOrigin.Begin)
            ' The read is capped to what is left in the span. Example: span length 50, deltaOffset
            ' 45, byteCount 20 reads at most 5 bytes here.
            bytesCopied = fs.Read(buffer, bufferOffset, CInt(Math.Min(CLng(byteCount), m_span.Length - deltaOffset)))
            fs.Close()
        End Using
        If (bytesCopied > byteCount) Then
            Throw New IndexOutOfRangeException("dev says: read Method read more bytes than requested.")
        End If
        'original, so even all orignals have to be accessed on file.
        If ((bytesCopied < byteCount) AndAlso (Me.NextDelta IsNot Nothing)) Then
            ' The rest is read from the next delta from its start, and each delta in turn passes
            ' on whatever it cannot supply.
            bytesCopied += Me.NextDelta.Read(0, buffer, (bufferOffset + bytesCopied), (byteCount - bytesCopied))
        End If
        Return bytesCopied
    End Function

    Public Overrides Function Remove(ByVal deltaOffset As Long, ByVal byteCount As Long) As Long
        If ((m_span.Length > 0L) AndAlso (deltaOffset >= m_span.Length)) Then
            Throw New ArgumentOutOfRangeException("deltaOffset", "dev says: deltaOffset is bigger than delta length.")
        End If
        If (deltaOffset < 0L) Then
            Throw New ArgumentOutOfRangeException("deltaOffset", "dev says: deltaOffset can't be negative. Check the calling routines")
        End If
        If (byteCount < 0L) Then
            Throw New ArgumentOutOfRangeException("byteCount", "dev says: byteCount is negative. Check the calling routines")
        End If
        Dim myNextDelta As BxBinaryDocumentDelta
        Dim removedBytes As Long
        ' Removal has three cases: from offset 0 (the whole delta or just its head), a cut that
        ' reaches the tail, or a cut inside the span.
        If (deltaOffset = 0) Then
            If (byteCount >= Me.Length) Then
                'delta should be delete in it's whole, so just me
                If (Me.NextDelta Is Nothing) Then
                    Throw New NullReferenceException("dev says: the NextDelta Property can't be nothing")
                End If
                ' The next delta is saved before unlinking, so that any bytes still to be removed
                ' can go on from there.
                myNextDelta = Me.NextDelta
                removedBytes = Me.Length
                RemoveMeFromList()
                If (removedBytes < byteCount) Then
                    removedBytes += myNextDelta.Remove(0L, (byteCount - removedBytes))
                End If
            Else
                'we cut just the head of me
                m_span = New BxLongSpan(m_span.Start + byteCount, m_span.Length - byteCount)
                ' Head cut. Example: span (100, 50) with 10 removed at 0 becomes (110, 40).
                removedBytes = byteCount
            End If
        ElseIf (deltaOffset + byteCount) >= Me.Length Then
            'just the tail delete action. if the number of bytes to delete bigger then the stream (sic. me) delete just the rest
            removedBytes = m_span.Length - deltaOffset
            ' Tail cut. Example: span (100, 50), deltaOffset 30, count 40: 20 bytes go here,
            ' leaving (100, 30), and the other 20 are removed from the next delta.
            m_span = New BxLongSpan(m_span.Start, deltaOffset)
            If (byteCount > removedBytes) Then
                removedBytes += Me.NextDelta.Remove(0L, (byteCount - removedBytes))
            End If
        Else
            'cut the hole length of the delta therefore inter split action is neccessary
            'the bytes to remove fit into this delta mitte
            removedBytes = byteCount
            ' Cut inside the span. Example: span (100, 50), deltaOffset 10, count 15 gives a new
            ' part (125, 25) after this delta, which becomes (100, 10).
            Dim aSpecialOffset As Long = OffsetInFile + deltaOffset + byteCount
            Dim aSpecialLength As Long = m_span.Length - byteCount - deltaOffset
            Dim otherpart As New BxBinaryDocumentOriginalFileDelta(m_filePath, aSpecialOffset, aSpecialLength)
            m_span = New BxLongSpan(m_span.Start, deltaOffset)
            otherpart.InsertAfter(Me)
        End If
        If (m_span.Length < 0L) Then
            Throw New NotSupportedException("dev says: _length can't become a value lesser than zero")
        End If
        Return removedBytes
    End Function

    Public Overrides Function GetDeltaString() As String
        ' Shows the file offset and length of the span, for inspecting the chain.
        Return String.Format("[Original {0},{1}]", m_span.Start, m_span.Length)
    End Function

    ''' <summary>
    ''' The clone points at the same file with a narrower span; no bytes are copied.
    ''' </summary>
    Public Overrides Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As BxBinaryDocumentDelta
        If aDeltaIndex < 0 Then Throw New ArgumentOutOfRangeException("aDeltaIndex")
        If aLength < 0 Then Throw New ArgumentOutOfRangeException("aLength")
        If aDeltaIndex + aLength > Length Then Throw New ArgumentOutOfRangeException("aDeltaIndex")
        Return New BxBinaryDocumentOriginalFileDelta(FilePath, OffsetInFile + aDeltaIndex, aLength)
    End Function

#End Region

End Class

#End Region
End Namespace
