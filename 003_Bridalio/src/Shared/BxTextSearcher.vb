' Searches and replaces within the string held in Text using .NET regular expressions built from a
' BxFindReplaceOptions. CreateRegExSearchPattern and CreateRegExOptions rebuild the Regex on every
' call, and GetRegExReplacePattern prepares the replacement string. Find stores a resume position
' so that repeated parameterless calls step through the text, wrapping once at an end. Assigning a
' different Text, which ReplaceAll also does, resets that position to 0. Replace only computes the
' substitute for the next match and leaves Text unchanged.
Imports System.Text
Imports System.Diagnostics
Imports System.Text.RegularExpressions

#Region "Find and Replace"

Namespace [Shared]

''' <summary>
''' Regex-based search over Text. It remembers where the last hit leaves off for the parameterless Find.
''' </summary>
Public Class BxTextSearcher
 Implements ISupportTextSearch

#Region "Properties"

 Private mText As String
 Public Property Text() As String
  <DebuggerStepThrough()>
  Get
   Return mText
  End Get
  <DebuggerStepThrough()>
  Set(ByVal value As String)
   ' Assigning the same text keeps the current search position; only a real change restarts Find
   ' at 0.
   If mText = value Then
    Return
   End If

   mText = value
   mLastOffset = 0
  End Set
 End Property
 Private mLastOffset As Integer

#End Region

 Private myStartOffset As Long

 Public Property StartOffset() As Long
  <DebuggerStepThrough()>
  Get
   Return myStartOffset
  End Get
  <DebuggerStepThrough()>
  Set(ByVal value As Long)
   myStartOffset = value
  End Set
 End Property

#Region "Find And Replace"

 Public Function Find(ByVal Options As BxFindReplaceOptions) As BxFindReplaceResult Implements ISupportTextSearch.Find
  Return Find(Options, mLastOffset)
 End Function

 Public Function Find(ByVal options As BxFindReplaceOptions, ByVal offset As Long) As BxFindReplaceResult Implements ISupportTextSearch.Find
  Dim result As BxFindReplaceResult = BxFindReplaceResult.Successless
  ' The regex is built before the empty-text check, so invalid options throw even when there is no
  ' text to search.
  Dim rEx As New Regex(CreateRegExSearchPattern(options), CreateRegExOptions(options))
  If String.IsNullOrEmpty(Me.Text) Then Return result

  ' Clamps the start so it never exceeds the text. For example, length 10 with offset 25 starts at
  ' 10, the end, so a hit that ends the text is not found again.
  offset = Math.Min(Me.Text.Length, offset)
  Dim M As Match = rEx.Match(Me.Text, CInt(offset))

  Dim crossedBounds As Boolean
  If Not M.Success Then
   ' On a miss, search once more from the far end: the last character when searching up, otherwise
   ' the start. For example, a forward search for "abc" in "abcabc" from offset 6 misses, restarts
   ' at 0 and hits at 0 with crossedBounds set. If the search already began at the restart point,
   ' no second attempt is made.
   Dim restartOffset As Integer = CInt(IIf(options.SearchUp, Me.Text.Length - 1, 0))
   If restartOffset <> offset Then
    restartOffset = Math.Min(Me.Text.Length - 1, restartOffset)
    M = rEx.Match(Me.Text, restartOffset)
    crossedBounds = M.Success
   End If
  End If

  If M.Success Then

   ' rounded is passed as False, but crossedBounds carries the wrap, so the result's Rounded is
   ' still True after wrapping.
   result = New BxFindReplaceResult(M.Index, M.Value,
      False, crossedBounds, M.Value)
   ' Going forward, the next search starts after the hit, and at least one character on so an
   ' empty match is not found again in place; "abc" at 0 gives 3. Going up, it resumes at the
   ' hit's index.
   mLastOffset = CInt(IIf(options.SearchUp, M.Index, M.Index + Math.Max(M.Length, 1)))
  End If
  Return result
 End Function


 Public Function Replace(ByVal options As BxFindReplaceOptions, ByVal offset As Long) As BxFindReplaceResult
  Dim pattern As String = CreateRegExSearchPattern(options)
  Dim regexOptions As RegexOptions = CreateRegExOptions(options)
  Dim rEx As New Regex(pattern, regexOptions)
  ' Unlike Find, the offset is neither clamped nor wrapped, and a miss returns Nothing instead of
  ' Successless.
  Dim m As Match = rEx.Match(Me.Text, CInt(offset))

  If m.Success Then
   Dim replacePattern As String = GetRegExReplacePattern(options)
   ' Running the regex over just the matched text expands group references. For example, pattern
   ' (\d+) with replacement <$1> turns "42" into "<42>".
   Dim replaceText As String = rEx.Replace(m.Value, replacePattern)
   Return New BxFindReplaceResult(m.Index, m.Value, False, False, replaceText)
  Else
   Return Nothing
  End If
 End Function

 Private Function ISupportTextSearch_Replace(ByVal options As BxFindReplaceOptions, ByVal offset As Integer) As BxFindReplaceResult Implements ISupportTextSearch.Replace
  Return Replace(options, offset)
 End Function

 Public Function ReplaceAll(ByVal options As BxFindReplaceOptions) As Integer Implements ISupportTextSearch.ReplaceAll
  Dim pattern As String = CreateRegExSearchPattern(options)
  Dim regexOptions As RegexOptions = CreateRegExOptions(options)
  Dim replacePattern As String = GetRegExReplacePattern(options)
  Dim rEx As New Regex(pattern, regexOptions)
  ' The count comes from the original text, and assigning Text afterwards resets the Find
  ' position.
  Dim hitCounter As MatchCollection = rEx.Matches(Me.Text)
  Me.Text = rEx.Replace(Me.Text, replacePattern)
  Return hitCounter.Count
 End Function

 Public Function ReplaceNext(ByVal Options As BxFindReplaceOptions) As BxFindReplaceResult Implements ISupportTextSearch.ReplaceNext
  MsgBox("""ReplaceNext"" ist noch nicht Implementiert!!!")
  Return Nothing
 End Function

#End Region

 Private Shared Function CreateRegExSearchPattern(ByVal options As BxFindReplaceOptions) As String
  If options Is Nothing Then
   Throw New ArgumentNullException("options")
  End If
  If options.SearchPattern Is Nothing Then
   Throw New ArgumentNullException("options.SearchPattern")
  End If

  Dim pattern As String = options.SearchPattern

  Select Case options.FindReplaceMethod
   Case SearchAlgorithm.Wildcards
    pattern = RegexUtility.WildcardPatternToRegexPattern(pattern)
   ' Escaping makes "a.b" match only those three literal characters.
   Case SearchAlgorithm.FullText
    pattern = Regex.Escape(options.SearchPattern)
   Case SearchAlgorithm.RegularExpressions
    'Nichts machen
   Case Else
    Throw New NotSupportedException("Es wurde eine nicht Unterstützte Suchmethode ausgewählt")
  End Select

  If options.MatchWholeWord Then
   pattern = String.Format("\b{0}\b", pattern)
  End If

  Return pattern
 End Function

 Public Shared Function GetRegExReplacePattern(ByVal options As BxFindReplaceOptions) As String
  If options.ReplacePattern Is Nothing Then
   Throw New ArgumentNullException("options.ReplacePattern")
  End If


  Dim pattern As String = options.ReplacePattern
  Select Case options.FindReplaceMethod
   Case SearchAlgorithm.Wildcards
    ' In the two literal modes each $ is doubled, since "$$$$" yields "$$" in a replacement. So
    ' "cost $5" is written as is instead of inserting group 5.
    pattern = System.Text.RegularExpressions.Regex.Replace(pattern, "\$", "$$$$")
   Case SearchAlgorithm.FullText
    pattern = System.Text.RegularExpressions.Regex.Replace(pattern, "\$", "$$$$")
   Case SearchAlgorithm.RegularExpressions
    'Nichts machen
   Case Else
    Throw New NotSupportedException("Es wurde eine nicht Unterstützte Suchmethode ausgewählt")
  End Select

  Return pattern
 End Function

  ''' <summary>
  ''' Matching ignores case unless SearchCaseSensitive is set, and SearchUp selects RightToLeft,
  ''' which Find's upward offsets depend on.
  ''' </summary>
  Private Shared Function CreateRegExOptions(ByVal options As BxFindReplaceOptions) As RegexOptions
    Dim myOptions As RegexOptions = RegexOptions.None
    If Not options.SearchCaseSensitive Then
      myOptions = myOptions Or RegexOptions.IgnoreCase
    End If
    If options.SearchUp Then
      myOptions = myOptions Or RegexOptions.RightToLeft
    End If
    Return myOptions
  End Function

  ''' <summary>
  ''' Gives callers the same regex that Find and Replace build.
  ''' </summary>
  Public Shared Function GetRegEx(ByVal options As BxFindReplaceOptions) As Regex
    Return New Regex(CreateRegExSearchPattern(options), CreateRegExOptions(options))
  End Function


End Class


End Namespace

#End Region
