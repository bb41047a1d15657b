' Keeps a stretch of the document's unmodified bytes in one in-memory array, as one node in the
' linked chain of deltas that together make up a binary document. It never grows in place: Append
' takes nothing and RemainingCapacity is zero. Each insertion therefore either goes to the
' previous delta, or splits this one with SplitDeltaAt and puts a new edit or wrapped-document
' delta between the halves. Reads and removals that run past the end of the array carry on into
' NextDelta at offset 0, so one call can span many deltas. Write is built from Remove followed by
' Insert.
Namespace [Shared].BXIO
Friend Class BxBinaryDocumentOriginalFileDeltaMemory
    Inherits BxBinaryDocumentDelta

    ''' <summary>
    ''' Owns the bytes of this delta; Length is its length, and every in-delta offset indexes it
    ''' directly.
    ''' </summary>
    Private containedData As Byte()

    Protected Overrides ReadOnly Property Backcolor() As System.Drawing.Color
        Get
            Return System.Drawing.Color.FromArgb(255, 213, 235, 169)
        End Get
    End Property

    Protected Overrides ReadOnly Property ID() As Char
        Get
            Return "O"c
        End Get
    End Property

    ''' <summary>
    ''' Always declines with 0, which makes callers such as the Insert overloads put their bytes
    ''' into a separate new delta instead of growing this one.
    ''' </summary>
    Public Overrides Function Append(ByVal array As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
        Return 0
    End Function

    Public Overrides Function GetDeltaString() As String
        Return ("[Original (Memory) Len:" + CStr(Me.Length) + "]")
    End Function

    ''' <summary>
    ''' Cuts the array at offset: the bytes from offset to the end move into a new memory delta
    ''' linked right after this one, and this delta keeps only the bytes before offset. For a
    ''' 10-byte delta split at 4, this keeps 4 bytes and the new delta gets 6. Callers pass only
    ''' non-zero offsets.
    ''' </summary>
    Private Sub SplitDeltaAt(ByVal offset As Long)
        Dim newDelta As BxBinaryDocumentOriginalFileDeltaMemory

        Dim newDeltaOffset As Integer = CInt(offset)
        Dim newMemoryData As Byte() = New Byte(Me.containedData.Length - newDeltaOffset - 1) {}

        System.Buffer.BlockCopy(containedData, newDeltaOffset, newMemoryData, 0, newMemoryData.Length)
        newDelta = New BxBinaryDocumentOriginalFileDeltaMemory(newMemoryData)

        ' The tail was copied above before the ReDim below shortens this array, so no byte is lost
        ' between the two halves.
        newDelta.InsertAfter(Me)

        ReDim Preserve containedData(newDeltaOffset - 1)
    End Sub

    Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal value As Byte, ByVal count As Long) As Long
        ' An offset must point at an existing byte: for a 10-byte delta 0 to 9 pass, and only an
        ' empty delta accepts offset 0.
        If (offsetInDelta < 0) _
            OrElse (offsetInDelta > containedData.Length) _
            OrElse ((containedData.Length > 0) AndAlso (offsetInDelta = containedData.Length)) Then
            Throw New ArgumentOutOfRangeException("offsetInDelta")
        ElseIf (count < 0) Then
            Throw New ArgumentOutOfRangeException("count")
        End If

        Dim amountReallyMoved As Integer

        ' Offset 0 means the bytes go in front of this delta, so they are offered to the previous
        ' delta first and nothing here is split.
        If (offsetInDelta = 0) Then
            ' Fills only what the previous delta says it can still hold: with capacity 3 and count
            ' 10, 3 bytes are appended there and the remaining 7 become a new edit delta. With no
            ' capacity, amountReallyMoved stays 0.
            If (Me.PreviousDelta.RemainingCapacity > 0) Then
                Dim newMemoryData As Byte() = BxBinaryDocumentMemoryEditDelta.ConstantDataBlockToArray(value, System.Math.Min(Me.PreviousDelta.RemainingCapacity, count))
                amountReallyMoved = Me.PreviousDelta.Append(newMemoryData, 0, newMemoryData.Length)
            End If


            If (count > amountReallyMoved) Then
                BxBinaryDocumentEditDelta.CreateNew(value, count - amountReallyMoved).InsertBefore(Me) ' insert leftover bytes before me
            End If
        Else
            ' Any other offset splits this delta so the new bytes can sit between the two halves;
            ' the new edit delta gets the full count.
            SplitDeltaAt(offsetInDelta)
            ' Ab jetzt gilt this = left party(first half)
            BxBinaryDocumentEditDelta.CreateNew(value, count).InsertAfter(Me)
        End If

        ' Reports the full count in every branch, since whatever the previous delta did not take
        ' is placed in a new delta.
        Return count
    End Function

    Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal array As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
        If (deltaOffset < 0) _
            OrElse (deltaOffset > containedData.Length) _
            OrElse ((containedData.Length > 0) AndAlso (deltaOffset = containedData.Length)) Then
            Throw New ArgumentOutOfRangeException("deltaOffset")
        ElseIf array Is Nothing Then
            Throw New ArgumentNullException("buffer")
        ElseIf (offset < 0) _
            OrElse (offset > array.Length) _
            OrElse ((array.Length > 0) AndAlso (offset = array.Length)) Then
            Throw New ArgumentOutOfRangeException("array")
        ElseIf (count < 0) _
            OrElse (count > (array.Length - offset)) Then
            Throw New ArgumentOutOfRangeException("count")
        End If

        ' Unlike the constant-byte overload, Append is called without checking RemainingCapacity
        ' first; the number it returns decides how much is left over.
        If (deltaOffset = 0) Then
            ' try to insert stuff into the previous delta
            Dim amountMoved As Integer = Me.PreviousDelta.Append(array, offset, count)

            If (count > amountMoved) Then    ' were we able to append everything?
                ' nope, create a delta for what's left and insert BEFORE
                BxBinaryDocumentEditDelta.CreateNew(array, offset + amountMoved, count - amountMoved).InsertBefore(Me)
            End If
        Else
            ' cut this delta into two parts
            SplitDeltaAt(deltaOffset)

            ' create a delta for the new stuff and insert it after the left party.
            BxBinaryDocumentEditDelta.CreateNew(array, offset, count).InsertAfter(Me)
        End If

        Return count
    End Function

    Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal aFile As String) As Long
        If (aFile Is Nothing) Then
            Throw New ArgumentNullException("aBinaryFilePath")
        ElseIf Not System.IO.File.Exists(aFile) Then
            Throw New System.IO.FileNotFoundException("failed to insert a document into the originalFileDelta", "aBinaryFilePath")
        End If

        ' The other file is loaded through BxFileIO with automatic format detection and wrapped
        ' whole in a single wrapped-document delta.
        Dim documentNewStuff As BxBinaryDocument = BxFileIO.LoadFile(aFile, HexFileFormat.Auto)

        ' An empty loaded document adds no delta, and the method returns 0.
        If (documentNewStuff.Length > 0) Then
            Dim deltaNew As BxBinaryDocumentWrappedDocumentDelta = New BxBinaryDocumentWrappedDocumentDelta(documentNewStuff, 0, documentNewStuff.Length, True)
            ' At offset 0 the wrapped delta is linked directly in front of this one; the previous
            ' delta is not asked to append anything.
            If (offsetInDelta = 0) Then
                deltaNew.InsertBefore(Me)
            Else
                SplitDeltaAt(offsetInDelta)
                deltaNew.InsertAfter(Me)
            End If
        End If

        Return (documentNewStuff.Length)
    End Function

    Public Overrides ReadOnly Property IsModified() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property Length() As Long
        Get
            Return Me.containedData.Length
        End Get
    End Property

    Public Overrides Function Read(ByVal deltaOffset As Long, ByVal array As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
        Dim deltaArraySize As Integer = containedData.Length
        Dim bufferSize As Integer = array.Length

        If (deltaOffset < 0) OrElse (deltaOffset > deltaArraySize) OrElse ((deltaArraySize > 0) AndAlso (deltaOffset = deltaArraySize)) Then
            Throw New ArgumentOutOfRangeException("deltaOffset")
        ElseIf (array Is Nothing) Then
            Throw New ArgumentNullException("array")
        ElseIf (offset < 0) OrElse (offset > bufferSize) OrElse ((bufferSize > 0) AndAlso (bufferSize = offset)) Then
            Throw New ArgumentOutOfRangeException("offset")
        ElseIf (count < 0) OrElse (count > (bufferSize - offset)) Then
            Throw New ArgumentOutOfRangeException("count")
        End If

        ' Takes at most the bytes from deltaOffset to the end of this array; for a 10-byte delta
        ' read at offset 7 with count 5, 3 bytes come from here.
        Dim amountRead As Integer = Math.Min(count, CInt(deltaArraySize - deltaOffset))

        'move requested amount of data into the users buffer
        Buffer.BlockCopy(containedData, CInt(deltaOffset), array, offset, amountRead)


        ' The rest, 2 bytes in that example, is read from offset 0 of the next delta, which may
        ' pass on again. The total is what all the visited deltas supplied and can be less than
        ' count near the end of the document.
        If (count > amountRead) Then      'not all requested data was found? Request the rest from the next delta
            amountRead += Me.NextDelta.Read(0, array, offset + amountRead, count - amountRead)
        End If

        Return amountRead
    End Function

    Public Overrides ReadOnly Property RemainingCapacity() As Long
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Removes count bytes starting at deltaOffset, taking from later deltas whatever lies past
    ''' this array, and returns how many bytes were removed in total.
    ''' </summary>
    Public Overrides Function Remove(ByVal deltaOffset As Long, ByVal count As Long) As Long
        If (deltaOffset < 0) _
            OrElse (deltaOffset > containedData.Length) _
            OrElse ((containedData.Length > 0) AndAlso (containedData.Length = deltaOffset)) Then
            Throw New ArgumentOutOfRangeException("deltaOffset")
        ElseIf (count < 0) Then
            Throw New ArgumentOutOfRangeException("count")
        End If

        ' For a 10-byte delta, offset 7 and count 5 give removeCount 3 here and 2 for the next
        ' delta; found stays 0 when the range ends inside this array.
        Dim removeCount As Long = Math.Min(count, containedData.Length - deltaOffset)
        Dim found As Long

        ' The overflow is removed from the next delta before this delta changes or unlinks itself
        ' below, while NextDelta still refers to the delta that follows.
        If removeCount < count Then
            found = Me.NextDelta.Remove(0, count - removeCount)
        End If

        ' A removal covering the whole array unlinks this delta from the chain instead of leaving
        ' an empty node.
        If (deltaOffset = 0) AndAlso (removeCount = containedData.Length) Then
            ' removing all
            Me.RemoveMeFromList()
        ElseIf deltaOffset = 0 Then
            ' removing from the beginning
            Dim newMemoryData As Byte() = New Byte(CInt(containedData.Length - removeCount - 1)) {}
            ' Builds a new array from the bytes after the removed prefix; for example, 10 bytes
            ' with removeCount 4 leave bytes 4 to 9.
            System.Buffer.BlockCopy(containedData, CInt(removeCount), newMemoryData, 0, newMemoryData.Length)

            containedData = newMemoryData
        ElseIf deltaOffset + removeCount = containedData.Length Then
            ' removing from the end
            ReDim Preserve containedData(CInt(deltaOffset - 1))
        Else
            ' removing from the center
            Bridalio.Shared.Utitilities.BxArrayUtil.SafeCopy(containedData, CInt(deltaOffset + removeCount), containedData, CInt(deltaOffset), containedData.Length - CInt(deltaOffset + removeCount))

            ' For 10 bytes, offset 3 and removeCount 4, SafeCopy above moved bytes 7 to 9 down to
            ' 3 to 5, and this ReDim keeps the first 6; Length is still 10 on this line.
            ReDim Preserve containedData(CInt(containedData.Length - removeCount - 1))
        End If

        Return removeCount + found
    End Function

    ''' <summary>
    ''' Overwrites count bytes at deltaOffset by removing that many bytes, here and in following
    ''' deltas as needed, and then inserting the new ones at the same spot.
    ''' </summary>
    Public Overrides Function Write(ByVal deltaOffset As Long, ByVal array As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
        If (deltaOffset < 0) _
            OrElse (deltaOffset > containedData.Length) _
            OrElse ((containedData.Length > 0) AndAlso (containedData.Length = deltaOffset)) Then
            Throw New ArgumentOutOfRangeException("deltaOffset")
        End If

        If (array Is Nothing) Then
            Throw New ArgumentNullException("array")
        ElseIf (offset < 0) _
            OrElse (offset > array.Length) _
            OrElse ((array.Length > 0) AndAlso (array.Length = offset)) Then
            Throw New ArgumentOutOfRangeException("offset")
        ElseIf (count < 0) _
            OrElse (count > (array.Length - offset)) Then
            Throw New ArgumentOutOfRangeException("count")
        End If

        ' Captured before Remove, which unlinks this delta when all of it is overwritten, so the
        ' new delta can still be linked after the right neighbour.
        Dim previousDelta As BxBinaryDocumentDelta = Me.PreviousDelta
        ' Also decided before Remove changes Length: offset 0 with a count of at least the whole
        ' delta means nothing of this delta survives.
        Dim doesNewContentFullyReplaceOldContent As Boolean = (deltaOffset = 0) And (count >= Me.Length)

        ' was there content in the delta that was written over?
        Me.Remove(deltaOffset, count)


        If doesNewContentFullyReplaceOldContent Then
            ' schreiben auf kompletten deltacontent -> erzeuge neues Editdelta und füge es nach dem previousDelta ein
            BxBinaryDocumentEditDelta.CreateNew(array, offset, count).InsertAfter(previousDelta)
        Else
            ' After Remove, an offset equal to the new Length means the overwritten range reached
            ' the end of this array. For 10 bytes, offset 6 and count 4, the delta shrinks to 6,
            ' so the bytes go to offset 0 of the next delta. With offset 2 and count 3 instead, 7
            ' bytes remain and Insert splits the delta at 2.
            If (deltaOffset = containedData.Length) Then
                ' schreiben ans ende des deltaarrays -> füge neue daten in das nextdelta ein
                Me.NextDelta.Insert(0, array, offset, count)
            Else
                ' schreiben irgendwo in das deltaarray -> füge daten in diesen delta ein
                Me.Insert(deltaOffset, array, offset, count)
            End If
        End If

        Return count
    End Function

    ''' <summary>
    ''' Keeps the given array itself as the delta content; no copy is made here.
    ''' </summary>
    Public Sub New(ByVal data As Byte())
        Me.containedData = data
    End Sub

    Public Sub New(ByVal filename As String)
        ' Opens the file read-only while still allowing other handles to read and write it, and
        ' loads all of it into memory.
        Using s As New System.IO.FileStream(filename, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
            ' The file length is converted to Integer, so the file must fit in one array; a larger
            ' size makes CType throw an OverflowException.
            Dim Data(CType(s.Length, Integer) - 1) As Byte
            Dim totalRead As Integer = 0
            ' Stream.Read may return fewer bytes than asked, so reading repeats until the array is
            ' full or Read returns 0.
            Do While totalRead < Data.Length
                Dim n As Integer = s.Read(Data, totalRead, Data.Length - totalRead)
                If n = 0 Then Exit Do
                totalRead += n
            Loop
            ' If the file yielded fewer bytes than its reported length, the array is cut to what
            ' was actually read.
            If totalRead < Data.Length Then ReDim Preserve Data(totalRead - 1)
            containedData = Data
        End Using
    End Sub


    ''' <summary>
    ''' Builds an unlinked delta holding its own copy of aLength bytes from aDeltaIndex. For a
    ''' 10-byte delta, index 4 and length 6 copy bytes 4 to 9, while index 5 and length 6 throw.
    ''' </summary>
    Public Overrides Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As BxBinaryDocumentDelta
        If (aDeltaIndex < 0) Then
            Throw New ArgumentOutOfRangeException("aDeltaIndex")
        ElseIf (aLength < 0) Then
            Throw New ArgumentOutOfRangeException("aLength")
        ElseIf (aDeltaIndex + aLength > Me.Length) Then
            Throw New ArgumentOutOfRangeException("aLength")
        End If

        Dim newMemoryData As Byte() = New Byte(CType(aLength, Integer) - 1) {}
        System.Buffer.BlockCopy(containedData, CInt(aDeltaIndex), newMemoryData, 0, newMemoryData.Length)

        Return New BxBinaryDocumentOriginalFileDeltaMemory(newMemoryData)
    End Function
End Class
End Namespace
