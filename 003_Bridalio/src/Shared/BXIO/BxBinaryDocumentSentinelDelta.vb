' Marks the end of a binary document's delta chain: it holds no bytes, has no capacity and cannot
' be unlinked. Anything written or inserted here is added at the end of the document. The bytes
' are first offered to the previous delta's Append, and whatever is left goes into a new delta
' linked just before this one. Read and Remove give back 0, which is how the chained calls from
' earlier deltas end here. Insert, Read, Remove and Write accept only offset 0.
Namespace [Shared].BXIO
Friend Class BxBinaryDocumentSentinelDelta
    Inherits BxBinaryDocumentDelta

    Protected Overrides ReadOnly Property Backcolor() As System.Drawing.Color
        Get
            Return System.Drawing.Color.YellowGreen
        End Get
    End Property

    Protected Overrides ReadOnly Property ID() As Char
        Get
            Return "S"c
        End Get
    End Property

    Public Overrides ReadOnly Property IsModified() As Boolean
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            'return false because you cannot modify it.
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property Length() As Long
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            'return zero always.
            Return (0&)
        End Get
    End Property

    Public Overrides ReadOnly Property RemainingCapacity() As Long
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            'return zero always
            Return (0&)
        End Get
    End Property

    ''' <summary>
    ''' Appends to the previous delta as far as it accepts, then hands the rest to InsertNewBuffer,
    ''' placed before this delta. For example, 10 bytes with 4 accepted leave 6 starting at
    ''' bufferOffset + 4.
    ''' </summary>
    Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Integer

        If (deltaOffset <> 0) Then
            Throw New ArgumentOutOfRangeException("Es wurde versucht an einem von 0 abweichenden deltaOffset Position Bytes in ein Sentinal Delta einzufügen.")
        ElseIf (buffer Is Nothing) Then
            Throw New ArgumentNullException("buffer")
        ElseIf ((buffer.Length > 0) AndAlso (bufferOffset >= buffer.Length)) OrElse (bufferOffset < 0) Then
            Throw New ArgumentOutOfRangeException("Der bufferOffset ist fasch gesetzt.")
        ElseIf (length < 0) OrElse ((bufferOffset + length) > buffer.Length) Then
            Throw New ArgumentOutOfRangeException("length")
        End If


        Dim appendedCount As Integer = Me.PreviousDelta.Append(buffer, bufferOffset, length)
        If (appendedCount < length) Then InsertNewBuffer(BxPositionReferencePoint.Before, buffer, bufferOffset + appendedCount, length - appendedCount)

        ' Reports the whole length as inserted, however it was split.
        Return (length)
    End Function

    Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal value As Byte, ByVal count As Long) As Long
        'inserts count bytes into document at the current position
        If (offsetInDelta <> 0) Then
            Throw New ArgumentOutOfRangeException("offsetInDelta")
        ElseIf (count < 0) Then
            Throw New ArgumentOutOfRangeException("count")
        End If

        ' Runs longer than 20 bytes skip the previous delta and become a new edit delta of their
        ' own; shorter runs are first expanded into an array and offered to the previous delta.
        If count > 20 Then
            BxBinaryDocumentEditDelta.CreateNew(value, count).InsertBefore(Me)
        Else

            Dim data As Byte() = BxBinaryDocumentMemoryEditDelta.ConstantDataBlockToArray(value, count)
            Dim appendedCount As Integer = Me.PreviousDelta.Append(data, 0, data.Length)

            ' With count 5 and 3 bytes accepted by the previous delta, a 2-byte edit delta is
            ' linked before this one.
            If (appendedCount < count) Then BxBinaryDocumentEditDelta.CreateNew(value, count - appendedCount).InsertBefore(Me)

        End If

        Return (count)
    End Function

    Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal aFile As String) As Long
        If (aFile Is Nothing) Then
            Throw New ArgumentNullException("aBinaryFilePath")
        End If

        Dim loadedDocument As BxBinaryDocument = BxFileIO.LoadFile(aFile, HexFileFormat.Auto)

        If (offsetInDelta <> 0) Then
            Throw New ArgumentOutOfRangeException("offsetInDelta")
        End If

        Dim wrappedDelta As BxBinaryDocumentWrappedDocumentDelta = New BxBinaryDocumentWrappedDocumentDelta(loadedDocument, 0, loadedDocument.Length, True)
        If (wrappedDelta.Length < 0) Then
            Throw New ArgumentOutOfRangeException("count")
        End If

        ' The whole loaded document becomes one wrapped delta linked in front of this one, so it
        ' appears at the end of the document.
        wrappedDelta.InsertBefore(Me)

        ' Returns the wrapped delta's length, which is the number of bytes added.
        Return (wrappedDelta.Length)
    End Function

    Public Overrides Function Read(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Integer
        'in this special case, we do not read anything actually and
        'return zero, because this delta is a sentinel value.
        'this means that it only represents the end of the document.

        If (deltaOffset <> 0) Then
            Throw New ArgumentOutOfRangeException("deltaOffset")
        ElseIf (buffer Is Nothing) Then
            Throw New ArgumentNullException("buffer")
        ElseIf (bufferOffset < 0) OrElse (bufferOffset >= buffer.Length) Then
            Throw New ArgumentOutOfRangeException("bufferOffset")
        ElseIf (((bufferOffset + length) > buffer.Length) OrElse (length < 0)) Then
            Throw New ArgumentOutOfRangeException("length")
        End If

        ' Returns 0 after the checks; a Read chained from the last real delta therefore ends here
        ' with only what earlier deltas supplied.
        Return (0)
    End Function

    ''' <summary>
    ''' Always removes nothing; a Remove running past the last real delta gets 0 back for this part.
    ''' </summary>
    Public Overrides Function Remove(ByVal deltaOffset As Long, ByVal count As Long) As Long
        If (deltaOffset <> 0) Then
            Throw New ArgumentOutOfRangeException("deltaOffset")
        ElseIf (count < 0) Then
            Throw New ArgumentOutOfRangeException("count")
        End If


        'you cannot remove data from none existence
        Return (0&)
    End Function

    ''' <summary>
    ''' This delta has to stay linked as the chain's end, so any attempt to unlink it throws.
    ''' </summary>
    Public Overrides Sub RemoveMeFromList()

        Throw New System.NotSupportedException("fatal internal error: tried to remove a sentinal delta item")
    End Sub

    Public Overrides Function Write(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Integer
        If (deltaOffset <> 0) Then
            Throw New ArgumentOutOfRangeException("deltaOffset")
        End If

        ' Writing at the end of the document overwrites nothing, so it is handled exactly as an
        ' insertion.
        Return Me.Insert(deltaOffset, buffer, bufferOffset, length)
    End Function

    Public Sub New()
        InitializeSentinal(Me)
    End Sub

    Public Overrides Function Append(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        ' Takes no bytes; a caller that appends here gets 0 and has to put the data into a new
        ' delta.
        Return 0
    End Function

    Public Overrides Function GetDeltaString() As String
        Return "[EOF]"
    End Function

    Public Overrides Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As BxBinaryDocumentDelta
        Throw New NotImplementedException
    End Function

End Class
End Namespace
