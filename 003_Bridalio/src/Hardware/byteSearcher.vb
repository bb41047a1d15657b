' Searches a HugeFileDocument for a byte or text pattern and serves the Find calls of
' ISupportTextSearch. Find stores the options and hands the start offset to FindFunction. For one
' byte per word with case-sensitive matching, FindFunction scans the document in overlapping 1 MiB
' chunks through ScrubDocument and, if nothing is found, wraps once to the opposite end.
' Otherwise, or if that scan still finds nothing, it runs a candidate loop: it locates the
' pattern's first byte (and its lowercase form), reads the surrounding word-aligned bytes, swaps
' little-endian words and compares byte by byte, wrapping once to ArrayBegin or ArrayEnd. The
' options, the shared scan buffer and the first-match position persist between calls.
Option Strict On
Option Explicit On

Imports Bridalio.Shared
Imports Bridalio.Shared.Search
Imports Bridalio.Windows.Forms
Imports System.Math
Imports Bridalio.Localizer

Namespace Hardware
Friend Class ByteSearcher
    Implements Bridalio.Shared.ISupportTextSearch

    ''' <summary>
    ''' Replaced by every Find call; ScrubDocument and CheckForwardRange read it through the Options
    ''' property.
    ''' </summary>
    Private myOptions As New BxFindReplaceOptions
    Private mFindReplaceLastResult As New BxFindReplaceResult(0, "")
    Public myDocument As HugeFileDocument
    ''' <summary>
    ''' Stays -1 until the candidate loop first finds a match; a later match at the same candidate
    ''' offset is then flagged in the result as returning to that spot.
    ''' </summary>
    Private mFirstFindPos As Long = -1
    ''' <summary>
    ''' Start point for the candidate loop's single wrap when searching down; ArrayEnd plays that
    ''' role when searching up.
    ''' </summary>
    Private mArrayBegin As Long = 0
    Private mArrayEnd As Long
    ''' <summary>
    ''' Holds 1 MiB and is reused by every ScrubDocument pass, so each read overwrites the previous
    ''' chunk.
    ''' </summary>
    Private scrubBuffer(1048576 - 1) As Byte

    Friend ReadOnly Property Options() As BxFindReplaceOptions
        Get
            Return myOptions
        End Get
    End Property

    ''' <summary>
    ''' ArrayEnd is taken from the byte count only here.
    ''' </summary>
    Public Sub New(ByVal theDocument As HugeFileDocument)
        myDocument = theDocument
        mArrayEnd = myDocument.ByteCount
        mArrayBegin = 0
    End Sub

    ''' <summary>
    ''' Only the document is replaced; ArrayBegin and ArrayEnd keep their values unless set
    ''' separately.
    ''' </summary>
    Public Sub SetArray(ByVal newDocument As HugeFileDocument)
        myDocument = newDocument
    End Sub

    Public Property FirstFindPos() As Long
        Get
            Return mFirstFindPos
        End Get
        Set(ByVal value As Long)
            mFirstFindPos = value
        End Set
    End Property

    Public Property ArrayBegin() As Long
        Get
            Return mArrayBegin
        End Get
        Set(ByVal value As Long)
            mArrayBegin = value
        End Set
    End Property

    Public Property ArrayEnd() As Long
        Get
            Return mArrayEnd
        End Get
        Set(ByVal value As Long)
            mArrayEnd = value
        End Set
    End Property

    ''' <summary>
    ''' Binary mode parses the hex string and turns an unparsable one into an empty array. Text mode
    ''' stores one byte per character, the low 8 bits of Asc, after uppercasing when the search
    ''' ignores case; for example "ab" case-insensitive becomes {&amp;H41, &amp;H42}.
    ''' </summary>
    Friend Shared Function GetByteArrayFromSearchPattern(ByVal Text As String, ByVal options As BxFindReplaceOptions) As Byte()
        'Kovertieren des Suchstrings in ein Array möglich machen
        Dim searchPattern() As Byte

        'Wenn es sich um einen Bytestring handelt
        If options.FindReplaceMethod = SearchAlgorithm.Binary Then
            ' str darf kein key sein, wenn das Suchmuster ungerade ist.
            searchPattern = Formating.GetByteArrayFromHexString(Text)

            If searchPattern Is Nothing Then
                searchPattern = {}
            End If

            ''Wenn es einen Textstring handelt
        Else
            ReDim searchPattern(Text.Length - 1)

            'Nun den Text in ASCII Werte Konvertieren
            If Not options.SearchCaseSensitive Then
                Text = Text.ToUpper
            End If
            ' Each character maps to exactly one byte, so the array length always equals the text
            ' length.
            For ind As Integer = 0 To Text.Length - 1
                searchPattern(ind) = CByte(Asc(Text.Substring(ind, 1)) And &HFF)
            Next
        End If
        Return searchPattern
    End Function

    Public Function Find(ByVal options As BxFindReplaceOptions) As BxFindReplaceResult Implements Bridalio.Shared.ISupportTextSearch.Find
        myOptions = options
        Return FindFunction(0)
    End Function

    Public Function Find(ByVal options As BxFindReplaceOptions, ByVal startOffset As Long) As BxFindReplaceResult Implements Bridalio.Shared.ISupportTextSearch.Find
        myOptions = options
        Return FindFunction(startOffset)
    End Function


#Region " VB.net conversion from opType code "


    Private Function StreamLastOffsetOf(ByVal aStream As System.IO.Stream, ByVal startoffset As Long, ByVal matchValues() As Byte) As Long
        Dim readBuffer(1048576 - 1) As Byte
        Dim keyFound As Boolean
        Dim offset As Long
        Dim read As Integer
        offset = startoffset
        Do

            offset = Max(CLng(0), offset - readBuffer.Length)
            aStream.Seek(offset, IO.SeekOrigin.Begin)

            Dim bytesToRead As Integer
            If offset < startoffset Then
                'nur das umfassende lesbereich lesen, auch bei der ersten iteration
                Dim remaining As Long = startoffset - offset
                If remaining < readBuffer.Length Then
                    bytesToRead = CInt(remaining + 1)
                Else
                    bytesToRead = readBuffer.Length
                End If
            Else
                bytesToRead = readBuffer.Length
            End If

            read = aStream.Read(readBuffer, 0, bytesToRead) - 1

            Do While (Not keyFound) AndAlso read >= 0
                Dim currentByte As Byte = readBuffer(read)
                If Array.IndexOf(Of Byte)(matchValues, currentByte) >= 0 Then
                    keyFound = True
                Else
                    read -= 1
                End If

                'stop if reaching the end bound
                If (Not keyFound) AndAlso ((offset + read) = startoffset) Then
                    read = -1
                    keyFound = True
                End If
            Loop
            If (Not keyFound) AndAlso offset = 0 Then
                offset = aStream.Length - 1
            End If

        Loop While (Not keyFound)

        Dim result As Long = -1
        If read >= 0 Then
            result = offset + read
        End If
        Return result
    End Function

    Private Function StreamOffsetOf(ByRef aStream As System.IO.Stream, ByVal startOffset As Long, ByVal matchValues() As Byte) As Long

        aStream.Seek(startOffset, IO.SeekOrigin.Begin)
        Dim bEnde As Boolean = False
        Dim streamOffset As Long
        Dim currentByte As Integer
        Do
            streamOffset = aStream.Position

            currentByte = aStream.ReadByte
            If currentByte = -1 Then
                aStream.Seek(0, IO.SeekOrigin.Begin)
            ElseIf aStream.Position = startOffset Then
                streamOffset = -1
                bEnde = True

            ElseIf Array.IndexOf(Of Byte)(matchValues, CByte(currentByte)) >= 0 Then

                bEnde = True
            End If
        Loop Until bEnde = True

        Return streamOffset

    End Function

    ''' <summary>
    ''' For multi-byte little-endian words the chunk is swapped in place before the search.
    ''' FindFunction's fast path only calls this with one byte per word, so there the first branch
    ''' runs. ScrubDocument treats a result of 0 or more as the match index inside the chunk.
    ''' </summary>
    Private Function CheckForwardRange(ByVal aRange() As Byte, ByVal start As Integer, ByVal length As Integer, ByVal matchArray() As Byte) As Integer


        Dim match As Integer
        If Options.BytesPerWord = 1 OrElse Options.ByteOrder = BxTypes.BxByteOrder.BigEndian Then
            Dim sOb As New BxBinarySearch()
            match = sOb.FindNextMatch(aRange, start, length, matchArray)
        Else
            Bridalio.Shared.ArraySwap.Swap(aRange, Me.myOptions.BytesPerWord)
            Dim sob As New BxBinarySearch()
            match = sob.FindNextMatch(aRange, start, length, matchArray)
        End If

        Return match
    End Function

    ''' <summary>
    ''' Searches backwards from the chunk's last byte, start + length - 1. The byte order comes from
    ''' the document's hex editor rather than from the options, and any order other than big-endian
    ''' yields -1, meaning no match in this chunk.
    ''' </summary>
    Private Function CheckBackwardRange(ByVal aRange() As Byte, ByVal start As Integer, ByVal length As Integer, ByVal matchArray() As Byte) As Integer


        Dim match As Integer
        If myDocument.Hexeditor.ByteOrder = BxTypes.BxByteOrder.BigEndian Then
            Dim sOb As New BxBinarySearch()
            match = sOb.FindPreviousMatch(aRange, start + length - 1, length, matchArray)
        Else
            match = -1
        End If

        Return match
    End Function

    ''' <summary>
    ''' Returns the document offset of the word holding the first match found in the search
    ''' direction, or -1. Going down, successive chunks overlap by the pattern length plus 64 bytes
    ''' so that a match across a chunk boundary is still seen. For example, with a 4-byte pattern
    ''' and a full 1,048,576-byte read at offset 0, the next read starts at 1,048,508.
    ''' </summary>
    Private Function ScrubDocument(ByVal start As Long, ByVal matchArray() As Byte) As Long

        Dim LowerBoundLimit As Long
        Dim offset As Long
        Dim readSize As Integer
        Dim oldOffset As Long

        If Not Options.SearchUp Then
            LowerBoundLimit = myDocument.ByteCount

            offset = start
            readSize = scrubBuffer.Length
        Else
            ' Searching up, the first window ends near start; with start 2,000,000 it begins at
            ' 951,423 and reads 1,048,576 bytes.
            oldOffset = start + 1

            offset = Max(start - scrubBuffer.Length - 1, 0)
            readSize = CInt(Min(scrubBuffer.Length, oldOffset - offset))

        End If

        Do
            Dim bytesRead As Integer = myDocument.Read(offset, scrubBuffer, readSize)
            ' A chunk shorter than the pattern ends the search, because no full match can fit in
            ' it.
            If bytesRead <= 0 OrElse matchArray.Length > bytesRead Then
                'zurückgehen
                Return -1
            End If

            Dim docMatch As Integer
            If (Options.SearchUp) Then
                docMatch = CheckBackwardRange(scrubBuffer, 0, bytesRead, matchArray)
            Else
                docMatch = CheckForwardRange(scrubBuffer, 0, bytesRead, matchArray)
            End If
            ' The hit is moved to the first byte of its word, so the reported offset is always
            ' word-aligned.
            If (docMatch >= 0) Then
                'have match
                Return myDocument.Hexeditor.OffsetToFirstOffsetOfWord(offset + docMatch)
            End If

            'have no match
            oldOffset = offset
            If Options.SearchUp Then
                If offset <= 0 Then
                    Return -1 'at begin of document = no more match possible
                End If

                ' Erstmal einfach so
                offset = Max(CLng(0), Min(offset - scrubBuffer.Length + matchArray.Length + 64, offset - 1))
                readSize = CInt(Min(scrubBuffer.Length, oldOffset - offset))
            Else
                ' The Max with offset + 1 forces progress even when a read returns only a few
                ' bytes.
                offset = Max(offset + bytesRead - matchArray.Length - 64, offset + 1)
                If offset >= LowerBoundLimit Then
                    Return -1
                End If
            End If
        Loop Until offset = oldOffset 'break if offset hasn't change
        Throw New NotSupportedException("detected  infinite loop in ScrubDocument() function")
    End Function

    ''' <summary>
    ''' Wraps ScrubDocument; the result text is the pattern itself decoded with the default
    ''' encoding, and Nothing means no hit.
    ''' </summary>
    Private Function Find(ByVal start As Long, ByVal matchArray() As Byte) As BxFindReplaceResult
        Dim res As Long = ScrubDocument(start, matchArray)
        If res >= 0 Then
            Return New BxFindReplaceResult(res, System.Text.Encoding.Default.GetString(matchArray))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The Finally block restores the cursor on every exit, including the early Returns inside the
    ''' candidate loop and any exception.
    ''' </summary>
    Private Function FindFunction(ByVal offset As Long) As BxFindReplaceResult
        Try
            Cursor.Current = Cursors.WaitCursor

            Dim docByteCount As Long = myDocument.ByteCount
            ' one byte per 'word'? 
            If myOptions.BytesPerWord = 1 AndAlso myOptions.SearchCaseSensitive Then

                Dim searchPattern As String = myOptions.SearchPattern

                Dim matchArray() As Byte
                If myOptions.FindReplaceMethod = SearchAlgorithm.Binary Then
                    ' str darf kein key sein, wenn das Suchmuster ungerade ist.
                    matchArray = Formating.GetByteArrayFromHexString(searchPattern)

                    ' An unparsable hex pattern ends the whole search here, without reaching the
                    ' candidate loop.
                    If matchArray Is Nothing Then
                        Return BxFindReplaceResult.Successless
                    End If

                    'Wenn es einen Textstring handelt
                ElseIf myOptions.FindReplaceMethod = SearchAlgorithm.Text Then
                    ' Unlike GetByteArrayFromSearchPattern, text is encoded as a whole with the
                    ' default encoding, so one character may yield several bytes.
                    matchArray = System.Text.Encoding.Default.GetBytes(myOptions.SearchPattern)
                Else
                    Throw New NotSupportedException
                End If

                Dim res As BxFindReplaceResult = Find(offset, matchArray)
                ' found one?

                If res Is Nothing Then
                    ' Look on the rest of the array
                    If myOptions.SearchUp Then
                        ' The wrap restarts from the opposite end only if the first pass did not
                        ' already start there; searching down from 500 with no hit then rescans
                        ' from 0.
                        If offset < myDocument.ByteCount - 1 Then
                            res = Find(docByteCount - 1, matchArray)
                        End If
                    Else
                        If offset > 0 Then
                            res = Find(0, matchArray)
                        End If
                    End If
                    ' When the wrapped scan also fails, control falls through to the candidate
                    ' loop below, which searches again.
                    If res IsNot Nothing Then
                        res.CrossedDocumentBounds = True
                        Return res
                    End If
                Else
                    Return res
                End If
            End If

            ' No Byte-by-Byte -> old stile searching

            Dim mArray() As Byte
            Dim v_offset As Long = offset

            Dim startOffsetUpper As Long = -1

            Dim mKey As Byte
            Dim emergencyExit As Boolean
            mArray = GetByteArrayFromSearchPattern(myOptions.SearchPattern, myOptions)
            ' An empty pattern produces an empty result rather than Nothing.
            If mArray.Length = 0 Then
                Return New BxFindReplaceResult()
            End If

            mKey = mArray(0)

            If myDocument IsNot Nothing Then
' Every rejected candidate and the single wrap jump back to this label, so it acts as the loop
' head.
NextCandidate:
                ' The pattern is already uppercase when case is ignored, so for a first byte in
                ' A–Z the lowercase byte, 32 higher, is also located; 'A' (&H41) also finds 'a'
                ' (&H61).
                If Not myOptions.SearchCaseSensitive AndAlso mArray(0) >= &H41 And mArray(0) <= &H5A Then
                    If Not myOptions.SearchUp Then
                        startOffsetUpper = myDocument.OffsetOf(CByte(mArray(0) + 32), v_offset, False)
                    Else
                        startOffsetUpper = myDocument.LastOffsetOf(CByte(mArray(0) + 32), v_offset, False)
                    End If
                End If
                ' suche nach dem BytesPerWord-Start
                ' Unterschiedliche Suchrichtung
                Dim startOffset As Long
                If Not myOptions.SearchUp Then
                    startOffset = myDocument.OffsetOf(mKey, v_offset, False)
                    ' Searching down, the nearer of the two candidates wins; Max is used when at
                    ' most one was found because -1 loses to any real offset.
                    If startOffsetUpper > -1 AndAlso startOffset > -1 Then
                        v_offset = Min(startOffset, startOffsetUpper)
                    Else
                        ' With at most one candidate found, Max prefers it over -1.
                        v_offset = Max(startOffset, startOffsetUpper)
                    End If
                Else
                    ' Searching up, the larger offset is the nearer candidate, and Max also
                    ' discards a -1.
                    startOffset = myDocument.LastOffsetOf(mKey, v_offset, False)
                    v_offset = Max(startOffset, startOffsetUpper)
                End If

                'So betritt man nie wieder die Schleife
                If v_offset = -1 And Not emergencyExit Then
                    If Not myOptions.SearchUp Then
                        v_offset = mArrayBegin
                        emergencyExit = True
                        GoTo NextCandidate
                    Else
                        v_offset = mArrayEnd
                        emergencyExit = True
                        GoTo NextCandidate
                    End If
                End If


                If v_offset <> -1 Then
                    ' The window starts at the word boundary; with 2 bytes per word and a
                    ' candidate at 7, the window starts at 6 and, for a 3-byte pattern, holds 6
                    ' bytes.
                    Dim wordOffset As Integer = CInt((v_offset Mod (myOptions.BytesPerWord)))
                    Dim wordStartOffset As Long = v_offset - wordOffset
                    Dim wordArray(wordOffset + mArray.Length - 1 + myOptions.BytesPerWord) As Byte

                    myDocument.Read(wordStartOffset, wordArray, wordArray.Length)

                    If myOptions.BytesPerWord > 1 Then
                        If myOptions.ByteOrder = BxTypes.BxByteOrder.LittleEndian Then
                            ' Swapping puts each word in its big-endian order, so the pattern is
                            ' compared against word values rather than file order.
                            Bridalio.Shared.ArraySwap.Swap(wordArray, myOptions.BytesPerWord)
                        End If
                    End If

                    ' va walks the window from the word start, not from the candidate, and
                    ' mArrayIndex walks the pattern.
                    Dim va As Integer = 0, mArrayIndex As Integer = 0


                    ' verify the CompleteWord
                    Do
                        Dim matched As Boolean = False
                        If wordArray(va) <> mArray(mArrayIndex) Then
                            ' Ignore Case
                            If Not myOptions.SearchCaseSensitive AndAlso mArray(mArrayIndex) >= &H41 And mArray(mArrayIndex) <= &H5A AndAlso wordArray(va) = mArray(mArrayIndex) + 32 Then
                                matched = True
                            End If
                            If Not matched Then
                                ' Too few bytes are left for the whole pattern, so the candidate
                                ' moves one byte in the search direction and the search resumes at
                                ' NextCandidate.
                                If wordArray.Length - va - 1 < mArray.Length Then
                                    ' not anymore aligned!
                                    If Not myOptions.SearchUp Then
                                        v_offset += 1
                                    Else
                                        v_offset -= 1
                                    End If
                                    GoTo NextCandidate
                                Else
                                    ' Enough bytes remain, so matching restarts at the first
                                    ' pattern byte, one byte after where the failed match began.
                                    va -= mArrayIndex
                                    mArrayIndex = 0
                                End If
                            End If
                        Else
                            matched = True
                        End If
                        If matched Then
                            If mArrayIndex = mArray.Length - 1 Then
                                ' complete match

                                Dim alignedMatchOffset As Integer = va - mArrayIndex
                                Dim cText As String = System.Text.Encoding.Default.GetString(wordArray, alignedMatchOffset, mArray.Length)
                                ' True when this candidate equals the first match recorded by an
                                ' earlier search.
                                Dim findreplacedoc As Boolean = v_offset = mFirstFindPos
                                If mFirstFindPos = -1 Then
                                    mFirstFindPos = v_offset
                                End If

                                ' Correct the offset to real offset
                                Dim realOffset As Long = (wordStartOffset + va - mArrayIndex)
                                If myOptions.BytesPerWord > 1 AndAlso myOptions.ByteOrder = BxTypes.BxByteOrder.LittleEndian Then
                                    ' The words were swapped, so the match start goes back to its
                                    ' byte in the file: with 2 bytes per word, a word's first
                                    ' index is its byte 1.
                                    realOffset += myOptions.BytesPerWord - 1 - 2 * (alignedMatchOffset Mod myOptions.BytesPerWord)
                                End If
                                ' Finished
                                mFindReplaceLastResult = New BxFindReplaceResult(realOffset, cText, findreplacedoc)
                                ' realOffset adds va - mArrayIndex, the bytes passed before the
                                ' match began, to the start of the candidate's word.
                                FindFunction = mFindReplaceLastResult
                                Return FindFunction
                            Else
                                mArrayIndex += 1
                            End If
                        End If
                        va += 1
                    Loop
                End If
            End If
            ' Reached only when both the first pass and the wrap find no candidate; the stored
            ' last result is cleared as well.
            mFindReplaceLastResult = Nothing
            Return mFindReplaceLastResult
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
#End Region

    Public Function Replace(ByVal options As BxFindReplaceOptions, ByVal offset As Long) As BxFindReplaceResult
        Return Nothing
    End Function

    Private Function Replace(ByVal options As BxFindReplaceOptions, ByVal offset As Integer) As BxFindReplaceResult Implements ISupportTextSearch.Replace

        Return Replace(options, CLng(offset))

    End Function

    Public Function ReplaceAll(ByVal options As BxFindReplaceOptions) As Integer Implements Bridalio.Shared.ISupportTextSearch.ReplaceAll

        Return 0
    End Function

    Public Function ReplaceNext(ByVal Options As BxFindReplaceOptions) As BxFindReplaceResult Implements Bridalio.Shared.ISupportTextSearch.ReplaceNext
        Return Nothing
    End Function

End Class
End Namespace
