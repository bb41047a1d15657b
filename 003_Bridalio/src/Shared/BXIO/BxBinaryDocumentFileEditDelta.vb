Imports System
Imports System.Math
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Diagnostics.Debug

Namespace [Shared].BXIO

''' <summary>
''' Holds its bytes in a temporary file, so Length is the file length. It can take Appends until the
''' file reaches CapacityOfDelta.
''' </summary>
Friend Class BxBinaryDocumentFileEditDelta
    Inherits BxBinaryDocumentEditDelta

    Private _fileinfo As FileInfo
    ''' <summary>
    ''' 10 MiB, which is 10,485,760 bytes.
    ''' </summary>
    Private Const CapacityOfDelta As Integer = 10 * 1024 * 1024

    Protected Overrides ReadOnly Property Backcolor As System.Drawing.Color
        Get
            Return System.Drawing.Color.Thistle
        End Get
    End Property

    Protected Overrides ReadOnly Property ID As Char
        Get
            Return "F"c
        End Get
    End Property

    Public Overrides ReadOnly Property Length() As Long
        Get
            ' FileInfo caches the length, so without Refresh, earlier writes to the file would not
            ' be seen.
            Me._fileinfo.Refresh()
            Return Me._fileinfo.Length
        End Get
    End Property

    Public Overrides ReadOnly Property RemainingCapacity() As Long
        Get
            ' Becomes negative when the file is already larger than 10 MiB. Callers only write
            ' here when this is above 0.
            Return CapacityOfDelta - Length
        End Get
    End Property

    ''' <summary>
    ''' Appends at most the remaining capacity and returns how many bytes were taken. The caller
    ''' must place the rest elsewhere.
    ''' </summary>
    Public Overrides Function Append(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Dim result As Integer = 0
        Dim remainingCapacity As Long = Me.RemainingCapacity
        If remainingCapacity > 0 Then
            result = CInt(Math.Min(remainingCapacity, count))
            Using outFileStream As FileStream = Me._fileinfo.Open(FileMode.Open, FileAccess.Write)
                outFileStream.Seek(0, SeekOrigin.End)
                outFileStream.Write(array, offset, result)
            End Using
        End If
        Return result
    End Function

    Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer) As Integer
        Dim Length As Long = Me.Length
        If (deltaOffset < 0 OrElse deltaOffset > Length) Then Throw New ArgumentOutOfRangeException("deltaOffset")
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        If (bufferOffset < 0 OrElse buffer.Length < bufferOffset) Then Throw New ArgumentOutOfRangeException("bufferOffset")
        If (count < 0 OrElse ((buffer.Length - bufferOffset) < count)) Then Throw New ArgumentOutOfRangeException("count")

        If deltaOffset = Length Then
            ' Bytes beyond the capacity spill into NextDelta at its offset 0, so the full count is
            ' returned.
            count = InsertBytesAtTail(buffer, bufferOffset, count)

        ElseIf deltaOffset = 0 Then
            InsertBytesAtFront(buffer, bufferOffset, count)

        Else
            InsertBytesInto(deltaOffset, buffer, bufferOffset, count)

        End If

        Return count
    End Function

    Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal value As Byte, ByVal count As Long) As Long
        Dim Length As Long = Me.Length
        If (deltaOffset < 0 OrElse deltaOffset > Length) Then Throw New ArgumentOutOfRangeException("offsetInDelta")
        If (count < 0) Then Throw New ArgumentOutOfRangeException("count")

        If (deltaOffset = 0) Then
            'Fall 1:
            'An den Anfang des Deltas soll constante eingefügt werden
            Me.InsertNewBuffer(BxPositionReferencePoint.Before, value, count)

        ElseIf (deltaOffset = Length) Then
            'Fall 2:
            'Ans Ende des Deltas soll constante eingefügt werden
            Me.InsertNewBuffer(BxPositionReferencePoint.After, value, count)

        Else
            'Fall 3:
            'Es soll mitten in delta  eingefügt werden
            Me.SplitDeltaAt(deltaOffset)
            Dim newDelta As BxBinaryDocumentEditDelta = CreateNew(value, count)
            newDelta.InsertAfter(Me)
        End If

        Return count
    End Function

    Private Function InsertBytesAtFront(ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Integer
        Dim prevDelta As BxBinaryDocumentDelta = Me.PreviousDelta
        ' When the previous delta has room, the bytes are added at its end, which is the same
        ' document position as the front of this one.
        If (prevDelta.RemainingCapacity > 0) Then
            'Da noch ein Kopiebuffer existiert, überschreibt dieser das Temp File
            prevDelta.Insert(prevDelta.Length, buffer, bufferOffset, length)
        Else
            'Es existiert kein Kopiebuffer - einen neuen erzeugen
            Dim newDelta As BxBinaryDocumentEditDelta = CreateNew(buffer, bufferOffset, length)
            newDelta.InsertBefore(Me)
        End If
        Return length
    End Function

    ''' <summary>
    ''' With 100 bytes of capacity and a count of 150, 100 bytes are appended to this file and 50
    ''' are inserted at the start of NextDelta.
    ''' </summary>
    Private Function InsertBytesAtTail(ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer) As Integer
        ' CInt holds because the capacity is at most 10 MiB.
        Dim deltaCapacity As Integer = CInt(Math.Max(0L, Me.RemainingCapacity))
        Dim countMustFlow As Integer
        Dim countFits As Integer

        'Discuss count-will-flow-into-next-delta / available capacity in delta to insert buffer
        'Fall 1:
        'Der bereits vorhandenesKopiebuffer muss überschrieben werden
        If (count > deltaCapacity) Then
            'Nicht alles passt in den vorhandenen Kopiebuffer - also aufteilen
            countMustFlow = count - deltaCapacity
            countFits = deltaCapacity
        Else
            'Alles passt in den vorhandenen Kopiebuffer
            countFits = count
        End If

        'Vorhandenen Kopiebuffer überschreiben
        If (countFits > 0) Then
            Using outFileStream As FileStream = Me._fileinfo.Open(FileMode.Append, FileAccess.Write)
                outFileStream.Write(buffer, bufferOffset, countFits)
            End Using
            ' Refresh keeps Length in step for the spill and for later calls.
            Me._fileinfo.Refresh()
        End If

        If countMustFlow > 0 Then
            NextDelta.Insert(0, buffer, bufferOffset + countFits, countMustFlow)
        End If

        'Return
        Return count
    End Function

    ''' <summary>
    ''' Moves the bytes from deltaOffset to the end into a new delta linked after this one. With
    ''' Length 1000 and deltaOffset 300, this keeps 300 and 700 bytes move. The whole remainder is
    ''' held in memory while it moves. The read must come before the Remove, and callers handle
    ''' offset 0 themselves. At 0, Remove would delete the whole file and unlink this delta before
    ''' the remainder could be linked after it.
    ''' </summary>
    Private Sub SplitDeltaAt(ByVal deltaOffset As Long)
        Dim Length As Long = Me.Length
        If (deltaOffset < 0 OrElse deltaOffset >= Length) Then Throw New ArgumentOutOfRangeException("deltaOffset")

        ' This equals Length - deltaOffset.
        Dim lengthOfRestDelta As Integer = CInt(Length - deltaOffset - 1) + 1
        Dim buffer(lengthOfRestDelta - 1) As Byte
        Me.Read(deltaOffset, buffer, 0, buffer.Length)
        Me.Remove(deltaOffset, buffer.Length)
        InsertNewBuffer(BxPositionReferencePoint.After, buffer, 0, buffer.Length)
    End Sub

    Private Sub InsertBytesInto(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer)
        Me.SplitDeltaAt(deltaOffset)
        Dim newDelta As BxBinaryDocumentEditDelta = CreateNew(buffer, bufferOffset, count)
        ' Linked after the split, so it sits between this delta and the moved remainder.
        newDelta.InsertAfter(Me)
    End Sub

    ''' <summary>
    ''' Reads up to the end of the file, then continues in NextDelta at its offset 0 for the rest.
    ''' </summary>
    Public Overrides Function Read(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Dim Length As Long = Me.Length
        If (deltaOffset < 0 OrElse deltaOffset > Length) Then Throw New ArgumentOutOfRangeException("deltaoffset")
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        If (offset < 0 OrElse offset > buffer.Length) Then Throw New ArgumentOutOfRangeException("offset")
        If (count < 0 OrElse buffer.Length - offset < count) Then Throw New ArgumentOutOfRangeException("count")

        Dim result As Long
        Dim bytesWanted As Long

        If Length - deltaOffset > count Then
            bytesWanted = count
        Else
            bytesWanted = Length - deltaOffset
        End If

        Using inFileStream As FileStream = Me._fileinfo.Open(FileMode.Open, FileAccess.Read, FileShare.Read)
            inFileStream.Seek(deltaOffset, SeekOrigin.Begin)
            inFileStream.Read(buffer, offset, CInt(bytesWanted))
        End Using
        If Not count = bytesWanted Then
            'Es konnten nicht alle erforderlichen Bytes von diesem Delta gelesen werden. Also von dem nachfolgenden noch nachlesen.
            bytesWanted = bytesWanted + NextDelta.Read(0, buffer, CInt(offset + bytesWanted), CInt(count - bytesWanted))
        End If
        result = bytesWanted

        Return CInt(result)
    End Function

    ''' <summary>
    ''' An empty file removes nothing and does not pass the request on.
    ''' </summary>
    Public Overrides Function Remove(ByVal deltaoffset As Long, ByVal count As Long) As Long
        Dim shouldDeleteFile As Boolean
        Dim result As Long

        Dim Length As Long = Me.Length
        If Length = 0 Then
            'Dieses delta ist bereits leer, also wird auch nichts entfernt
            result = 0
        Else
            'Dieses Delta hat Inhalt und es sollen Bytes entfernt werden
            'Nun erinst sich mit Sicherheit wieder mancher und fragt sich,
            'ob alles in Ordnung ist, wenn einfach mitten in die Datei geschrieben wird.
            'Angenommen es sollen in einem FileDelta acht Byte von der Posiotion 500 entfernt werden.
            '(1) Daraus ergibt sich auf den ersten Blick, daß die Bytes 508 bis zum Ende der Datei um jeweils 8 Positionen vorwärts geschoben werden müssen.
            '(2) Nun wird sich der geneigte Leser neue Gedanken machen, und aufgrund der Tatsache daß sich die Datei durch das Entfernen verkürzt, Buffer nehmen und diese fortlaufend überschreiben. Also genau dass, was die _fileinfo.CopyTo macht. nur kann dies nicht bis zum Ende der Datei dauern, da man riskieren würde einige Bytes von Bytes zu überschreiben, die ggf. älter sind.


            'Berechnen, wieviel effektiv entfernt werden kann
            Dim bytesRemovedFromThis As Long
            ' With Length 1000, deltaoffset 900 and count 300, 100 bytes go from here and 200 are
            ' requested from the next delta.
            If Length - deltaoffset > count Then
                bytesRemovedFromThis = count
            Else
                bytesRemovedFromThis = Length - deltaoffset
            End If

            ' Removing everything deletes the file. The delta is unlinked only after the spill
            ' into NextDelta.
            If bytesRemovedFromThis = Length Then
                'Da die ganze Datei gelöscht wird, ist das ganze Delta ungültig und muß aus der Liste verschwinden.
                Me._fileinfo.Delete()
                shouldDeleteFile = True
            Else
                'Da nur Teile der Datei entfernt werden, muß eine nur die neue Datei erstellt werden
                'Die neue Datei besteht aus folgendem Inhalt:
                'Byte 0 bis (PositionInDelta-1) - unverändert
                'Byte (PositionInDelta + ByteCount) bis Ende - unverändert

                'Eine neue Datei erzeugen, die ab deltaOffset nur im Byte Count die Bytes aus derORiginaldatei weglässt
                'the next lines follow an algo that doen't overwrite data which has yet to be moved before it is saved.
                Dim tempFile As String = Path.GetTempFileName()
                ' Path.GetTempFileName creates an empty file, which FileMode.Truncate requires.
                ' The head and tail are copied separately, so no byte is overwritten before it has
                ' been read. Removing 8 bytes at 500 from 1000 keeps bytes 0–499 and 508–999,
                ' which is 992 bytes.
                Using outFileStream As FileStream = New FileStream(tempFile, FileMode.Truncate, FileAccess.Write)
                    Using inFileStream As FileStream = _fileinfo.OpenRead
                        'per forschleife kann der Inhalt von dem besiechneten byteInex bis zu byteInex+byteSount entfernt und dann per Foorschleife der Bytes nach Entfernung übernommen wird.
                        For i As Long = 0 To deltaoffset - 1
                            outFileStream.WriteByte(CByte(inFileStream.ReadByte))
                        Next
                        inFileStream.Seek(deltaoffset + bytesRemovedFromThis, SeekOrigin.Begin)
                        For i As Long = deltaoffset + bytesRemovedFromThis To CInt(inFileStream.Length) - 1
                            outFileStream.WriteByte(CByte(inFileStream.ReadByte))
                        Next
                    End Using
                End Using

                'Das alte File löschen und an seiner Stelle das neue aufbaeun
                Me._fileinfo.Delete()
                ' File.Move fails when the target exists, so the old file is deleted first.
                IO.File.Move(tempFile, Me._fileinfo.FullName)
            End If

            'byteInfo aktuasieren
            Me._fileinfo = New IO.FileInfo(Me._fileinfo.FullName)

            count = count - bytesRemovedFromThis

            If Not count = 0 Then
                ' This runs before RemoveMeFromList, which would clear NextDelta.
                bytesRemovedFromThis = bytesRemovedFromThis + NextDelta.Remove(0, count)
            End If

            'Wenn die Datei komplett entfernt wurde, muss dieses Delta nun komplett entfernt werden
            If shouldDeleteFile Then
                Me.RemoveMeFromList()
            End If

            result = bytesRemovedFromThis
        End If

        'Return
        Return result
    End Function

    ''' <summary>
    ''' Overwrites in place without growing the file. Any bytes past its end go to NextDelta at
    ''' offset 0. With a file of 100 bytes, position 90 and length 30, 10 bytes are written here and
    ''' 20 in the next delta.
    ''' </summary>
    Public Overrides Function Write(ByVal position As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As Integer
        Dim result As Integer
        Dim bytesWritten As Integer

        Dim deltaLength As Long = Me.Length
        If deltaLength - position > length Then
            bytesWritten = length
        Else
            bytesWritten = CInt(deltaLength - position)
        End If

        Using outFileStream As FileStream = Me._fileinfo.Open(FileMode.Open, FileAccess.Write)
            outFileStream.Seek(position, SeekOrigin.Begin)
            outFileStream.Write(buffer, offset, bytesWritten)
        End Using

        If length <> bytesWritten Then
            'Es konnten nicht alle erforderlichen Bytes in dieses Delta geschrieben werden. Also in das nachfolgende weiterschreiben.
            bytesWritten = bytesWritten + NextDelta.Write(0, buffer, offset + bytesWritten, length - bytesWritten)
        End If
        result = bytesWritten

        Return result
    End Function

    Friend Sub New(ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer)
        MyBase.New()

        Me._fileinfo = New FileInfo(BxTemporaryFileProvider.GetNewTemporaryFile())
        ' FileMode.Open needs the file to exist, so the provider must have created it.
        Using outstream As FileStream = Me._fileinfo.Open(FileMode.Open, FileAccess.Write)
            outstream.Write(buffer, offset, length)
        End Using
        Me._fileinfo.Refresh()
    End Sub

    ''' <summary>
    ''' Uses the given file as is, without copying. The delta then changes and deletes that file.
    ''' </summary>
    Friend Sub New(ByVal aFilePath As String)
        MyBase.New()

        Me._fileinfo = New FileInfo(aFilePath)
    End Sub

    Public Overrides Function GetDeltaString() As String
        Return String.Format("[FileEdit {0} Byte(s)]", Me.Length)
    End Function

    ''' <summary>
    ''' Loads the file with format detection and links it as one delta at offsetInDelta. A middle
    ''' offset splits this file first.
    ''' </summary>
    Public Overrides Function Insert(offsetInDelta As Long, aFile As String) As Long
        If (offsetInDelta < 0) Then Throw New ArgumentOutOfRangeException("offsetInDelta")
        If (aFile Is Nothing) Then Throw New ArgumentNullException("aBinaryFilePath")
        If Not IO.File.Exists(aFile) Then Throw New FileNotFoundException("FileEditDelta.Insert(binaryFile) failed.", "aBinaryFilePath")

        Dim targetBinary As BxBinaryDocument = BxFileIO.LoadFile(aFile, HexFileFormat.Auto)
        Dim newDelta As BxBinaryDocumentWrappedDocumentDelta = New BxBinaryDocumentWrappedDocumentDelta(targetBinary, 0, targetBinary.Length, True)

        If offsetInDelta = 0 Then
            newDelta.InsertBefore(Me)
        ElseIf offsetInDelta = Me.Length Then
            newDelta.InsertAfter(Me)
        Else
            Me.SplitDeltaAt(offsetInDelta)
            newDelta.InsertAfter(Me)
        End If

        Return newDelta.Length
    End Function

    Public Overrides Function Clone(aDeltaIndex As Long, aLength As Long) As BxBinaryDocumentDelta
        Dim newFilePath As String = BxTemporaryFileProvider.GetNewTemporaryFile()

        ' A short copy throws instead of returning a partial clone.
        If BxFileIO.CopyFile(Me._fileinfo.FullName, aDeltaIndex, newFilePath, 0, aLength) <> aLength Then Throw New IO.IOException("Unable to clone FileEditDelta")

        Return New BxBinaryDocumentFileEditDelta(newFilePath)

    End Function

End Class

End Namespace
