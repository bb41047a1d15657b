' Represents a run of identical bytes by storing only the byte value and a repeat count, as one
' node in the circular delta list defined by BxBinaryDocumentDelta. The node never takes in other
' bytes. An edit that brings in different content shrinks this node to the part before the edit
' point, links a new delta for the part after it, and then links the new content directly after
' this node, so the new content lands between the two parts. Reads and removals that run past the
' end of the run continue into NextDelta at offset 0. A removal that empties the run unlinks the
' node.
Imports System
Imports System.IO
Imports System.Diagnostics.Debug
Imports System.Security.AccessControl

Namespace [Shared].BXIO

Friend Class BxBinaryDocumentConstEditDelta
    Inherits BxBinaryDocumentEditDelta

    ''' <summary>
    ''' Number of repetitions, which is the whole size of this delta. Inserts of the same value,
    ''' removals and splits change it in place.
    ''' </summary>
    Private myLength As Long
    Private myValue As Byte

    ''' <summary>
    ''' Set only by the Friend constructor or by Clone. When True, a split keeps the trailing part
    ''' as another constant delta that carries the flag. When False, the trailing part goes through
    ''' InsertNewBuffer and CreateNew, which turn runs of 20 bytes or fewer into memory deltas.
    ''' </summary>
    Private myIsAutoFilledFromSeek As Boolean

    Protected Overrides ReadOnly Property Backcolor As System.Drawing.Color
        Get
            Return System.Drawing.Color.Gold
        End Get
    End Property

    Protected Overrides ReadOnly Property ID As Char
        Get
            Return "C"c
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Long
        Get
            Return Me.myLength
        End Get
    End Property

    Public ReadOnly Property Value As Byte
        Get
            Return Me.myValue
        End Get
    End Property

    Public ReadOnly Property IsAutoFilledFromSeek As Boolean
        Get
            Return Me.myIsAutoFilledFromSeek
        End Get
    End Property

    ''' <summary>
    ''' Cuts the run at deltaOffset: this node keeps the first deltaOffset bytes and a new constant
    ''' delta holding Length - deltaOffset bytes is linked right after it. For example, a 50-byte
    ''' run cut at 20 leaves 20 here and 30 in the new node, whose IsAutoFilledFromSeek is False
    ''' because it comes from the two-argument constructor.
    ''' </summary>
    Private Sub SplitMeAt(ByVal deltaOffset As Long)
        If (deltaOffset < 0) Then Throw New ArgumentOutOfRangeException("deltaOffset")

        Dim restLength As Long = Me.Length - deltaOffset
        Dim delta As BxBinaryDocumentConstEditDelta = New BxBinaryDocumentConstEditDelta(Me.Value, restLength)

        Me.myLength = deltaOffset
        delta.InsertAfter(Me)
    End Sub

    Public Overrides Function Append(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Return 0 'consted deltas have no capacity left
    End Function

    ''' <summary>
    ''' Offsets 0 and Length only link a new delta before or after this one. Any offset between them
    ''' splits the run first. Returns count.
    ''' </summary>
    Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        If (deltaOffset < 0 OrElse deltaOffset > Me.Length) Then Throw New ArgumentOutOfRangeException("offsetInDelta")
        If (offset < 0 OrElse offset >= buffer.Length) Then Throw New ArgumentOutOfRangeException("offset")
        If (count < 0 OrElse (offset + count) > buffer.Length) Then Throw New ArgumentOutOfRangeException("count")

        If deltaOffset = 0 Then
            'Fall 1:
            'Am Anfang des Pattern Deltas wird Inhalt eingefügt
            Me.InsertNewBuffer(BxPositionReferencePoint.Before, buffer, offset, count)
        ElseIf deltaOffset = Me.Length Then
            'Fall 2:
            'Am Ende des Pattern Deltas wird Inhalt eingefügt
            Me.InsertNewBuffer(BxPositionReferencePoint.After, buffer, offset, count)
        Else
            'Fall 3:
            'In der Mitte eines Patten Deltas wird Inhalt eingefügt
            'pattern wird gesplittet und der neue Inhalt dazwischen gelegt

            'Teil 1: Pattern zerlegen
            Dim restLength As Long = myLength - deltaOffset
            ' Example: a 100-byte run with deltaOffset 30 keeps 30 bytes here, and restLength 70
            ' goes into the trailing part.
            myLength = deltaOffset

            'Teil 2: restlichen Inhalt anfügen
            If IsAutoFilledFromSeek = True Then
                Dim restDelta As BxBinaryDocumentConstEditDelta = New BxBinaryDocumentConstEditDelta(Me.Value, restLength, True)
                restDelta.InsertAfter(Me)
            Else
                Me.InsertNewBuffer(BxPositionReferencePoint.After, myValue, restLength)
            End If

            ' The rest was linked after this node first, so linking the new content after this
            ' node puts it between the two parts: 30 run bytes, the new content, then 70 run
            ' bytes.
            Me.InsertNewBuffer(BxPositionReferencePoint.After, buffer, offset, count)
        End If

        'Return:
        Return count
    End Function

    Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal value As Byte, ByVal count As Long) As Long
        If (deltaOffset < 0 OrElse deltaOffset > Me.myLength) Then Throw New ArgumentOutOfRangeException("offsetInDelta")
        If (count < 0) Then Throw New ArgumentOutOfRangeException("count")

        'sonderfall: wenn immer der gleiche wert nachegetragen werden soll, ist ein neues delta unnötig
        If value = Me.myValue Then
            ' Every byte of the run is equal, so adding more copies of that byte anywhere gives
            ' the same result as lengthening the run. deltaOffset is therefore ignored and no node
            ' is linked.
            Me.myLength += count
            Return count
        End If

        If (deltaOffset = 0) Then
            'Fall 1:
            'Am Anfang des Pattern Deltas wird Inhalt eingefügt
            Me.InsertNewBuffer(BxPositionReferencePoint.Before, value, count)
        ElseIf deltaOffset = Me.Length Then
            'Fall 2:
            'Am Ende des Pattern Deltas wird Inhalt eingefügt
            Me.InsertNewBuffer(BxPositionReferencePoint.After, value, count)
        Else
            'Fall 3:
            'In der Mitte eines Patten Deltas wird Inhalt eingefügt
            'pattern wird gesplittet und der neue Inhalt dazwischen gelegt

            'Teil 1: Pattern zerlegen
            Dim restLength As Long = myLength - deltaOffset
            myLength = deltaOffset

            'Teil 2: restlichen Inhalt anfügen
            If IsAutoFilledFromSeek = True Then
                Dim restDelta As BxBinaryDocumentConstEditDelta = New BxBinaryDocumentConstEditDelta(Me.Value, restLength, True)
                restDelta.InsertAfter(Me)
            Else
                Me.InsertNewBuffer(BxPositionReferencePoint.After, myValue, restLength)
            End If

            Me.InsertNewBuffer(BxPositionReferencePoint.After, value, count)
        End If

        'Return:
        Return count
    End Function

    ''' <summary>
    ''' Fills buffer with Value for the part of the request that lies inside the run, then asks
    ''' NextDelta for the rest starting at its offset 0. Returns the total copied.
    ''' </summary>
    Public Overrides Function Read(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Dim result As Integer

        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        If (deltaOffset < 0 OrElse deltaOffset > myLength) Then Throw New ArgumentOutOfRangeException("offsetInDelta")
        ' offset must point inside buffer, so an empty buffer is rejected even when count is 0.
        If (offset < 0 OrElse offset > (buffer.Length - 1)) Then Throw New ArgumentOutOfRangeException("offset")
        If (count < 0 OrElse count > (buffer.Length - offset)) Then Throw New ArgumentOutOfRangeException("count")

        Dim patIndex As Long = deltaOffset
        ' Example: Length 10, deltaOffset 7, count 5 gives lastIndex 9, so indices 7 to 9 supply 3
        ' bytes and the other 2 come from the next delta. With deltaOffset equal to Length the
        ' loop does not run.
        Dim lastIndex As Long = Math.Min(deltaOffset + count, myLength) - 1
        For index As Long = patIndex To lastIndex
            buffer(offset) = myValue
            result += 1
            offset += 1
        Next

        If (result < count AndAlso Not NextDelta Is Nothing) Then
            result += NextDelta.Read(0, buffer, offset, count - result)
        End If

        Return result
    End Function

    Public Overrides ReadOnly Property RemainingCapacity As Long
        Get
            Return 0
        End Get
    End Property

    Public Overrides Function Remove(ByVal deltaOffset As Long, ByVal count As Long) As Long
        If (deltaOffset < 0 OrElse deltaOffset > Me.myLength) Then Throw New ArgumentOutOfRangeException("offsetInDelta")
        If (count < 0) Then Throw New ArgumentOutOfRangeException("count", "max says: a negatve count doen't makt any sense")

        ' Example: Length 10, deltaOffset 4, count 9 removes 6 bytes here, leaving Length 4, and
        ' asks the next delta to remove the other 3 from its start.
        Dim bytesRemovedFromThis As Long = Math.Min(Me.myLength - deltaOffset, count)
        Me.myLength -= bytesRemovedFromThis

        If bytesRemovedFromThis < count AndAlso Not NextDelta Is Nothing Then
            ' The cascade runs before this node can unlink itself, while NextDelta still points
            ' into the list.
            bytesRemovedFromThis += NextDelta.Remove(0, count - bytesRemovedFromThis)
        End If

        ' After RemoveMeFromList both links of this node are Nothing.
        If Me.myLength = 0 Then
            'Scheichdelta muss entfernt werden, also auch this
            Me.RemoveMeFromList()
        End If

        Return bytesRemovedFromThis
    End Function

    ''' <summary>
    ''' The run cannot hold other values, so an overwrite removes the covered range and links the
    ''' new bytes as a separate delta. Returns count.
    ''' </summary>
    Public Overrides Function Write(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        If (deltaOffset < 0 OrElse deltaOffset > Me.myLength) Then Throw New ArgumentOutOfRangeException("offsetInDelta")
        If (buffer Is Nothing) Then Throw New ArgumentNullException("buffer")
        If (offset < 0 OrElse offset >= buffer.Length) Then Throw New ArgumentOutOfRangeException("offset")
        If (count < 0 OrElse (offset + count) > buffer.Length) Then Throw New ArgumentOutOfRangeException("count")

        If (deltaOffset = 0) Then
            ' New content goes before this node, then count bytes are removed from this node's
            ' start. If count exceeds Length, the removal carries on into the following deltas.
            Me.InsertNewBuffer(BxPositionReferencePoint.Before, buffer, offset, count)
            Me.Remove(deltaOffset, count)
        ElseIf (deltaOffset = Me.Length OrElse (deltaOffset + count) >= Me.myLength) Then
            ' The write reaches or passes the end of the run. The tail from deltaOffset is
            ' removed, with any overhang removed from later deltas, and the new content is linked
            ' after this node.
            Me.Remove(deltaOffset, count)
            Me.InsertNewBuffer(BxPositionReferencePoint.After, buffer, offset, count)
        Else
            ' The write ends inside the run. Example: Length 100, deltaOffset 20, count 30 keeps
            ' 20 bytes here, links a 50-byte rest, and places the 30 new bytes between them.
            Dim restLength As Long = Me.myLength - deltaOffset - count
            Me.myLength = deltaOffset

            If restLength > 0 Then
                If IsAutoFilledFromSeek = True Then
                    Dim deltaRest As BxBinaryDocumentConstEditDelta = New BxBinaryDocumentConstEditDelta(Me.Value, restLength, True)
                    deltaRest.InsertAfter(Me)
                Else
                    Me.InsertNewBuffer(BxPositionReferencePoint.After, myValue, restLength)
                End If
            End If

            Me.InsertNewBuffer(BxPositionReferencePoint.After, buffer, offset, count)
        End If

        Return count
    End Function

    ''' <summary>
    ''' Leaves the auto-filled flag False. A negative length is rejected; a zero length is accepted.
    ''' </summary>
    Public Sub New(ByVal value As Byte, ByVal length As Long)
        MyBase.New()
        If length < 0 Then Throw New ArgumentOutOfRangeException("length")
        Me.myValue = value
        Me.myLength = length
    End Sub

    Friend Sub New(ByVal aValue As Byte, ByVal aLength As Long, ByVal isAutoFilled As Boolean)
        MyBase.New()
        If aLength < 0 Then Throw New ArgumentOutOfRangeException("aLength")
        Me.myValue = aValue
        Me.myLength = aLength
        Me.myIsAutoFilledFromSeek = isAutoFilled
    End Sub

    Public Overrides Function GetDeltaString() As String
        Return String.Format("[{0} x Const]", Me.Length)
    End Function

    ''' <summary>
    ''' Loads the file with HexFileFormat.Auto and wraps the whole document in one delta. At offset
    ''' 0 that delta is linked before this node; at any other offset the run is split there first.
    ''' Returns the wrapped length.
    ''' </summary>
    Public Overrides Function Insert(offsetInDelta As Long, aBinaryFilePath As String) As Long
        If (offsetInDelta < 0) Then Throw New ArgumentOutOfRangeException("offsetInDelta")
        If (aBinaryFilePath Is Nothing) Then Throw New ArgumentNullException("aBinaryFilePath")
        If Not IO.File.Exists(aBinaryFilePath) Then Throw New FileNotFoundException("FileEditDelta.Insert(binaryFile) failed.", "aBinaryFilePath")

        Dim targetBinary As BxBinaryDocument = BxFileIO.LoadFile(aBinaryFilePath, HexFileFormat.Auto)
        Dim newDelta As BxBinaryDocumentWrappedDocumentDelta = New BxBinaryDocumentWrappedDocumentDelta(targetBinary, 0, targetBinary.Length, True)

        If offsetInDelta = 0 Then
            newDelta.InsertBefore(Me)
        Else
            Me.SplitMeAt(offsetInDelta)
            newDelta.InsertAfter(Me)
        End If

        Return newDelta.Length
    End Function

    ''' <summary>
    ''' Every byte is Value, so the copy needs only aLength and the flag. aDeltaIndex just checks
    ''' that the requested range lies within the run.
    ''' </summary>
    Public Overrides Function Clone(aDeltaIndex As Long, aLength As Long) As BxBinaryDocumentDelta
        If ((aDeltaIndex < 0) OrElse (aDeltaIndex > Me.Length)) Then Throw New ArgumentOutOfRangeException("aDeltaIndex")
        If aLength < 0 Then Throw New ArgumentOutOfRangeException("aLength")
        If (aDeltaIndex + aLength) > Me.Length Then Throw New ArgumentOutOfRangeException("aDeltaIndex")

        Dim result As BxBinaryDocumentConstEditDelta = New BxBinaryDocumentConstEditDelta(Me.Value, aLength)
        result.myIsAutoFilledFromSeek = Me.IsAutoFilledFromSeek
        Return result
    End Function

End Class

End Namespace
