Imports Bridalio.Shared.Utitilities

Namespace [Shared].BXIO

  ''' <summary>
  ''' This type of delta can wrap another BxBinaryDocument instance.
  ''' It was designed to provide a means of performant load/save
  ''' of BxBinaryDocuments.
  ''' </summary>
  Friend Class BxBinaryDocumentWrappedDocumentDelta
    Inherits BxBinaryDocumentDelta


    ''' <summary>
    ''' The wrapped document supplies the bytes. myOffset and myLength pick the window [myOffset,
    ''' myOffset + myLength) inside it. The constructor checks that the window fits the document.
    ''' </summary>
    Private myWrappedDocument As BxBinaryDocument
    Private myOffset As Long
    Private myLength As Long
    Private myIsModified As Boolean

    ''' <summary>
    ''' Gets the Color that can be used to draw this delta.
    ''' </summary>
    Protected Overrides ReadOnly Property Backcolor() As System.Drawing.Color
      Get
        Return System.Drawing.Color.CornflowerBlue
      End Get
    End Property

    ''' <summary>
    ''' A single-character tag that tells this delta kind apart from the other delta types.
    ''' </summary>
    Protected Overrides ReadOnly Property ID() As Char
      Get
        Return "D"c
      End Get
    End Property

    ''' <summary>
    ''' RemainingCapacity is 0, so appended bytes never go into the wrapped window. They always go
    ''' into a new edit delta linked right after this one.
    ''' </summary>
    Public Overrides Function Append(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
      Dim newDelta = BxBinaryDocumentEditDelta.CreateNew(array, offset, count)
      newDelta.InsertAfter(Me)
      Return count
    End Function


    ''' <summary>
    ''' The "n" format adds group separators and two decimals for the current culture. For example,
    ''' 1234 gives "1,234.00" under en-US.
    ''' </summary>
    Public Overrides Function GetDeltaString() As String
      Return String.Format("[ WrappedBinaryDocumentDelta Length={0:n} Bytes ]", Me.Length)
    End Function

    ''' <summary>
    ''' Splits this delta instance into two different delta instances with the
    ''' splitter at the provided offset.
    ''' </summary>
    ''' <param name="deltaOffset"></param>
    ''' <remarks>
    ''' Side effect: the new delta will be the succsessor of this instance
    ''' in its delta list.
    ''' </remarks>
    Private Sub SplitMeAt(ByVal deltaOffset As Long)
      ' Built before myLength is cut, because it reads Length. Example: myOffset 100, Length 50,
      ' split at 20. This delta keeps 100..119 (length 20) and the right part covers 120..149
      ' (length 30). The right part is always flagged modified.
      Dim rightPart As New BxBinaryDocumentWrappedDocumentDelta(myWrappedDocument, _
        myOffset + deltaOffset, _
        Length - deltaOffset, _
        True)
      myLength = deltaOffset
      rightPart.InsertAfter(Me)
    End Sub

    Public Overrides Function Insert(ByVal offsetInDelta As Long, _
                                      ByVal value As Byte, _
                                      ByVal count As Long) As Long
      Dim insertedByteCount As Long
      ' At offset 0 the bytes go to the end of the predecessor if it has strictly more room than
      ' count, so no new delta is needed. This path requires PreviousDelta to exist.
      If offsetInDelta = 0 AndAlso Me.PreviousDelta.RemainingCapacity > count Then
        ' count must fit in an Integer for this array.
        Dim array(CInt(count) - 1) As Byte
        BxArrayUtil.FillArray(array, value)
        Me.PreviousDelta.Append(array, 0, array.Length)
        array = Nothing
        insertedByteCount = count
      Else
        '-- Create new delta
        Dim newDelta As BxBinaryDocumentDelta = BxBinaryDocumentEditDelta.CreateNew(value, count)
        ' The new data goes before this delta, after it, or between the two halves of a split.
        If offsetInDelta = 0 Then
          newDelta.InsertBefore(Me)
        ElseIf offsetInDelta = Me.Length Then
          newDelta.InsertAfter(Me)
        Else
          SplitMeAt(offsetInDelta)
          newDelta.InsertAfter(Me)
        End If
        insertedByteCount = count
      End If
      Return insertedByteCount
    End Function

    Public Overrides Function Insert(ByVal deltaOffset As Long, _
                                                ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
      If deltaOffset = 0 AndAlso Me.PreviousDelta.RemainingCapacity > count Then
        Me.PreviousDelta.Append(buffer, offset, count)
        Return count
      Else
        '-- Create new delta
        Dim newDelta As BxBinaryDocumentDelta = BxBinaryDocumentEditDelta.CreateNew(buffer, offset, count)
        If deltaOffset = 0 Then
          newDelta.InsertBefore(Me)
        ElseIf deltaOffset = Me.Length Then
          newDelta.InsertAfter(Me)
        Else
          SplitMeAt(deltaOffset)
          newDelta.InsertAfter(Me)
        End If
        Return count
      End If
    End Function

    ''' <summary>
    ''' The whole file is loaded with format auto-detection and wrapped from its start to its end as
    ''' one modified delta. The return value is the loaded length, not a requested count.
    ''' </summary>
    Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal aFile As String) As Long
      Dim doc As BxBinaryDocument = BxFileIO.LoadFile(aFile, HexFileFormat.Auto)
      Dim newDelta As BxBinaryDocumentDelta = New BxBinaryDocumentWrappedDocumentDelta(doc, 0, doc.Length, True)

      '-- Insert new delta
      If offsetInDelta = 0 Then
        newDelta.InsertBefore(Me)
      ElseIf offsetInDelta = Me.Length Then
        newDelta.InsertAfter(Me)
      Else
        SplitMeAt(offsetInDelta)
        newDelta.InsertAfter(Me)
      End If
      Return newDelta.Length
    End Function

    Public Overrides ReadOnly Property IsModified() As Boolean
      Get
        Return myIsModified
      End Get
    End Property

#Region " Stream Navigation and Information "

    Public Overrides ReadOnly Property Length() As Long
      Get
        Return myLength
      End Get
    End Property

#End Region

#Region " Base Stream Methods "

    ''' <summary>
    ''' This moves the wrapped document's own position. Only the bytes left in this window are read
    ''' here, and any shortfall continues at offset 0 of NextDelta. Example: Length 10, deltaOffset
    ''' 6, count 8 gives 4 bytes from here and 4 from the successor.
    ''' </summary>
    Public Overrides Function Read(ByVal deltaOffset As Long, _
                                   ByVal buffer() As Byte, _
                                   ByVal offset As Integer, _
                                   ByVal count As Integer) As Integer

      myWrappedDocument.Seek(myOffset + deltaOffset, IO.SeekOrigin.Begin)
      Dim totalRead As Integer = myWrappedDocument.Read(buffer, offset, CInt(Math.Min(count, Me.Length - deltaOffset)))
      If totalRead < count Then
        totalRead += Me.NextDelta.Read(0, buffer, offset + totalRead, count - totalRead)
      End If
      Return totalRead
    End Function

    ''' <summary>
    ''' Zero capacity means neighbouring deltas never append into this window. Every edit creates a
    ''' separate delta instead.
    ''' </summary>
    Public Overrides ReadOnly Property RemainingCapacity() As Long
      Get
        Return 0
      End Get
    End Property

    ''' <summary>
    ''' Returns the number of bytes removed across the whole list, which can include following
    ''' deltas when count runs past this window.
    ''' </summary>
    Public Overrides Function Remove(ByVal deltaOffset As Long, _
                                     ByVal count As Long) As Long
      If myLength > 0 AndAlso deltaOffset >= myLength Then
        Throw New ArgumentOutOfRangeException("deltaOffset", "kai says: deltaOffset is bigger than delta length.")
      End If
      If deltaOffset < 0 Then
        Throw New ArgumentOutOfRangeException("deltaOffset", "kai says: deltaOffset can't be negative. Check the calling routines")
      End If
      If count < 0 Then
        Throw New ArgumentOutOfRangeException("byteCount", "kai says: byteCount is negative. Check the calling routines")
      End If

      Dim listLength As Long
      If deltaOffset = 0 Then
        '-- deleting at start of delta
        If count >= Me.Length Then
          '-- removing me only
          If Me.NextDelta Is Nothing Then
            Throw New NullReferenceException("kai says: the NextDelta Property can't be nothing")
          End If
          ' Captured before unlinking so that the rest of the removal can continue from the
          ' successor.
          Dim removeDelta As BxBinaryDocumentDelta = Me.NextDelta
          listLength = Me.Length
          Me.RemoveMeFromList()
          '-- need further call to delete data
          If listLength < count Then
            ' Only the bytes beyond this window are removed from the successor, and its result is
            ' added to the total.
            listLength += removeDelta.Remove(0, count - listLength)
          End If
        Else
          '-- removing at front of delta
          myOffset += count
          myLength -= count
          listLength = count
        End If
      ElseIf deltaOffset + count >= Me.Length Then
        '-- deleting a set reaching the end of the delta
        listLength = myLength - deltaOffset
        myLength = deltaOffset
        '-- need further call to delete data
        If count > listLength Then
          listLength += Me.NextDelta.Remove(0, count - listLength)
        End If
      Else
        '-- deleting a set somewhere in the middle of the delta's data
        listLength = count
        '-- setting up the length of a new delta
        Dim rightDeltaOffset As Long = myOffset + deltaOffset + count
        Dim rightDeltaLength As Long = myLength - count - deltaOffset
        Dim rightDelta As BxBinaryDocumentWrappedDocumentDelta = New BxBinaryDocumentWrappedDocumentDelta(Me.myWrappedDocument, _
                               rightDeltaOffset, rightDeltaLength, _
                               Me.myIsModified)
        '-- adjusting the length of this delta
        myLength = deltaOffset
        rightDelta.InsertAfter(Me)
      End If
      If myLength < 0 Then
        Throw New NotSupportedException("kai says: _length can't become a value lesser than zero")
      End If
      Return listLength
    End Function


    ''' <summary>
    ''' Writes bytes into this delta instance. The bytes can overwrite
    ''' existing contents if their number and insertion offset don't reach
    ''' the end of this delta instance or they can lead to resizing this
    ''' instance if the number is big enough.
    ''' </summary>
    ''' <param name="deltaOffset">Insertion offset within this delta instance.</param>
    ''' <param name="buffer">Byte array containing the data.</param>
    ''' <param name="offset">Offset within the buffer.</param>
    ''' <param name="count">Number of bytes to copy from the array starting at 'offset'.</param>
    ''' <returns>Number of bytes written.</returns>
    Public Overrides Function Write(ByVal deltaOffset As Long, _
                                    ByVal buffer() As Byte, _
                                    ByVal offset As Integer, _
                                    ByVal count As Integer) As Integer
      ' This instance leaves the list when it is fully covered, so the predecessor is captured
      ' first to anchor the new edit delta. A count beyond Length also removes bytes from the
      ' following deltas.
      If deltaOffset = 0 AndAlso count >= Me.Length Then
        '-- overwriting this delta instance
        If Me.PreviousDelta Is Nothing Then
          Throw New NullReferenceException("kai says: previousDelta is nessessary for inserting after deleting the whole delta")
        End If
        Dim tempPreviousDelta As BxBinaryDocumentDelta = Me.PreviousDelta
        Me.Remove(deltaOffset, count)
        Dim newDelta As BxBinaryDocumentEditDelta = BxBinaryDocumentEditDelta.CreateNew(buffer, offset, count)
        newDelta.InsertAfter(tempPreviousDelta)
        Return CInt(newDelta.Length)
      Else
        '-- remove background, then insert
        Me.Remove(deltaOffset, count)
        Return Me.Insert(deltaOffset, buffer, offset, count)
      End If
    End Function

#End Region

#Region " c'tor "

    ''' <param name="aDocument">The document to wrap.</param>
    ''' <param name="offset">Offset of bytes to wrap</param>
    ''' <param name="length">Number of bytes to wrap.</param>
    Public Sub New(ByVal aDocument As BxBinaryDocument, _
                   ByVal offset As Long, _
                   ByVal length As Long, _
                   ByVal modifiedFlag As Boolean)

      If aDocument Is Nothing Then
        Throw New ArgumentNullException("aDocument")
      End If

      ' offset must lie inside the document, except that 0 is also accepted for an empty document.
      ' length may not exceed the bytes after offset.
      If offset < 0 OrElse (offset > 0 AndAlso offset >= aDocument.Length) Then
        Throw New ArgumentOutOfRangeException("offset")
      End If

      If aDocument.Length - offset < length Then
        Throw New ArgumentOutOfRangeException("length")
      End If
      myIsModified = modifiedFlag
      myWrappedDocument = aDocument
      myOffset = offset
      myLength = length
    End Sub

#End Region

    ''' <summary>
    ''' Disbands this delta instance, if it is the first of
    ''' the deleta document chain.
    ''' </summary>
    ''' <remarks>
    ''' The instance of the BxBinaryDocument wrapped by this
    ''' delta instance will be destroyed in the course of this
    ''' routine. Only call this function, if you are sure that
    ''' you no longer need the wrapped BxBinary document instance.
    ''' </remarks>
    Public Sub Disband()
      ' The sublist is linked in before this delta is unlinked, so this delta still anchors the
      ' insertion point.
      myWrappedDocument.CreateSubList(myOffset, myLength).InsertAfer(Me)
      Me.RemoveMeFromList()
    End Sub

    ''' <summary>
    ''' Original-file deltas become external-file deltas over the same file range. In-memory
    ''' original deltas are copied into a new memory edit delta. All other deltas are moved
    ''' unchanged. Each one is linked directly after this instance.
    ''' </summary>
    Private Sub DisbandDelta(ByVal aDelta As BxBinaryDocumentDelta)
      If TypeOf aDelta Is BxBinaryDocumentOriginalFileDelta Then
        Dim ofd As BxBinaryDocumentOriginalFileDelta = DirectCast(aDelta, BxBinaryDocumentOriginalFileDelta)
        Dim efd As BxBinaryDocumentExternalFileDelta = New BxBinaryDocumentExternalFileDelta(ofd.FilePath, _
                                                                                             ofd.OffsetInFile, _
                                                                                             ofd.Length)
        ofd.RemoveMeFromList()
        efd.InsertAfter(Me)
      ElseIf TypeOf aDelta Is BxBinaryDocumentOriginalFileDeltaMemory Then
        Dim ofd As BxBinaryDocumentOriginalFileDeltaMemory = DirectCast(aDelta, BxBinaryDocumentOriginalFileDeltaMemory)
        ' The length must fit in an Integer. A short read throws instead of inserting partial
        ' data.
        Dim buffer(CInt(ofd.Length - 1)) As Byte
        If ofd.Read(0, buffer, 0, buffer.Length) <> buffer.Length Then
          Throw New System.IO.IOException("Disband wrapped document delta failed")
        End If
        Dim mfd As BxBinaryDocumentMemoryEditDelta = New BxBinaryDocumentMemoryEditDelta(buffer, 0, buffer.Length)
        buffer = Nothing
        ofd.RemoveMeFromList()
        mfd.InsertAfter(Me)
      Else
        aDelta.InsertAfter(Me)
      End If
    End Sub

    ''' <summary>
    ''' Always throws. Copies of this delta kind cannot be made through Clone.
    ''' </summary>
    Public Overrides Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As BxBinaryDocumentDelta
      Throw New NotSupportedException("cloning of a WrappedDocumentDelta is not supported. Check your source for an unusual design decision.")
    End Function

  End Class
End Namespace
