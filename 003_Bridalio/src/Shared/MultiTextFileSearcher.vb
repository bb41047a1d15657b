' Searches a list of text files one after another with a BxTextSearcher, passing from the last
' file to the first (or from the first to the last when searching up) until it reaches the file
' where the search started. Files are added with AddFile or AddFileRange, then SetStart picks the
' start file and offset. Find(options) resumes after the previous hit, or at it when searching up.
' The text of each file comes from the RequestTextOfFile event when a handler supplies it,
' otherwise from disk. It is kept in CurrentText until the file index changes.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Namespace [Shared]
    Public Class MultiTextFileSearcher
        Implements ISupportTextSearch

        ''' <summary>
        ''' Files with these extensions have their CR characters removed when ActiproConformSearch
        ''' is True. Array.IndexOf compares them exactly, with case, so ".ASM" does not match.
        ''' </summary>
        Private ActiproExtentions As String() = New String(6) {".asm", ".mc", ".inc", ".c", ".c51", ".h", ".h51"}

        ''' <summary>
        ''' Raised by PrepareCurrentText before each file is loaded. A handler may set e.Text to
        ''' supply the content instead of the file on disk.
        ''' </summary>
        Public Event RequestTextOfFile As EventHandler(Of GetTextEventArgs)

        ''' <summary>
        ''' Unique full paths in insertion order; every file index in this class refers to this
        ''' list.
        ''' </summary>
        Dim ListOfSystemFiles As New List(Of String)
        ''' <summary>
        ''' The file the search began in. Find ends its loop once the current file comes back to it.
        ''' </summary>
        Dim indexOfStartFile As Integer
        Dim startOffset As Integer
        Dim IndexOfCurrentFile As Integer
        Dim currentOffset As Integer
        ''' <summary>
        ''' The file whose text is now in CurrentText; -1 marks the text as stale.
        ''' </summary>
        Dim indexOfLastFile As Integer
        ''' <summary>
        ''' Position and length of the last hit, which Find(options) uses to compute the next start
        ''' offset.
        ''' </summary>
        Dim lastFoundOffset As Long
        Dim lastFoundLength As Integer
        Private _currentText As String
        Private _actiproConformSearch As Boolean = True


        Public Property ActiproConformSearch() As Boolean
            Get
                Return _actiproConformSearch
            End Get
            Set(ByVal value As Boolean)
                _actiproConformSearch = value
            End Set
        End Property

        Public Sub AddFile(ByVal filePath As String)
            ' Both Nothing and an empty string throw ArgumentNullException.
            If filePath Is Nothing OrElse filePath.Length = 0 Then Throw New ArgumentNullException("filePath")
            ' Paths that don't exist are skipped without an error.
            If IsValidFile(filePath) Then
                Dim fullPath As String = System.IO.Path.GetFullPath(filePath)
                ' Paths are compared as full paths, so relative and absolute forms of one file
                ' collapse. The string comparison is case-sensitive, so paths that differ only in
                ' case are both kept.
                If Not ListOfSystemFiles.Contains(fullPath) Then    'Doppeltes Einfügen von Dateien verhindern
                    ListOfSystemFiles.Add(fullPath)
                End If
            End If
        End Sub

        <DebuggerStepThrough()> _
        Public Sub AddFileRange(ByVal files As String())
            ' A Nothing array throws. An empty or Nothing element throws from AddFile and ends the
            ' loop, and the files added before it stay in the list.
            For Each file As String In files
                AddFile(file)
            Next
        End Sub

        Private Function IsValidFile(ByVal filePath As String) As Boolean
            Try
                Return filePath IsNot Nothing AndAlso filePath.Length > 0 AndAlso File.Exists(filePath)
            Catch ex As System.Exception
                Return False
            End Try
        End Function

        Public Sub ClearFilelist()
            ' The list is cleared and the loaded text is marked as stale. The start and current
            ' indices are kept and are not valid for a new list until SetStart is called.
            ListOfSystemFiles.Clear()
            indexOfLastFile = -1
        End Sub

        Public ReadOnly Property CurrentFilePath() As String
            Get
                ' Only the upper bound is checked. On an empty list this returns Nothing.
                If IndexOfCurrentFile < ListOfSystemFiles.Count Then
                    Return ListOfSystemFiles.Item(IndexOfCurrentFile)
                End If
                Return Nothing
            End Get
        End Property

        Public Sub SetStart(ByVal filePath As String, ByVal offset As Integer)
            If filePath Is Nothing OrElse filePath.Length = 0 Then Throw New ArgumentNullException("filePath")
            If Not File.Exists(filePath) Then Throw New FileNotFoundException("Startateien für die Suche müssen existieren")
            Dim fullPath As String = System.IO.Path.GetFullPath(filePath)
            ' A file that was not added first leaves all state unchanged and gives no error, so
            ' AddFile must come before SetStart.
            If ListOfSystemFiles.Contains(fullPath) Then
                indexOfStartFile = ListOfSystemFiles.IndexOf(fullPath)
                IndexOfCurrentFile = indexOfStartFile
                startOffset = offset
                currentOffset = offset
                lastFoundOffset = offset
                ' A zero length makes the first Find(options) start exactly at offset in both
                ' directions.
                lastFoundLength = 0
            End If
        End Sub

        Protected Property CurrentText() As String
            Get
                Return _currentText
            End Get
            Set(ByVal value As String)
                _currentText = value
            End Set
        End Property

        ''' <summary>
        ''' Determines wheter the TextSource provides the Text in an event argument,
        ''' if not the text is read from the file
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub PrepareCurrentText()
            ' Needs a valid IndexOfCurrentFile; on an empty list this indexing throws.
            Dim e As New GetTextEventArgs(ListOfSystemFiles(IndexOfCurrentFile))
            OnRequestTextOfFile(e)
            ' Text from a handler takes priority and marks this file as loaded.
            If e.Text IsNot Nothing Then
                CurrentText = e.Text
                indexOfLastFile = IndexOfCurrentFile
            End If
            ' Reads from disk when the cached text belongs to another file or is empty. A handler
            ' that sets e.Text to "" therefore still causes a disk read.
            If indexOfLastFile <> IndexOfCurrentFile OrElse String.IsNullOrEmpty(CurrentText) Then
                Dim fileName As String = ListOfSystemFiles.Item(IndexOfCurrentFile)
                Dim fileExt As String = System.IO.Path.GetExtension(fileName)
                ' RTF files are loaded through a RichTextBox so that offsets count plain-text
                ' characters.
                If String.Equals(fileExt, ".rtf", StringComparison.InvariantCultureIgnoreCase) Then
                    Using richEdit As New RichTextBox()
                        richEdit.LoadFile(fileName, RichTextBoxStreamType.RichText)
                        CurrentText = richEdit.Text
                    End Using
                Else
                    CurrentText = System.IO.File.ReadAllText(ListOfSystemFiles.Item(IndexOfCurrentFile))
                    If _actiproConformSearch Then
                        If Array.IndexOf(ActiproExtentions, fileExt) >= 0 Then
                            ' Every CR is removed, so "a" CR LF "b" (length 4) becomes "a" LF "b"
                            ' (length 3), and "b" moves from offset 3 to 2.
                            CurrentText = Regex.Replace(CurrentText, vbCr, "")
                        End If
                    End If
                End If
                indexOfLastFile = IndexOfCurrentFile
            End If
        End Sub

        ''' <summary>
        ''' Sucht den nächsten Treffer für SearchOptions.SearchPattern(Startet bei SearchOptions.StartOffset).
        ''' Ist kein Treffer mehr vorhanden wird False zurück gegeben, anderseits True
        ''' </summary>
        ''' <remarks></remarks>
        Public Function Find(ByVal options As BxFindReplaceOptions, ByVal offset As Long) As BxFindReplaceResult Implements ISupportTextSearch.Find
            Dim result As BxFindReplaceResult = BxFindReplaceResult.Successless
            Dim searcher As New BxTextSearcher
            PrepareCurrentText()
            searcher.Text = CurrentText
            If Not String.IsNullOrEmpty(CurrentText) Then
                ' Clamps the offset to 0..Length-1. With a length of 10, 15 becomes 9 and -3
                ' becomes 0. Empty text leaves the offset unchanged.
                offset = Math.Min(CurrentText.Length - 1, Math.Max(offset, 0))
            End If
            searcher.StartOffset = offset
            Dim finish As Boolean
            Do
                If result.Success Then
                    finish = True
                Else
                    If result.Success = False OrElse (result IsNot Nothing AndAlso (result.Rounded OrElse result.CrossedDocumentBounds)) Then

                        result = searcher.Find(options, offset)

                        ' A hit that crossed the file's bounds is dropped, so the search goes on
                        ' in the next file.
                        If result.Success AndAlso result.CrossedDocumentBounds Then
                            result = BxFindReplaceResult.Successless
                        End If
                        If result.Success = False Then
                            ' Searching up moves to the previous file (from 0 to the last) and
                            ' starts at its last character. Searching down moves to the next file
                            ' (from the last to 0) and starts at 0. If the new text is empty, the
                            ' old offset is kept.
                            If options.SearchUp Then
                                If IndexOfCurrentFile = 0 Then
                                    IndexOfCurrentFile = ListOfSystemFiles.Count - 1
                                Else
                                    IndexOfCurrentFile -= 1
                                End If

                                PrepareCurrentText()
                                searcher.Text = CurrentText
                                If Not String.IsNullOrEmpty(CurrentText) Then
                                    offset = CurrentText.Length - 1
                                End If
                                searcher.StartOffset = offset
                            Else
                                If IndexOfCurrentFile >= ListOfSystemFiles.Count - 1 Then
                                    IndexOfCurrentFile = 0
                                Else
                                    IndexOfCurrentFile += 1
                                End If

                                PrepareCurrentText()
                                searcher.Text = CurrentText
                                If Not String.IsNullOrEmpty(CurrentText) Then
                                    offset = 0
                                End If
                                searcher.StartOffset = offset
                            End If

                        End If
                        ' Reaching the start file ends the loop after one more search there.
                        ' Either the search in the start file runs again with the same offset, or,
                        ' after a full cycle, the start file is searched from its beginning, or
                        ' from its end when searching up.
                        If indexOfStartFile = IndexOfCurrentFile Then
                            result = searcher.Find(options, offset)
                            finish = True
                        End If
                    End If
                End If
            Loop While Not finish
            ' Offsets are relative to the current file's text, and the file index is kept so the
            ' next call continues in that file.
            If result.Success Then
                indexOfLastFile = IndexOfCurrentFile
                lastFoundOffset = result.Offset
                lastFoundLength = result.Text.Length
            End If
            Return result
        End Function

        Public Function Find(ByVal Options As BxFindReplaceOptions) As BxFindReplaceResult Implements ISupportTextSearch.Find
            Dim precursor As Long
            ' For a hit at 40 with length 5, searching down resumes at 45 and searching up at 40.
            If Options.SearchUp Then
                precursor = lastFoundOffset
            Else
                precursor = lastFoundOffset + lastFoundLength
            End If
            Return Find(Options, precursor)
        End Function

        ''' <summary>
        ''' Moves to the next file, going from the last file back to 0. Returns False when that
        ''' lands on the start file.
        ''' </summary>
        Private Function IncrementIndex() As Boolean
            IndexOfCurrentFile += 1
            If IndexOfCurrentFile >= ListOfSystemFiles.Count Then
                IndexOfCurrentFile = 0
            End If
            If IndexOfCurrentFile = indexOfStartFile Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Moves to the previous file, going from 0 to the last. Returns False when that lands on
        ''' the start file.
        ''' </summary>
        Private Function DecrementIndex() As Boolean
            IndexOfCurrentFile -= 1
            If IndexOfCurrentFile < 0 Then
                IndexOfCurrentFile = ListOfSystemFiles.Count - 1
            End If
            If IndexOfCurrentFile = indexOfStartFile Then
                Return False
            Else
                Return True
            End If
        End Function

        Public Function Replace(ByVal options As BxFindReplaceOptions, ByVal offset As Long) As BxFindReplaceResult
            ' Always throws NotSupportedException.
            Throw New NotSupportedException("Noch nicht implementiert")
        End Function

        ''' <summary>
        ''' Carries out the interface's Replace by widening the Integer offset to Long and calling
        ''' the public overload.
        ''' </summary>
        Private Function Replace1(ByVal options As BxFindReplaceOptions, ByVal offset As Integer) As BxFindReplaceResult Implements ISupportTextSearch.Replace

            Return Replace(options, offset)
        End Function

        Public Function ReplaceAll(ByVal options As [Shared].BxFindReplaceOptions) As Integer Implements ISupportTextSearch.ReplaceAll
            ' Returns 0 and changes no file.
            Return 0
        End Function

        Public Function ReplaceNext(ByVal Options As [Shared].BxFindReplaceOptions) As BxFindReplaceResult Implements ISupportTextSearch.ReplaceNext
            Throw New NotSupportedException("Noch nicht implementiert")
        End Function

        ''' <summary>
        ''' Overridable, so a derived class can supply or change the text before the handlers run.
        ''' </summary>
        Protected Overridable Sub OnRequestTextOfFile(ByVal e As GetTextEventArgs)
            RaiseEvent RequestTextOfFile(Me, e)
        End Sub
    End Class
End Namespace
