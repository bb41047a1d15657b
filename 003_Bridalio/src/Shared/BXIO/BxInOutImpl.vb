Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Bridalio.[Shared].Utitilities

Namespace [Shared].BXIO


    ''' <summary>
    ''' Represents an delta connected to an external file.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Class BxBinaryDocumentExternalFileDelta
        Inherits BxBinaryDocumentEditDelta

        Private myFilePath As String
        Private myOffset As Long
        Private myLength As Long
        ''' <summary>
        ''' Gets the path of the file.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property FilePath() As String
            Get
                Return myFilePath
            End Get
        End Property
        ''' <summary>
        ''' Gets the starting offset of the file range.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property FileOffset() As Long
            Get
                Return myOffset
            End Get
        End Property

        Public Overrides ReadOnly Property Length() As Long
            Get
                Return myLength
            End Get
        End Property
        ''' <summary>
        ''' Constructor for external file deltas.
        ''' </summary>
        ''' <param name="aFilePath">Path of the file.</param>
        ''' <param name="anOffset">Starting offset for external file in file.</param>
        ''' <param name="aLength">Length in bytes of the file range.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal aFilePath As String, ByVal anOffset As Long, ByVal aLength As Long)
            ' Only existence is checked; anOffset + aLength is not compared with the file size.
            If Not File.Exists(aFilePath) Then
                Throw New System.IO.FileNotFoundException("constructor of external file delta failed", aFilePath)
            End If

            If anOffset < 0 Then Throw New ArgumentOutOfRangeException("anOffset", "file offset must be 0 or bigger")
            If aLength < 0 Then Throw New ArgumentOutOfRangeException("aLength", "length of portion must be zero or bigger")

            myFilePath = aFilePath
            myOffset = anOffset
            myLength = aLength
        End Sub
        ''' <summary>
        ''' Creates a new external file delta for the specified file.
        ''' </summary>
        ''' <param name="aFilePath">Path of the file to create a delta of.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal aFilePath As String)
            Dim fi As New FileInfo(aFilePath)
            If Not fi.Exists Then
                Throw New System.IO.FileNotFoundException("constructor of external file delta failed", aFilePath)
            End If
            myFilePath = aFilePath
            myOffset = 0
            ' Covers the file as it is now; later changes in its size are not tracked.
            myLength = fi.Length
        End Sub
        ''' <summary>
        ''' Appends the data as a new delta after this one.
        ''' </summary>
        ''' <param name="array"></param>
        ''' <param name="offset"></param>
        ''' <param name="count"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Append(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            Dim newDelta = CreateNew(array, offset, count)
            newDelta.InsertAfter(Me)
            Return CInt(newDelta.Length)
        End Function
        Public Overrides Function GetDeltaString() As String
            Return "External Delta"
        End Function
        Private Sub SplitMeAt(ByVal deltaOffset As Long)
            'we know that also the we are between our good old self and the next delta
            Dim remainingLength = Length - deltaOffset
            ' remainingLength is taken before myLength changes. Example: FileOffset 10, Length
            ' 100, split at 30 gives a tail at file offset 40 with length 70, and this delta keeps
            ' 30.
            Dim newfileoffset = FileOffset + deltaOffset

            Dim splitDelta As BxBinaryDocumentExternalFileDelta
            splitDelta = New BxBinaryDocumentExternalFileDelta(FilePath, newfileoffset, remainingLength)

            'we have to change our length too
            myLength = deltaOffset

            splitDelta.InsertAfter(Me)
        End Sub
        ''' <summary>
        ''' Offsets 0 and Length need no split; only an inner offset splits, so the new delta sits
        ''' between head and tail.
        ''' </summary>
        Private Function InsertDelta(ByVal delta As BxBinaryDocumentDelta, ByVal deltaoffset As Long) As Long
            '*** in all variants it is sure, that we have a delta register                
            ''test if we are in an edge            
            If deltaoffset = 0 Then
                'insert direct befor

                'OK, put it before ourself.
                delta.InsertBefore(Me)
            Else
                'if we are at end, we don't need to split us
                If deltaoffset = Length Then
                    'put it after ourself.
                    delta.InsertAfter(Me)
                Else
                    'Method SPLIT at HERE and insert the new item inbetween the two new parts
                    SplitMeAt(deltaoffset)

                    delta.InsertAfter(Me)
                End If
            End If

            Return delta.Length
        End Function
        Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal value As Byte, ByVal count As Long) As Long
            Dim newDelta = CreateNew(value, count)
            Return InsertDelta(newDelta, offsetInDelta)
        End Function
        Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            Dim newDelta = CreateNew(buffer, offset, count)
            Return CInt(InsertDelta(newDelta, deltaOffset))
        End Function
        Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal aFile As String) As Long
            ' The file goes through format auto-detection and is wrapped as one delta covering the
            ' whole loaded document.
            Dim doc = BxFileIO.LoadFile(aFile, HexFileFormat.Auto)
            Dim newDelta As New BxBinaryDocumentWrappedDocumentDelta(doc, 0, doc.Length, True)
            Return InsertDelta(newDelta, offsetInDelta)
        End Function
        Public Overrides Function Read(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            ' Reads at most the bytes left in this range; the next delta supplies the rest from
            ' its start. Example: Length 100, deltaOffset 90, count 25 reads 10 here and 15 there.
            Dim remainingLength = Length - deltaOffset
            Dim bytesRead As Integer
            Dim bytesReadTillNow As Integer
            ' The file is opened on every call, and FileShare.ReadWrite does not lock out other
            ' writers.
            Using srFile As New FileStream(myFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                srFile.Seek(FileOffset + deltaOffset, SeekOrigin.Begin)
                bytesRead = CInt(Math.Min(count, remainingLength))
                bytesReadTillNow = srFile.Read(buffer, offset, bytesRead)
                ' A short read means the file no longer holds the range and is reported as
                ' IOException.
                If Not bytesReadTillNow = bytesRead Then
                    Throw New IOException("unable to read from external file")
                End If
                offset += bytesReadTillNow
            End Using
            If bytesReadTillNow < count Then
                bytesReadTillNow += MyBase.NextDelta.Read(0, buffer, offset, count - bytesReadTillNow)
            End If
            Return bytesReadTillNow
        End Function
        Public Overrides ReadOnly Property RemainingCapacity() As Long
            Get
                ' No spare room: inserts and writes always go through new deltas.
                Return 0
            End Get
        End Property
        ''' <summary>
        ''' Returns the bytes removed, which include bytes of following deltas when count runs past
        ''' this one. At a nonzero offset this delta is split first and the removal starts at the
        ''' tail.
        ''' </summary>
        Public Overrides Function Remove(ByVal deltaOffset As Long, ByVal count As Long) As Long
            'we need to check in wich of our areas we are start to remove things
            'and in what direction we have to subtract the length
            'You know, draw it on an white sheet and think

            ''if the whole area we want to remove is in this delta

            If deltaOffset = 0 Then
                'we are equal or at the start of the delta
                'we cut away a bit or all of the beginning
                If count > Length Then
                    'we are including the connecting delta, so we pass the remove on it

                    'kick us out, since we are to remove totaly

                    '*** call the manipulation method at the buck in the ring
                    '*** BEFORE Kicking us out
                    'watch out, the length increases on the later delta, so the Length-property increases by the returncalue
                    'and we change during the call of NextDelta.Remove too.
                    Dim totalRemovedCount = NextDelta.Remove(0, count - Length) + Length

                    RemoveMeFromList()
                    Return totalRemovedCount
                ElseIf count = Length Then
                    'whole delta removal
                    RemoveMeFromList()
                    Return count
                Else
                    'trivial
                    myOffset += count
                    ' Cutting the front only moves the window. Example: offset 10, length 100,
                    ' count 30 gives offset 40, length 70.
                    myLength -= count
                    Return count
                End If
            Else
                'we are in the middle or the end
                'no begin problems, cut away at the end
                'SPLIT AT HERE and pass the parameters to the later block

                'SplitMeAt HERE (which is a kinda emulation)
                SplitMeAt(deltaOffset)

                'pass the reset to the following
                Return NextDelta.Remove(0, count)
            End If
        End Function
        ''' <summary>
        ''' Overwrite is remove then insert; nothing here writes to the file.
        ''' </summary>
        Public Overrides Function Write(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            If (deltaOffset = 0) AndAlso (count >= Length) Then
                ' PreviousDelta is taken before Remove unlinks this delta; the data then goes to
                ' the start of whatever follows it.
                Dim tempDel = PreviousDelta

                'to remove the whole delta just insert the data behind and remove deleted delta
                Remove(deltaOffset, count)

                Return tempDel.NextDelta.Insert(0, buffer, offset, count)
            ElseIf (deltaOffset = 0) AndAlso (count < Length) Then
                'at beginning of delta are at least one byte left. So insert new data before and remove from our delta.
                Remove(0, count)
                ' Insert at 0 places the data before this delta, which now starts after the
                ' overwritten bytes.
                Return Insert(0, buffer, offset, count)
            Else
                'In all other cases we leave a portion our delta as lo0ng as tere is some space left.
                'insert the overwriot contetn after us and reduce ourself
                Remove(deltaOffset, count)
                ' Remove split this delta at deltaOffset, so the data lands right after the kept
                ' head.
                Return NextDelta.Insert(0, buffer, offset, count)
            End If
        End Function
        ''' <summary>
        ''' Clones the the specified portion of the Delta.
        ''' </summary>
        ''' <param name="aDeltaIndex">Offset ind delta to start cloning.</param>
        ''' <param name="aLength">Length of bytes to clone.</param>
        ''' <returns>A clone of the specified portion of the delta.</returns>
        ''' <remarks></remarks>
        Public Overrides Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As BxBinaryDocumentDelta
            'we return a new delta that has the same value as the portion of this delta - so we need to copy in memory
            Dim tempFileName = IO.Path.GetTempFileName

            ' The clone is backed by its own temp file, not by this range; the copied count must
            ' equal aLength.
            If aLength <> BxFileIO.CopyFile(Me.FilePath, Me.FileOffset + aDeltaIndex, tempFileName, 0, aLength) Then
                Throw New IOException("Unable to clone ExternalFileEditDelta")
            End If

            'return new delta and let the caller delete the temporary file (in the addinmemorydeltas...)
            Return New BxBinaryDocumentExternalFileDelta(tempFileName)
        End Function


    End Class

    ''' <summary>
    ''' Stores and manipulates a list of deltas.
    ''' </summary>
    ''' <remarks>
    ''' An instance serves as an additional storage on a BxBinaryDocument based on the initial list of that document.
    ''' </remarks>
    Public Class BxBinaryDocumentSublist
        ''' <summary>
        ''' Sentinel of a circular list: its NextDelta is the first delta, its PreviousDelta the
        ''' last, and an empty list points back to it.
        ''' </summary>
        Private myPointerToSentinel As BxBinaryDocumentSentinelDelta

        Friend Sub New()
            myPointerToSentinel = New BxBinaryDocumentSentinelDelta
        End Sub
        ''' <summary>
        ''' Appends a delta at the end of the list.
        ''' </summary>
        ''' <param name="aDelta"></param>
        ''' <remarks></remarks>
        Friend Sub Append(ByVal aDelta As BxBinaryDocumentDelta)
            ' Inserting before the sentinel places the delta at the end.
            aDelta.InsertBefore(myPointerToSentinel)
        End Sub
        ''' <summary>
        ''' Gets the number of bytes contained in all deltas of this sublist.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Count() As Long
            Get
                'sum up lengthes
                '*** sum up lengthes of deltas
                Dim curNode As BxBinaryDocumentDelta = myPointerToSentinel.NextDelta
                Dim total As Long
                ' An empty list gives 0.
                While Not curNode Is myPointerToSentinel
                    total += curNode.Length
                    curNode = curNode.NextDelta
                End While
                Return total
            End Get
        End Property
        Friend Sub InsertAfer(ByVal aNode As BxBinaryDocumentDelta)
            'insert a copy of the part in the list aNode is part of into the list before
            'aNode.

            '*** change current list
            '*** first clone conteining list into current one before node
            Dim curNode As BxBinaryDocumentDelta = myPointerToSentinel.PreviousDelta
            While Not curNode.IsSentinel
                Dim nextNode = curNode.PreviousDelta
                curNode.InsertAfter(aNode)
                curNode = nextNode
            End While

        End Sub

    End Class

    ''' <summary>
    ''' Files like:
    ''' ADDR : DATA
    ''' ADDR DATA DATA DATA Data
    ''' will be tred as an address/data based documented, where as
    ''' DATA DATA DATA DATA
    ''' will be handled as a data only file
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BxFileFormatDetectionAsciiSpace
        Implements IHexFileFormatDetectionAlgorithm

        ''' <summary>
        ''' Scans from offset up to, but not including, index length.
        ''' </summary>
        Public Function CheckBuffer(aFileInfo As FileInfo, ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As HexFileFormat Implements IHexFileFormatDetectionAlgorithm.CheckBuffer

            If buffer Is Nothing Then Throw New ArgumentNullException("buffer")

            If (buffer.Length <= 0) OrElse (offset < 0) OrElse (offset > (buffer.Length - 1)) Then Throw New ArgumentOutOfRangeException("offset")
            If (buffer.Length <= 0) OrElse (length < 0) OrElse (length > (offset + buffer.Length)) Then Throw New ArgumentOutOfRangeException("length")

            Dim lineStart As Boolean = True
            Dim addrEnd As Boolean = False
            Dim format = HexFileFormat.AsciiSpace

            Dim bufferPos = offset
            Dim minimumOneByte As Boolean = False

            Dim adrSignCount As Integer
            Dim dataSignCount As Integer
            Dim lineCount As Integer

            While (bufferPos < length) AndAlso format = HexFileFormat.AsciiSpace
                Dim ch = buffer(bufferPos)

                Select Case ch
                    Case 9, 32 'Spaces
                        If addrEnd Then
                            ' An address is 4 to 16 hex digits ended by space, tab or colon. A
                            ' line whose first hex run is shorter, as in "00 11 22", gives
                            ' Unknown.
                            If (adrSignCount >= 4) AndAlso (adrSignCount <= 16) Then
                                addrEnd = False
                                dataSignCount = 0
                                minimumOneByte = True
                            Else
                                format = HexFileFormat.Unknown
                            End If
                        End If

                    Case 48 To 57, 65 To 70, 97 To 102 'Numbers and hexnumbers
                        If lineStart Then
                            lineStart = False
                            addrEnd = True
                            adrSignCount = 1
                        ElseIf addrEnd Then
                            ' The check runs before the increment, so a 17th digit is counted; the
                            ' separator check then rejects it.
                            If adrSignCount > 16 Then
                                format = HexFileFormat.Unknown
                            Else
                                adrSignCount += 1
                            End If
                        Else
                            dataSignCount += 1
                        End If

                    ' Ctrl-Z only clears lineStart; hex digits after it count as data, not as an
                    ' address.
                    Case 26 'Space (^z)
                        lineStart = False

                    Case 58 'Colon
                        If Not addrEnd Then
                            'colon here is not allowed:
                            format = HexFileFormat.Unknown
                        Else
                            If (adrSignCount >= 4) AndAlso (adrSignCount <= 16) Then
                                addrEnd = False
                                dataSignCount = 0
                                minimumOneByte = True
                            Else
                                format = HexFileFormat.Unknown
                            End If
                        End If

                    Case 10, 13 'New line
                        If Not lineStart Then
                            'if we are not after the new line check
                            'if this line ended ok
                            If addrEnd OrElse (dataSignCount = 0) OrElse (dataSignCount Mod 2) <> 0 Then
                                'line is too short or isn't terminated with whole byte strings
                                format = HexFileFormat.Unknown
                            Else
                                'OK, we just came to a new line, so we have at least one proper line
                                If minimumOneByte Then
                                    ' In CR LF the LF arrives with lineStart set and skips the
                                    ' check, as blank lines do.
                                    lineCount += 1
                                End If
                            End If
                        End If
                        addrEnd = False
                        lineStart = True
                        dataSignCount = 0
                        minimumOneByte = False

                    Case Else
                        format = HexFileFormat.Unknown

                End Select
                bufferPos += 1
            End While

            ' A last line without a line break counts only when no earlier line did.
            If lineCount = 0 Then
                'one last time
                If minimumOneByte AndAlso dataSignCount > 0 AndAlso dataSignCount Mod 2 = 0 Then
                    lineCount += 1
                End If
            End If

            ' Unknown when no complete line was found, e.g. for an empty range.
            If (format = HexFileFormat.AsciiSpace) AndAlso (lineCount = 0) Then
                format = HexFileFormat.Unknown
            End If

            Return format
        End Function

    End Class

    ''' <summary>
    ''' A extension collection for collections of FileInfo for common use for documents.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BxFileList
        Inherits System.Collections.ObjectModel.Collection(Of System.IO.FileInfo)
        ''' <summary>
        ''' Creates a FileInfo for the specified file and adds it to the list.
        ''' </summary>
        ''' <param name="filePath"></param>
        ''' <remarks></remarks>
        Public Overloads Sub Add(ByVal filePath As String)
            ' FileInfo does not require the file to exist.
            If filePath Is Nothing Then Throw New ArgumentNullException("filepath")
            MyBase.Add(New FileInfo(filePath))
        End Sub
        ''' <summary>
        ''' Adds an entire range of FileInfo to the list.
        ''' </summary>
        ''' <param name="range">An IList of FileInfo objects to add to the list.</param>
        ''' <remarks></remarks>
        Public Overloads Sub AddRange(ByVal range As IList(Of FileInfo))
            ' Elements are added as given; Nothing entries are not filtered.
            For Each finfo In range
                MyBase.Add(finfo)
            Next
        End Sub
        ''' <summary>
        ''' Creates FileInfo's for all specified filepaths and adds them to the list.
        ''' </summary>
        ''' <param name="range">An IList of Strings containing filepath chains.</param>
        ''' <remarks></remarks>
        Public Overloads Sub AddRange(ByVal range As IList(Of String))
            For Each filePath In range
                Add(filePath)
            Next
        End Sub
        ''' <summary>
        ''' Determines whether a file specified by its filepath is contained of the list.
        ''' </summary>
        ''' <param name="filePath"></param>
        ''' <returns>True, if the file is contained, else false.</returns>
        ''' <remarks></remarks>
        Public Overloads Function Contains(ByVal filePath As String) As Boolean
            For Each finfo In Me
                ' filePath is compared as given with FullName, ignoring case; a relative path does
                ' not match.
                If finfo.FullName.Equals(filePath, StringComparison.InvariantCultureIgnoreCase) Then
                    Return True
                End If
            Next
            Return False
        End Function
        Public Overloads Sub ForEach(ByVal action As Action(Of System.IO.FileInfo))
            For Each ele In Me
                action.Invoke(ele)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' A ASCii-space loader for address/data based documents.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BxInOutAsciiSpace

        ''' <summary>
        ''' Load ascii space format.
        ''' </summary>
        ''' <param name="aFilePath">Path to file.</param>
        ''' <param name="aUserOffset">An offset in the document, where the load starts.</param>
        ''' <param name="aPreserveDocument">A existing document to load the file instead of creating a new one.</param>
        ''' <returns>A BxBinaryDocument.</returns>
        ''' <remarks></remarks>
        Friend Shared Function LoadFile(ByVal aFilePath As String, ByVal aUserOffset As Long, ByVal aPreserveDocument As BxBinaryDocument) As BxBinaryDocument
            If aFilePath Is Nothing Then Throw New ArgumentNullException("aFilePath")

            If Not File.Exists(aFilePath) Then
                Throw New FileNotFoundException("aFilePath")
            End If

            If aPreserveDocument Is Nothing Then
                aPreserveDocument = New BxBinaryDocument
            End If

            ' Address and data may run together; the greedy address gives digits back to the data.
            ' Example: "0010ABCD" reads address 0x0010AB and data CD. Text after the last data
            ' pair is ignored.
            Dim theRegex As New System.Text.RegularExpressions.Regex("^\s*(?<address>[0-9a-fA-F]+)(\s*:)?\s*(?<data>([0-9a-fA-F]{2}\s?)+)\s*")
            Dim theCurrentDataAddress As Long = 0
            Dim lastAddress As String

            lastAddress = ""
            theCurrentDataAddress = 0

            Using theFileStream As New FileStream(aFilePath, FileMode.Open, FileAccess.Read)
                Using theStreamReader As New StreamReader(theFileStream, Encoding.Default)
                    Dim theCurrentLine As String
                    Do
                        theCurrentLine = theStreamReader.ReadLine
                        If Not theCurrentLine Is Nothing Then

                            Dim theCurrentMatch = theRegex.Match(theCurrentLine)
                            If theCurrentMatch.Success Then
                                lastAddress = theCurrentMatch.Groups("address").Value
                                Dim theDataString As String = theCurrentMatch.Groups("data").Value.Replace(" ", "")
                                ' Each address is absolute, shifted by aUserOffset. Example:
                                ' "0010: 01 02" with aUserOffset &H100 writes two bytes at &H110.
                                ' More than 16 hex digits overflow Long.Parse.
                                theCurrentDataAddress = Long.Parse(lastAddress, Globalization.NumberStyles.HexNumber)
                                Dim theBytes As Byte() = Number.GetArrayFromHexString(theDataString)

                                'write at the offset ... since the doc is new, the commands fit automatically
                                aPreserveDocument.Seek(theCurrentDataAddress + aUserOffset, SeekOrigin.Begin)
                                aPreserveDocument.Write(theBytes, 0, theBytes.Length)
                            Else
                                ' Blank lines are skipped; any other line that does not match
                                ' stops the load.
                                If Not theCurrentLine.Trim.Length = 0 Then
                                    Throw New IOException("Invalied ASCII-SPACE file format.")
                                End If
                            End If
                        End If
                    Loop Until theCurrentLine Is Nothing
                End Using
            End Using

            Return aPreserveDocument
        End Function
        Friend Shared Sub SaveFile(ByVal FileName As String, ByVal databuffer As Byte(), ByVal DatabufferByteCount As Integer)
            Using theWriter As New StreamWriter(FileName, False, System.Text.Encoding.Default)
                Dim addy As Integer = 0
                Dim bytestowrite As Integer = 0
                ' The whole databuffer is written; an empty buffer gives an empty file.
                Dim unwrittenBytes As Integer = (databuffer.Length - 1)

                'Do it
                addy = 0
                While addy <= unwrittenBytes

                    Dim remainingbytes As Integer = databuffer.Length - addy
                    If remainingbytes >= 16 Then
                        bytestowrite = 16
                    Else
                        bytestowrite = remainingbytes
                    End If

                    ' 16 bytes per line after a 7-digit uppercase hex address, the last line
                    ' shorter. Example: 20 bytes give "0000000" with 16 bytes and "0000010" with
                    ' 4. Seven digits meet the detection's 4-to-16-digit rule.
                    theWriter.WriteLine(String.Format("{0:X7} {1}", addy, BitConverter.ToString(databuffer, addy, bytestowrite).Replace("-", " ")))
                    addy += 16
                End While

            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Holds the results of one load; LoadFile resets them, so an instance serves one file at a
    ''' time.
    ''' </summary>
    Public Class BxInOutJedec

        ''' <summary>
        ''' Number of Fuses of the file when loaded.
        ''' </summary>
        ''' <remarks></remarks>
        Public FuseCount As Integer
        ''' <summary>
        ''' Indicates wheher the FuseCount was estimated or number of RainbowBytes might be defective.
        ''' </summary>
        ''' <remarks></remarks>
        Public FuseCountEstimated As Boolean
        ''' <summary>
        ''' Number of the last fuse containing an prgramming information.
        ''' </summary>
        ''' <remarks></remarks>
        Public LastUsedFuseNumber As Integer
        ''' <summary>
        ''' Default Fuse state for non programmed lines.
        ''' </summary>
        ''' <remarks></remarks>
        Public DefaultFuseState As Integer
        Public TestVectorCount As Integer
        Public PinCount As Integer

        Private _initializedFuseList As Boolean
        Private _fuselist() As Byte
        Private _byteInitValue As Byte

        ''' <summary>
        ''' Checks wheter a given path points to a Jedec file by insight check.
        ''' </summary>
        ''' <param name="aPath">Path to check.</param>
        ''' <returns>True, if given path points to an valid jedec file, else false.</returns>
        ''' <remarks></remarks>
        Public Shared Function IsJedecFile(ByVal aPath As String) As Boolean
            ' Returns False only when the file is missing, has no STX, or the characters after ETX
            ' do not parse as hex. A missing ETX, fewer than four characters after it, or a wrong
            ' checksum all still return True.
            Dim hasSTX As Boolean
            Dim hasETX As Boolean
            Dim checksum As Long
            Dim checkSumClaim As Long

            Dim theFileInfo As New FileInfo(aPath)
            If Not theFileInfo.Exists Then
                Return False
            End If

            Using fs As FileStream = theFileInfo.OpenRead()
                Dim stopchar As Boolean = False
                While Not stopchar AndAlso fs.Position < fs.Length
                    Dim b As Integer = fs.ReadByte
                    'if we haven't already a start o4f txt and encounter on, wait for. No other adds on the checksum
                    If (Not hasSTX) AndAlso b = 2 Then
                        hasSTX = True
                        ' Bytes before STX were summed in the else branch; resetting to 2 here
                        ' drops them, so the sum covers STX through ETX. A later STX byte is
                        ' summed like any other.
                        checksum = 2
                    ElseIf hasSTX AndAlso b = 3 Then
                        'stop sign, later search for checksum
                        hasETX = True
                        checksum += b
                        checksum = checksum And &HFFFFL
                        'determine checksum

                        Dim claimBytes(3) As Byte
                        If fs.Read(claimBytes, 0, 4) <> 4 Then Return True
                        Try
                            checkSumClaim = Integer.Parse(System.Text.Encoding.ASCII.GetString(claimBytes), Globalization.NumberStyles.HexNumber)
                        Catch ex As Exception
                            Return False
                        End Try
                        stopchar = True
                    Else
                        checksum += b
                    End If
                End While
                If Not hasSTX Then Return False

                If Not hasETX Then
                    checkSumClaim = checksum
                End If

                Dim calcSum As Long = checksum And &HFFFFL
                If calcSum <> checkSumClaim Then
                    'pfff, Jedec files with wrong crc, just fill it up
                    Return True
                End If
            End Using

            Return True
        End Function
        ''' <summary>
        ''' Checks whether the passed character is a fuse list identifier.
        ''' </summary>
        ''' <param name="ch">Character to check.</param>
        ''' <returns>True, if the character is a fuse list identifiert, else false.</returns>
        ''' <remarks></remarks>
        Private Function IsFuseListIdentifier(ByVal ch As Integer) As Boolean
            Return ch = Asc("L"c) OrElse ch = Asc("l"c)
        End Function
        ''' <summary>
        ''' Checks wheter the character is a quantifer identifier.
        ''' </summary>
        ''' <param name="ch">Character to check.</param>
        ''' <returns>True, if the character is a quantifier identifier, else false.</returns>
        ''' <remarks></remarks>
        Private Function IsQuantifierIdentifier(ByVal ch As Integer) As Boolean
            Return ch = Asc("Q"c) OrElse ch = Asc("q")
        End Function
        ''' <summary>
        ''' Checks whether a character is an delimiter char.
        ''' </summary>
        ''' <param name="ch">Char to check.</param>
        ''' <returns>True, if the char is a delimiter character, else false.</returns>
        ''' <remarks>
        ''' This function checks for: space, newline, linefeed.
        ''' </remarks>
        Private Function IsDelimiterChar(ByVal ch As Integer) As Boolean
            ' Tab is not in this set; in LoadFile a tab is taken as an unknown field start and
            ' SkipField runs to the next '*'.
            Return ch = Asc(" "c) OrElse ch = Asc(vbCr) OrElse ch = Asc(vbLf)
        End Function
        ''' <summary>
        ''' Checks whether the passed character is an default fuse state identifier.
        ''' </summary>
        ''' <param name="ch">char to check.</param>
        ''' <returns>True, if charactger belongs to deafult state identifier, else false.</returns>
        ''' <remarks></remarks>
        Private Function IsDefaultFuseStateIdentifier(ByVal ch As Integer) As Boolean
            Return ch = Asc("F"c) OrElse ch = Asc("f"c)
        End Function
        ''' <summary>
        ''' Skips a not interested field.
        ''' </summary>
        ''' <param name="fs">FileStream to skip over.</param>
        ''' <remarks></remarks>
        Private Sub SkipField(ByVal fs As FileStream)
            Dim b As Integer
            ' Consumes everything up to and including the next '*', or to the end of the stream.
            While b <> &H2A
                b = fs.ReadByte
                If b = -1 Then Exit While
            End While
        End Sub
        ''' <summary>
        ''' Reads a number out of the stream.
        ''' </summary>
        ''' <param name="fs">Filestream to read from.</param>
        ''' <returns>The number read.</returns>
        ''' <remarks></remarks>
        Private Function ReadNumber(ByVal fs As FileStream) As Integer
            Dim sb As New System.Text.StringBuilder
            Dim digit As Char
            ' Reading stops at the first non-digit, and that character is consumed too. After
            ' "QF1024*" the '*' is gone, so the main loop of LoadFile starts at the next field.
            Do
                digit = Chr(fs.ReadByte())
                If Char.IsDigit(digit) Then
                    sb.Append(digit)
                End If

            Loop While Char.IsDigit(digit)
            If sb.Length = 0 Then Throw New BXJedecIOException("Unable to read number out of stream.")
            ' A value over Integer.MaxValue makes Integer.Parse throw OverflowException.
            Return Integer.Parse(sb.ToString())
        End Function
        ''' <summary>
        ''' Redimensions the fuses.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub RedimFuseList()
            ' Ceiling of FuseCount / 8. Example: 16384 fuses need 2048 bytes, 1025 fuses need 129.
            Dim reqByteLength As Integer = CInt(Math.Ceiling(Me.FuseCount / 8))
            Dim amountOfNewBytes As Integer
            If Not _fuselist Is Nothing Then
                amountOfNewBytes = _fuselist.Length
            End If
            ReDim Preserve _fuselist(reqByteLength - 1)
            'fill the new bytes with empty values
            For i As Integer = amountOfNewBytes To _fuselist.GetUpperBound(0)
                _fuselist(i) = _byteInitValue
            Next

            _initializedFuseList = True
        End Sub
        ''' <summary>
        ''' Sets or clears the specified bit.
        ''' </summary>
        ''' <param name="bitnum">Bit to set.</param>
        ''' <param name="value">Value of the bit.</param>
        ''' <remarks></remarks>
        Private Sub SetBit(ByVal bitnum As Integer, ByVal value As Boolean)
            ' The list must already be sized for FuseCount; a bitnum at or above it throws.
            If bitnum >= FuseCount Then Throw New BXJedecIOException("Fuses out of bounds.")
            'Calculate array index
            Dim byteindex As Integer = bitnum \ 8
            Dim subindex As Integer = bitnum Mod 8

            ' Fuse 0 is bit 7 (0x80) of byte 0. Example: fuse 10 is byte 1, subindex 2, mask 0x20.
            Dim bitmasks() As Byte = {&H80, &H40, &H20, &H10, &H8, &H4, &H2, &H1}
            Dim clearmasks() As Byte = {&H7F, &HBF, &HDF, &HEF, &HF7, &HFB, &HFD, &HFE}

            If value Then
                'Set bit
                _fuselist(byteindex) = _fuselist(byteindex) Or bitmasks(subindex)
            Else
                'Clear bit
                _fuselist(byteindex) = _fuselist(byteindex) And clearmasks(subindex)
            End If
        End Sub
        ''' <summary>
        ''' Reads the bit statuses from the stream.
        ''' </summary>
        ''' <param name="fs">Filestream to read from.</param>
        ''' <remarks></remarks>
        Private Sub ReadFuseList(ByVal fs As FileStream)
            ' Without a count from the file tail or a QF field, 16384 fuses are assumed and marked
            ' estimated, so LoadFile trims the list afterwards.
            If Me.FuseCount = -1 Then
                Me.FuseCount = 16384
                FuseCountEstimated = True
            ElseIf Not _initializedFuseList Then
                FuseCountEstimated = False
            End If
            If Not _initializedFuseList Then RedimFuseList()

            ' ReadNumber also consumes the delimiter after the address, so the loop starts at the
            ' first fuse digit.
            Dim num As Integer = ReadNumber(fs)
            Dim c As Integer
            Do
                c = fs.ReadByte
                ' Continue Do jumps to the Loop While test, so a skipped '*' or end of stream (-1)
                ' still ends the field. Spaces and line breaks between fuse digits are ignored.
                If c < Asc("0"c) OrElse c > Asc("1"c) Then Continue Do
                If num >= FuseCount Then
                    Me.FuseCount += 16384
                    RedimFuseList()
                End If
                SetBit(num, (c = Asc("1"c)))
                num += 1
            Loop While Not c = Asc("*"c) AndAlso Not c = -1
            ' One past the last fuse set. Example: "L100 0101*" sets fuses 100 to 103 and leaves
            ' 104.
            LastUsedFuseNumber = num
        End Sub
        ''' <summary>
        ''' Loads a Jedec file and stores its fuse data in a buffer.
        ''' </summary>
        ''' <param name="aPath">Path to the file to load.</param>
        ''' <param name="aBuffer">Buffer to store the data into.</param>
        ''' <param name="aOffset">Offset in the buffer to store the data into.</param>
        ''' <param name="aPreserveFlag">Determines, whether to preserve the buffer.</param>
        ''' <param name="anInitValue">Initial value of not initialized areas.</param>
        ''' <param name="aMinimumBufferLength">Minimum buffer length.</param>
        ''' <param name="aBufferOverSize">Additions buffer size added to the buffer length.</param>
        ''' <returns>Total number of fuses.</returns>
        ''' <remarks></remarks>
        Public Function LoadFile(ByVal aPath As String, ByRef aBuffer() As Byte, ByVal aOffset As Integer, ByVal aPreserveFlag As Boolean, ByVal anInitValue As Byte, ByVal aMinimumBufferLength As Integer, ByVal aBufferOverSize As Integer) As Integer
            FuseCount = -1
            FuseCountEstimated = False
            PinCount = -1
            TestVectorCount = -1

            'Try to manually find the fuse count
            FuseCount = TryInitializeFuseCount(aPath)
            DefaultFuseState = -1
            _initializedFuseList = False
            ' Fuses never listed in an L field take the DefaultFuseState declared before the L
            ' fields, or 0 when the file declares none.
            _byteInitValue = 0

            If Not IsJedecFile(aPath) Then
                Throw New BXJedecIOException(aPath & " doesn't point to a valid Jedec file.")
            End If

            Using fs As New FileStream(aPath, FileMode.Open, FileAccess.Read)
                Dim b As Integer

                ' Everything before STX is skipped, then SkipField drops the header text up to the
                ' first '*'.
                Do
                    b = fs.ReadByte
                Loop Until b = 2 OrElse b = -1

                SkipField(fs)
                Do
                    b = fs.ReadByte
                    'stop if EOF or Ende of Text
                    If IsDelimiterChar(b) Then Continue Do
                    If IsFuseListIdentifier(b) Then

                        ReadFuseList(fs)
                    ElseIf IsQuantifierIdentifier(b) Then
                        ' Only QF is read; other Q fields are skipped to their '*', so PinCount
                        ' and TestVectorCount stay -1.
                        b = fs.ReadByte
                        Select Case Chr(b)
                            Case "F"c, "f"c
                                FuseCount = ReadNumber(fs)
                            Case Else
                                'We just don't now it
                                SkipField(fs)
                        End Select
                    ElseIf IsDefaultFuseStateIdentifier(b) Then
                        ' F must be followed by 0 or 1 and then only delimiters up to '*';
                        ' anything else throws.
                        b = fs.ReadByte
                        If b = Asc("0") Then
                            DefaultFuseState = 0
                        ElseIf b = Asc("1") Then
                            DefaultFuseState = 1
                            _byteInitValue = CByte(&HFF)
                        Else
                            Throw New BXJedecIOException("The Jedec file contains invalid formating.")
                        End If

                        Dim stopFlag As Boolean = False
                        Do
                            b = fs.ReadByte
                            If IsDelimiterChar(b) Then Continue Do
                            If b = Asc("*"c) Then
                                stopFlag = True
                            Else
                                Throw New BXJedecIOException("The Jedec file contains invalid formating.")
                            End If
                        Loop Until stopFlag
                    Else
                        'unknown, we just don't now it
                        SkipField(fs)
                    End If

                Loop Until b = 3 OrElse b = -1
            End Using

            ' No L field in the file leaves the list unallocated.
            If _fuselist Is Nothing Then
                If FuseCount < 0 Then Throw New BXJedecIOException("Jedec file is invalid.")
                RedimFuseList()
            End If

            If FuseCountEstimated Then
                ' Adjust size of rbs
                Dim reqByteLength As Integer = CInt(Math.Ceiling(Me.LastUsedFuseNumber / 8))
                ReDim Preserve _fuselist(reqByteLength - 1)
            End If

            'aPreserveFlag and aInitValue only forx areas, not touched by the load...
            '... so they need to get constructed new.
            If aPreserveFlag Then
                'Redim's extends areas regulary
                ReDim Preserve aBuffer(Math.Max(aOffset + _fuselist.Length, aMinimumBufferLength) + aBufferOverSize - 1)
            Else
                'Attention: Not 100 % save but works if the array is big lateron...
                'Fill list with init values.
                ReDim aBuffer(Math.Max(aOffset + _fuselist.Length, aMinimumBufferLength) + aBufferOverSize - 1)
                ' A nonzero Byte converts to True; a new array is already all zero, so only other
                ' values need the fill.
                If anInitValue Then
                    For i As Integer = 0 To aBuffer.GetUpperBound(0)
                        aBuffer(i) = anInitValue
                    Next
                End If
            End If
            ' The sizing above leaves room for aOffset plus the fuse bytes. Example: 2048 fuse
            ' bytes at offset 0, minimum 4096 and oversize 16 give a 4112-byte buffer.
            Buffer.BlockCopy(_fuselist, 0, aBuffer, aOffset, _fuselist.Length)

            ' Releasing the list lets the next LoadFile on this instance start from a fresh array.
            _fuselist = Nothing

            ' This is the QF value, the tail-scan count, or a multiple of 16384 when estimated,
            ' not the number of fuses written.
            Return FuseCount
        End Function
        Private Function TryInitializeFuseCount(ByVal filePath As String) As Integer
            Dim finfo As New FileInfo(filePath)
            ' CInt throws OverflowException for files longer than Integer.MaxValue bytes.
            Dim actualLength As Integer = CInt(finfo.Length)
            If actualLength = 0 Then
                Return -1
            End If
            Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                ' The upper bound is the smaller of 1000 and length - 1, so up to 1001 bytes from
                ' the end are read. A 300-byte file is read whole.
                Dim fourK(Math.Min(1000, actualLength - 1)) As Byte
                'read the last bytes of that file to find last lines with highest addresses
                fs.Seek(-fourK.Length, SeekOrigin.End)

                fs.Read(fourK, 0, fourK.Length)

                ' RightToLeft finds the last L field whose 0/1 digits run without white space up
                ' to '*'; a field split across lines does not match and -1 is returned.
                Dim lastMatch As Match = Regex.Match(Encoding.ASCII.GetString(fourK), "L(?<bitnumber>\d+)\s*(?<data>[01]+)\*", RegexOptions.RightToLeft)
                If lastMatch.Success Then
                    'pop up the rainbow, if you find the pot of gold ;-) (start address and length of the last entry line in th elower part of the file)
                    Dim addr = Integer.Parse(lastMatch.Groups("bitnumber").Value)
                    Dim lengthOfField As Integer = lastMatch.Groups("data").Value.Length
                    ' End of that field is its start plus its digit count. Example: "L2048 0110*"
                    ' gives 2052.
                    Return addr + lengthOfField
                End If
            End Using

            Return -1
        End Function
        ''' <summary>
        ''' Proxied load method to initialize and use alternative internal files.
        ''' </summary>
        ''' <param name="aPath">File path.</param>
        ''' <param name="aBuffer">Buffer to store the data into.</param>
        ''' <remarks></remarks>
        Friend Shared Sub Load(ByVal aPath As String, ByRef aBuffer() As Byte, ByVal aOffset As Integer, ByVal aPreserveFlag As Boolean, ByVal anInitValue As Byte, ByVal aMinimumBufferLength As Integer, ByVal aBufferOverSize As Integer)

            ' A fresh instance per call keeps fuse state from leaking between loads; the returned
            ' fuse count is discarded.
            Dim jedec As New BxInOutJedec
            jedec.LoadFile(aPath, aBuffer, aOffset, aPreserveFlag, anInitValue, aMinimumBufferLength, aBufferOverSize)

        End Sub
        ''' <summary>
        ''' Saves a Jedec file.
        ''' </summary>
        ''' <param name="aPath">Path to file.</param>
        ''' <param name="aBuffer">Buffer  to read from.</param>
        ''' <param name="aLength">Length of buffer.</param>
        ''' <remarks></remarks>
        Friend Sub SaveFile(ByVal aPath As String, ByRef aBuffer() As Byte, ByVal aLength As Integer)
            ' Every byte is 8 fuses. Example: a 256-byte buffer declares QF2048.
            Dim totalFuseCount As Integer = aLength * 8
            If File.Exists(aPath) Then
                File.Delete(aPath)
            End If

            Using sw As New StreamWriter(aPath)
                sw.NewLine = vbCrLf
                sw.WriteLine(Chr(&H2)) 'STX
                sw.WriteLine("Jedec Standard Data Transfer Format Between Data Preparation System")
                sw.WriteLine("and Programmable Logic Device - JESD3-C (Revision of JESD3-B)")
                sw.WriteLine()
                ' The date is formatted under en-US and the previous culture is restored by name
                ' right after, so the header does not depend on the user's locale.
                Dim backupCulture = System.Threading.Thread.CurrentThread.CurrentCulture.Name
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                sw.WriteLine(String.Format("   created on:  {0:g}", Now))
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(backupCulture)
                sw.WriteLine("used software:  Bridalio Prog-Express (www.bridalio.example)")
                sw.WriteLine()
                sw.WriteLine("*")
                sw.WriteLine(String.Format("QF{0}*", totalFuseCount))
                sw.WriteLine("F0*")

                Dim chk As Integer = 0
                For i As Integer = 0 To aLength - 1
                    ' Only nonzero bytes get an L field; every unlisted fuse takes the F0 default
                    ' written above. Example: byte 0x05 at index 3 becomes "L24 00000101*".
                    If aBuffer(i) Then
                        ' The fuse checksum counts the lowest-numbered fuse of a byte as its least
                        ' significant bit, while this buffer keeps fuse 0 in bit 7, hence the
                        ' reversal. Example: 0x05 adds 0xA0 = 160. Zero bytes add nothing, so
                        ' skipping them leaves the sum unchanged.
                        chk += Bridalio.[Shared].Utitilities.BxBitUtilities.ReverseBitsOfByte(aBuffer(i))
                        chk = chk And &HFFFF
                        Dim bitstring As String = Convert.ToString(aBuffer(i), 2)
                        If bitstring.Length < 8 Then
                            bitstring = New String("0"c, (8 - bitstring.Length)) & bitstring
                        End If
                        sw.WriteLine(String.Format("L{0} {1}*", i * 8, bitstring))
                    End If
                Next
                sw.WriteLine(String.Format("C{0:X4}*", chk))
                sw.Write(Chr(&H3))
            End Using

            ' StreamWriter(path) writes UTF-8 without a byte order mark, so the file starts with
            ' STX and now ends with ETX. Summing every byte therefore covers STX through ETX, the
            ' span IsJedecFile checks. The four hex digits go at the end, where reading left the
            ' stream. Example: STX, "A", ETX gives 2 + 65 + 3 = 70, written as "0046".
            Dim transmissionChecksum As Long = 0
            Using fs As New FileStream(aPath, FileMode.Open, FileAccess.ReadWrite)
                Dim ch As Integer
                Do
                    ch = fs.ReadByte
                    If ch <> -1 Then transmissionChecksum += ch
                Loop Until ch = -1
                transmissionChecksum = transmissionChecksum And &HFFFFL

                Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(String.Format("{0:X4}", transmissionChecksum))
                fs.Write(bytes, 0, bytes.Length)
                fs.Close()
            End Using
        End Sub
        ''' <summary>
        ''' Saves a Jedec file.
        ''' </summary>
        ''' <param name="aPath">Path to file.</param>
        ''' <param name="aBuffer">Buffer  to read from.</param>
        ''' <param name="aLength">Length of buffer.</param>
        ''' <remarks></remarks>
        Friend Shared Sub Save(ByVal aPath As String, ByRef aBuffer() As Byte, ByVal aLength As Integer)
            Dim jedec As New BxInOutJedec
            jedec.SaveFile(aPath, aBuffer, aLength)
        End Sub
    End Class

    ''' <summary>
    ''' Represents IO errors regarding reading Jedec files.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BXJedecIOException
        Inherits IOException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class


    ''' <summary>
    ''' IO Class to process files in the POF format.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BXPOFIO

        Public Shared Function IsPOFFile(ByVal aPath As String) As Boolean
            ' Array.BinarySearch needs this list sorted ascending.
            Dim validIDs() As Integer = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 12, 14, 17}
            Dim isValidPOFFile As Boolean
            If Not File.Exists(aPath) Then
                Return False
            End If
            Using fs As New FileStream(aPath, FileMode.Open, FileAccess.Read)
                ' BinaryReader reads little-endian: each record is a 2-byte id and a 4-byte
                ' length, then that many payload bytes.
                Using br As New BinaryReader(fs)
                    'MinLength of any pof file is 6
                    If fs.Length <= 6 Then Return False
                    Do
                        'Does our next part fit?
                        If fs.Position + 6 >= fs.Length Then
                            Exit Do
                        End If
                        Dim id As Integer = br.ReadUInt16 'no signext
                        Dim len As Long = br.ReadUInt32
                        'non valid ID, EOF
                        If Array.BinarySearch(validIDs, id) < 0 Then
                            Exit Do
                        End If
                        'empty field, EOF
                        If len <= 0 Then
                            Exit Do
                        End If
                        'out of range field, abort
                        If fs.Position + len > fs.Length Then
                            Exit Do
                        End If
                        'add position to next field
                        fs.Seek(len, SeekOrigin.Current)
                        ' Valid only when the records chain exactly to the end of the file.
                        ' Example: id 1, length 4 and 4 payload bytes make a valid 10-byte file.
                        ' An unknown id, a zero length or an overrun first leaves False.
                        If fs.Position = fs.Length Then
                            isValidPOFFile = True
                            Exit Do
                        ElseIf fs.Position > fs.Length Then
                            Exit Do
                        Else
                            Continue Do
                        End If
                    Loop
                End Using
            End Using

            Return isValidPOFFile
        End Function

    End Class

End Namespace
