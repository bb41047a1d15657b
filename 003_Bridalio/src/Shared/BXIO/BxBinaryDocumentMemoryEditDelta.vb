Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.IO
Namespace [Shared].BXIO
#Region "BxBinaryDocumentMemoryEditDelta"

''' <summary>Defines an in memory edit delta.</summary>
Friend Class BxBinaryDocumentMemoryEditDelta

    Inherits BxBinaryDocumentEditDelta

    ''' <summary>The maximum amount of data to hold for this delta.</summary>
    Public Const MaximumCapacity As Integer = 64 * &H400 ' 64 KB

    ''' <summary>The field in which all the data are stored.</summary>
    Private internalList As List(Of Byte)

    ''' <summary>
    ''' Leaves the cached length at 0, which matches the empty list.
    ''' </summary>
    Public Sub New()
        Me.internalList = New List(Of Byte)
    End Sub

    ''' <summary>Creates a new instance of the MemoryEditDelta with the contents of the given buffer.</summary>
    Public Sub New(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer)

        If array Is Nothing Then Throw New ArgumentNullException("array")
        ' An empty array accepts only offset 0; a non-empty one needs offset below its length.
        If offset < 0 OrElse offset > array.Length OrElse array.Length > 0 AndAlso offset >= array.Length Then Throw New ArgumentOutOfRangeException("offset")
        ' Caps the initial content at MaximumCapacity (64 * &H400 = 65536 bytes).
        If count < 0 OrElse count > array.Length - offset OrElse count > BxBinaryDocumentMemoryEditDelta.MaximumCapacity Then Throw New ArgumentOutOfRangeException("count")

        'copy the given array
        Me.internalList = New List(Of Byte)
        ' When offset is 0 and count is the whole array, the caller's array comes back uncopied;
        ' AddRange still copies its elements into the list.
        Dim array_buffer() As Byte = BxBinaryDocumentMemoryEditDelta.GetInsertArray(array, offset, count)
        Me.internalList.AddRange(array_buffer)

        ' Length reads this cached value, so every method that changes internalList must refresh
        ' it.
        Me.myStoredInternalListSize = Me.internalList.Count

    End Sub

    ''' <summary>Creates a new instance of the MemoryEditDelta with the contents of the inital byte value.</summary>
    Public Sub New(ByVal value As Byte, ByVal count As Integer)
        If count < 0 Then Throw New ArgumentOutOfRangeException("count")
        ' A count of 0 yields an empty array and an empty delta.
        Dim b() As Byte = BxBinaryDocumentMemoryEditDelta.ConstantDataBlockToArray(value, count)
        Me.internalList = New List(Of Byte)
        Me.internalList.AddRange(b)
        Me.myStoredInternalListSize = Me.internalList.Count
    End Sub

    ''' <summary>Expands a byte value into a new allocated byte array with the given value copied into it.</summary>
    Public Shared Function ConstantDataBlockToArray(ByVal value As Byte, ByVal intCount As Long) As Byte()
        ' VB declares the upper bound, so this array has intCount elements; intCount 0 gives an
        ' empty array, and values beyond Integer range make CInt throw OverflowException.
        Dim b(CInt(intCount - 1)) As Byte
        For i As Integer = 0 To b.Length - 1
            b(i) = value
        Next
        Return b
    End Function

    ''' <summary>Copies data from a busy area of a byte array into a exact sized array to be insert into a list or used otherwise. It omits a copy operation, if offset is zero, and count corresponds to the length of the given array.</summary>
    Private Shared Function GetInsertArray(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Byte()
        Dim b() As Byte
        ' For offset 2, count 3 on a 10-byte array, this returns a new 3-byte array holding
        ' elements 2 to 4.
        If offset <> 0 OrElse count <> array.Length Then
            b = New Byte(count - 1) {}
            Buffer.BlockCopy(array, offset, b, 0, count)
        Else
            b = array
        End If
        Return b
    End Function

    ''' <summary>Seperates(splits) this instance into two parts.</summary>
    ''' <param name="aDeltaIndex">The offset to the index to separate.</param>
    Private Sub CutMeIntoTwoPartsAt(ByVal aDeltaIndex As Long)
        ' The index may equal Count, which moves an empty tail into the new delta.
        If aDeltaIndex < 0 OrElse internalList.Count > 0 AndAlso aDeltaIndex > internalList.Count Then Throw New ArgumentOutOfRangeException("deltaIndex")
        Dim anIndex As Integer = CInt(aDeltaIndex)
        ' For Count 10 and index 4, the tail holds 6 bytes and this delta keeps 4.
        Dim b((internalList.Count - anIndex) - 1) As Byte
        internalList.CopyTo(anIndex, b, 0, b.Length)
        Dim nextDelta As BxBinaryDocumentEditDelta = BxBinaryDocumentEditDelta.CreateNew(b, 0, b.Length)
        ' Removes the tail only after it has been copied out.
        internalList.RemoveRange(anIndex, b.Length)
        nextDelta.InsertAfter(Me)
        Me.myStoredInternalListSize = internalList.Count
    End Sub

#Region "BxBinaryDocumentDelta implementation..."

    Protected Overrides ReadOnly Property Backcolor() As System.Drawing.Color
        Get
            Return System.Drawing.Color.Salmon
        End Get
    End Property

    Protected Overrides ReadOnly Property ID() As Char
        Get
            Return "M"c
        End Get
    End Property

    ''' <summary>
    ''' Cached copy of internalList.Count, refreshed after each change.
    ''' </summary>
    Private myStoredInternalListSize As Long = 0L
    Public Overrides ReadOnly Property Length() As Long
        Get
            Return myStoredInternalListSize
        End Get
    End Property

    Public Overrides Function Append(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        ' Takes at most RemainingCapacity bytes. With 65530 bytes held and count 10, only 6 are
        ' taken and 6 is returned.
        Dim num As Integer = CInt(Math.Min(Me.RemainingCapacity, CLng(count)))
        If (num > 0) Then
            Dim arrayToAdd() As Byte = BxBinaryDocumentMemoryEditDelta.GetInsertArray(array, offset, num)
            ' Keeps the list from exceeding MaximumCapacity.
            If arrayToAdd.Length + Me.internalList.Count > BxBinaryDocumentMemoryEditDelta.MaximumCapacity Then
                Throw New IOException
            End If
            Me.internalList.AddRange(arrayToAdd)
        End If
        Me.myStoredInternalListSize = internalList.Count
        ' May be less than count, or 0 when full; callers place the remainder elsewhere.
        Return num
    End Function

    Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal value As Byte, ByVal count As Long) As Long
        ' This overload needs deltaOffset below Count, so it inserts before an existing byte.
        If (deltaOffset < &H0 OrElse (internalList.Count > 0 AndAlso deltaOffset >= internalList.Count)) Then
            Throw New ArgumentOutOfRangeException("deltaOffset")
        End If
        If count < 0 Then Throw New ArgumentOutOfRangeException("count")
        If count <= Me.RemainingCapacity Then
            'new values will fit into this delta
            internalList.InsertRange(CInt(deltaOffset), BxBinaryDocumentMemoryEditDelta.ConstantDataBlockToArray(value, count))
        Else
            'the new buffer overflow the maximum allowed capacity and should be inserted as alone buffer
            If deltaOffset = 0L Then
                ' Runs of more than 20 bytes go straight into their own delta; shorter runs first
                ' try to fill the previous delta.
                If count > 20L Then
                    BxBinaryDocumentEditDelta.CreateNew(value, count).InsertBefore(Me) 'the new buffer have to be inserted bevor me
                Else
                    Dim pre() As Byte = BxBinaryDocumentMemoryEditDelta.ConstantDataBlockToArray(value, count) 'the prebuffer needs all the values
                    ' appendedCount is the number of bytes the previous delta took; count
                    ' - appendedCount is what still needs a new delta.
                    Dim appendedCount As Integer = Me.PreviousDelta.Append(pre, 0, pre.Length) 'some values fit into my previous delta
                    If appendedCount < count Then
                        'the rest of the new values have to be inserted as alone buffer
                        BxBinaryDocumentEditDelta.CreateNew(value, count - appendedCount).InsertBefore(Me)
                    End If
                End If
            Else
                ' Shrinks this delta to deltaOffset bytes so the new values can follow the head
                ' and precede the split-off tail.
                CutMeIntoTwoPartsAt(deltaOffset)
                ' After the split Count equals deltaOffset, so the remaining capacity has grown.
                If Me.RemainingCapacity >= count Then
                    'new values will fit into this delta after some splitting operations
                    internalList.AddRange(BxBinaryDocumentMemoryEditDelta.ConstantDataBlockToArray(value, count))
                Else
                    BxBinaryDocumentEditDelta.CreateNew(value, count).InsertAfter(Me)
                End If
            End If
        End If
        Me.myStoredInternalListSize = internalList.Count
        ' Returns the full count even when the bytes landed in other deltas.
        Return count 'the number of values changed
    End Function

    Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        ' Unlike the byte-value overload, deltaOffset may equal Count here, which appends at the
        ' end.
        If (deltaOffset < &H0 OrElse (internalList.Count > 0 AndAlso deltaOffset > internalList.Count)) Then
            Throw New ArgumentOutOfRangeException("deltaOffset")
        End If
        If array Is Nothing Then Throw New ArgumentNullException("array")
        If offset < 0 OrElse offset > array.Length OrElse (array.Length > 0 AndAlso offset >= array.Length) Then Throw New ArgumentOutOfRangeException("offset")
        If count < 0 OrElse array.Length - offset < count Then Throw New ArgumentOutOfRangeException("count")
        If count <= Me.RemainingCapacity Then
            'new values will fit into this delta
            internalList.InsertRange(CInt(deltaOffset), BxBinaryDocumentMemoryEditDelta.GetInsertArray(array, offset, count))
        Else
            'the new buffer overflow the maximum allowed capacity and should be inserted as alone buffer
            If deltaOffset = 0L Then
                ' For count 100, if the previous delta takes 30, a new delta gets the 70 bytes
                ' starting at offset + 30.
                Dim appendedCount As Integer = Me.PreviousDelta.Append(array, offset, count)
                If appendedCount < count Then
                    'the rest of the new values have to be inserted as alone buffer
                    BxBinaryDocumentEditDelta.CreateNew(array, offset + appendedCount, count - appendedCount).InsertBefore(Me)
                End If
            Else
                CutMeIntoTwoPartsAt(deltaOffset)
                If Me.RemainingCapacity >= count Then
                    'new values will fit into this delta after some splitting operations
                    internalList.AddRange(BxBinaryDocumentMemoryEditDelta.GetInsertArray(array, offset, count))
                Else
                    BxBinaryDocumentEditDelta.CreateNew(array, offset, count).InsertAfter(Me)
                End If
            End If
        End If
        Me.myStoredInternalListSize = internalList.Count
        Return count 'the number of values changed
    End Function

    ''' <summary>
    ''' Reads across following deltas until count is met or the sentinel is reached; the result can
    ''' be less than count at the document end.
    ''' </summary>
    Public Overrides Function Read(ByVal deltaoffset As Long, ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        If deltaoffset < 0 OrElse deltaoffset > internalList.Count OrElse (internalList.Count > 0 AndAlso deltaoffset = internalList.Count) Then Throw New ArgumentOutOfRangeException("deltaOffset")
        If array Is Nothing Then Throw New ArgumentNullException("array")
        If offset < 0 OrElse offset > array.Length OrElse (array.Length > 0 AndAlso offset = array.Length) Then Throw New ArgumentOutOfRangeException("offset")
        If count < 0 OrElse count > array.Length - offset Then Throw New ArgumentOutOfRangeException("count")
        'start the copy, a little move into the existing array
        Dim copiedcount As Integer = CInt(Math.Min(CLng(internalList.Count) - deltaoffset, CLng(count)))
        internalList.CopyTo(CInt(deltaoffset), array, offset, copiedcount)
        'all data read ?
        If copiedcount < count Then
            Dim nextDelta As BxBinaryDocumentDelta = Me.NextDelta
            While Not (nextDelta.IsSentinel OrElse copiedcount >= count)
                Dim byte_count As Integer = count - copiedcount
                ' Takes a whole following delta or only the bytes still missing.
                If byte_count >= nextDelta.Length Then
                    copiedcount += nextDelta.Read(0, array, offset + copiedcount, CInt(nextDelta.Length))
                Else
                    copiedcount += nextDelta.Read(0, array, offset + copiedcount, byte_count)
                End If
                nextDelta = nextDelta.NextDelta
            End While
        End If
        Return copiedcount
    End Function

    Public Overrides ReadOnly Property RemainingCapacity() As Long
        Get
            ' For example, 1000 bytes held leaves 64536.
            Return BxBinaryDocumentMemoryEditDelta.MaximumCapacity - Me.internalList.Count
        End Get
    End Property

    ''' <summary>
    ''' Removal continues into following deltas. The result is below count only when the sentinel is
    ''' reached first.
    ''' </summary>
    Public Overrides Function Remove(ByVal deltaOffset As Long, ByVal count As Long) As Long
        If deltaOffset < 0 OrElse deltaOffset > internalList.Count OrElse (internalList.Count > 0 AndAlso deltaOffset = internalList.Count) Then
            Throw New ArgumentOutOfRangeException("deltaOffset")
        End If
        If count < 0 Then Throw New ArgumentOutOfRangeException("count")
        Dim toRemoveCount As Long = count
        Dim removedCount As Long = 0L
        ' The whole delta is covered, so this delta unlinks itself instead of emptying its list.
        If deltaOffset = 0L AndAlso count >= internalList.Count Then
            'remove whole me
            toRemoveCount -= internalList.Count
            ' Captured before unlinking, because the walk continues from here.
            Dim nextDelta As BxBinaryDocumentDelta = Me.NextDelta
            Me.RemoveMeFromList()
            ' Following deltas that are fully covered are unlinked; the last, partly covered one
            ' trims its head.
            While toRemoveCount > 0L AndAlso Not TypeOf nextDelta Is BxBinaryDocumentSentinelDelta
                If nextDelta.Length < toRemoveCount Then
                    toRemoveCount -= nextDelta.Length
                    Dim aux As BxBinaryDocumentDelta = nextDelta.NextDelta
                    nextDelta.RemoveMeFromList()
                    nextDelta = aux
                Else
                    toRemoveCount -= nextDelta.Remove(0L, toRemoveCount)
                    ' The trimming delta must take exactly the remaining count.
                    If toRemoveCount <> 0L Then Throw New IOException("an unexpected state occured during an delete operation")
                End If
            End While
            removedCount = count - toRemoveCount
        Else
            ' For Count 10, offset 6 and count 8, 4 bytes go here and the next delta is asked for
            ' 4.
            removedCount = Math.Min(internalList.Count - deltaOffset, count)
            internalList.RemoveRange(CInt(deltaOffset), CInt(removedCount)) 'do the work with the edit array
            If removedCount < count Then removedCount += Me.NextDelta.Remove(0L, (count - removedCount))
        End If
        Me.myStoredInternalListSize = internalList.Count
        Return removedCount
    End Function

    ''' <summary>
    ''' An overwrite is a Remove followed by an Insert of count bytes.
    ''' </summary>
    Public Overrides Function Write(ByVal deltaOffset As Long, ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        If (deltaOffset < &H0 OrElse deltaOffset > internalList.Count OrElse (internalList.Count > 0 AndAlso deltaOffset = internalList.Count)) Then Throw New ArgumentOutOfRangeException("deltaOffset")
        If array Is Nothing Then Throw New ArgumentNullException("array")
        If offset < 0 OrElse offset > array.Length OrElse (array.Length > 0 AndAlso offset = array.Length) Then Throw New ArgumentOutOfRangeException("offset")
        If count < 0 OrElse count > array.Length - offset Then Throw New ArgumentOutOfRangeException("count")
        Dim buf_delta As BxBinaryDocumentDelta = Me
        ' If the write covers this whole delta, Remove unlinks Me, so the new bytes are anchored
        ' on the previous delta, captured beforehand.
        If deltaOffset = 0L And count >= Me.Length Then buf_delta = Me.PreviousDelta
        Remove(deltaOffset, count)
        If buf_delta Is Me Then Insert(deltaOffset, array, offset, count) Else BxBinaryDocumentEditDelta.CreateNew(array, offset, count).InsertAfter(buf_delta)
        Me.myStoredInternalListSize = internalList.Count
        Return count
    End Function

    ''' <summary>
    ''' The file is loaded with HexFileFormat.Auto and wrapped as one delta over its whole length;
    ''' the return value is that length.
    ''' </summary>
    Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal aFile As String) As Long
        If offsetInDelta < 0 Then Throw New ArgumentOutOfRangeException("offsetInDelta")
        If aFile Is Nothing Then Throw New ArgumentNullException("aBinaryFilePath")
        If Not IO.File.Exists(aFile) Then Throw New System.IO.FileNotFoundException("MemoryEditDelta.Insert(binaryFile) failed.", "aBinaryFilePath")
        Dim doc As BxBinaryDocument = BxFileIO.LoadFile(aFile, HexFileFormat.Auto)
        Dim otherdoc As New BxBinaryDocumentWrappedDocumentDelta(doc, 0L, doc.Length, True)
        If (offsetInDelta = 0L) Then
            'the content of the other binary file should be inserted bevor me
            otherdoc.InsertBefore(Me)
        Else
            'the content of the other binary file have to be inserted in mitte of me.
            Me.CutMeIntoTwoPartsAt(offsetInDelta)
            'the content of the other binary file have to be inserted after the first half part of me.
            otherdoc.InsertAfter(Me)
        End If
        'tell everybody your the length of the new inserted content
        Return otherdoc.Length
    End Function


    ''' <summary>Clones this instance into a new instance of MemoryEditDelta.</summary>
    ''' <param name="aDeltaIndex">The offset to the index to clone.</param>
    ''' <param name="aLength">The length to the count to clone.</param>
    ''' <exception cref="System.ArgumentOutOfRangeException">If the parmters are negativ.</exception>
    ''' <returns>A new MemoryEditDelta.</returns>
    Public Overrides Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As BxBinaryDocumentDelta
        ' A zero length passes at any index up to Length.
        If aLength <> 0L AndAlso aDeltaIndex >= Length Then Throw New ArgumentOutOfRangeException("aDeltaIndex")
        If aDeltaIndex + aLength > Length Then Throw New ArgumentOutOfRangeException("aDeltaIndex")
        If aLength < 0 Then Throw New ArgumentOutOfRangeException("aLength")
        If aDeltaIndex < 0 Then Throw New ArgumentOutOfRangeException("aDeltaIndex")
        Dim b() As Byte
        ' ReDim with upper bound -1 gives an empty array when aLength is 0, which the constructor
        ' accepts.
        ReDim b(CInt(aLength) - 1)
        internalList.CopyTo(CInt(aDeltaIndex), b, 0, b.Length)
        Return New BxBinaryDocumentMemoryEditDelta(b, 0, b.Length)
    End Function

    Public Overrides Function GetDeltaString() As String
        Return String.Format("[Memory {0} Byte(s)]", Me.Length)
    End Function

#End Region

End Class

#End Region
End Namespace
