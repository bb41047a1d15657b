Imports Bridalio.Shared
Imports Bridalio.Shared.Search

Namespace [Shared]
    ''' <summary>
    ''' Text and byte searches without a form: offsets, wildcards, wrapping, and how the replacement
    ''' text is taken.
    ''' </summary>
    Public Class FindReplaceTests

        <Fact>
        Public Sub TextIsFoundAndReplaced()
            Dim searcher As New BxTextSearcher With {.Text = "one two one"}
            Dim options As New BxFindReplaceOptions With {.SearchPattern = "one", .ReplacePattern = "1", .FindReplaceMethod = SearchAlgorithm.FullText}
            ' "one" occurs at offsets 0 and 8 of "one two one".
            Assert.Equal(0L, searcher.Find(options).Offset)
            ' A start offset of 1 skips the hit at 0, so the next one is found at 8.
            Assert.Equal(8L, searcher.Find(options, 1).Offset)

            options.SearchPattern = "t?o"
            options.FindReplaceMethod = SearchAlgorithm.Wildcards
            ' The "?" stands for any one character, so "t?o" matches "two" at offset 4.
            Assert.Equal("two", searcher.Find(options, 0).Text)

            options.SearchPattern = "one"
            options.FindReplaceMethod = SearchAlgorithm.FullText
            ' ReplaceAll returns how many replacements it made and changes the searcher's Text in
            ' place.
            Assert.Equal(2, searcher.ReplaceAll(options))
            Assert.Equal("1 two 1", searcher.Text)
        End Sub

        <Fact>
        Public Sub FindNextMovesOnAndReplaceKeepsDollarsInFullText()
            Dim searcher As New BxTextSearcher With {.Text = "a;b;"}
            Dim options As New BxFindReplaceOptions With {.SearchPattern = ";", .ReplacePattern = "$0", .FindReplaceMethod = SearchAlgorithm.FullText}
            ' Without a start offset, Find carries on after the previous hit, giving 1 and then 3
            ' for ";" in "a;b;".
            Assert.Equal(1L, searcher.Find(options).Offset)
            Assert.Equal(3L, searcher.Find(options).Offset)
            ' The hit that ends the text is passed, so the search wraps to the first one.
            Dim wrapped = searcher.Find(options)
            Assert.Equal(1L, wrapped.Offset)
            ' Rounded marks that the search wrapped past the end of the text.
            Assert.True(wrapped.Rounded)

            ' In FullText mode "$0" is inserted literally, not read as a reference to the match.
            Assert.Equal(2, searcher.ReplaceAll(options))
            Assert.Equal("a$0b$0", searcher.Text)
        End Sub

        <Fact>
        Public Sub BytesAreFoundForwardAndBackward()
            Dim data As Byte() = {1, 2, 3, 1, 2, 3, 4}
            Dim search As New BxBinarySearch()
            ' The offset and count bound the search, and the hit comes back as an index into the
            ' whole array.
            Assert.Equal(0, search.FindNextMatch(data, 0, data.Length, {1, 2, 3}))
            ' Starting at index 1 skips the first run, so the next match is at 3.
            Assert.Equal(3, search.FindNextMatch(data, 1, data.Length - 1, {1, 2, 3}))
            ' The bytes 3 then 2 never occur in this order, which gives -1.
            Assert.Equal(-1, search.FindNextMatch(data, 0, data.Length, {3, 2}))
            ' Searching backward from index 6 meets the run at 3 before the one at 0.
            Assert.Equal(3, search.FindPreviousMatch(data, 6, 7, {1, 2, 3}))
        End Sub

    End Class

    ' The hex editor's byte-wise search, on words of two bytes.
    <Collection("Windows forms")>
    Public Class ByteSearcherTests

        ''' <summary>
        ''' Writes the text to a file, loads it into a hex editor, and searches it case-sensitively
        ''' for "AB" in two-byte words with the given byte order, from offset 0.
        ''' </summary>
        Private Shared Function FindIn(ByVal data As String, ByVal order As BxTypes.BxByteOrder) As BxFindReplaceResult
            ' The built databases are selected before the editor is created.
            App.AppTestEnvironment.UseBuiltDatabases()
            Dim path As String = IO.Path.GetTempFileName()
            Using editor As New Bridalio.Windows.Forms.BxHexeditor()
                IO.File.WriteAllBytes(path, System.Text.Encoding.ASCII.GetBytes(data))
                editor.Load(path)
                Dim options As New BxFindReplaceOptions With {.SearchPattern = "AB", .FindReplaceMethod = SearchAlgorithm.FullText,
                                                              .SearchCaseSensitive = True, .BytesPerWord = 2, .ByteOrder = order}
                ' The search runs on the editor's document, so offsets are file byte offsets.
                Dim hit = New Bridalio.Hardware.ByteSearcher(editor.Document).Find(options, 0)
                IO.File.Delete(path)
                Return hit
            End Using
        End Function

        <Fact>
        Public Sub FindsTextInWordsAtItsOwnOffset()
            ' The match starts in the middle of a word: its offset is that of its "A".
            Dim hit = FindIn("xABy", BxTypes.BxByteOrder.BigEndian)
            ' Big endian, "xABy" splits into the words "xA" and "By", so the match crosses a word
            ' boundary and starts at file byte 1.
            Assert.Equal(1L, hit.Offset)
            Assert.Equal("AB", hit.Text)
            ' Little endian the file bytes "AzyB" show as "zA" "By": the match starts at the "A", byte 0.
            hit = FindIn("AzyB", BxTypes.BxByteOrder.LittleEndian)
            Assert.Equal(0L, hit.Offset)
            ' The returned text is in match order, even though little-endian display swaps the
            ' bytes within each word.
            Assert.Equal("AB", hit.Text)
        End Sub

        ''' <summary>
        ''' The failed attempt at byte 0 must retry from byte 1 rather than jump past the byte where
        ''' it failed.
        ''' </summary>
        <Fact>
        Public Sub FindsTextAfterAPartMatch()
            ' The try from the first "A" fails at the second, where "AB" starts.
            Assert.Equal(1L, FindIn("AABx", BxTypes.BxByteOrder.BigEndian).Offset)
        End Sub

    End Class
End Namespace
