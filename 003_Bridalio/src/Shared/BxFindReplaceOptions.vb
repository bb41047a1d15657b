' Holds the settings for one find or replace request: the search and replace patterns, how the
' pattern is read, the whole-word, case and direction flags, the location, and the word size and
' byte order. BxTextSearcher reads SearchPattern, ReplacePattern, FindReplaceMethod,
' MatchWholeWord, SearchCaseSensitive and SearchUp to build its regex and replacement string.
' Clone and equality both use the same eleven public properties. Two option sets built separately
' therefore count as equal when all eleven match. The hash code is a constant, so equal instances
' always hash alike.
Imports System.Collections.Generic
Imports System.ComponentModel


#Region "Find and Replace"

Namespace [Shared]

''' <summary>
''' A single instance can serve as its own equality comparer, and every comparison route ends in
''' CompareTo.
''' </summary>
Public Class BxFindReplaceOptions
  Implements IComparable(Of BxFindReplaceOptions)
  Implements IEqualityComparer(Of BxFindReplaceOptions)

#Region "Properties"


  <EditorBrowsable(EditorBrowsableState.Never)>
  Private mSearchPattern As String

  <EditorBrowsable(EditorBrowsableState.Never)>
  Private mReplacePattern As String


  <EditorBrowsable(EditorBrowsableState.Never)>
  Private mChangeSelection As Boolean

  ''' <summary>
  ''' Selects how BxTextSearcher reads SearchPattern: Wildcards is converted to a regex, FullText is
  ''' escaped to match literally, and RegularExpressions is used as written. Any other value makes
  ''' the searcher throw NotSupportedException.
  ''' </summary>
  <EditorBrowsable(EditorBrowsableState.Never)>
  Private mFindReplaceMethod As SearchAlgorithm

  ''' <summary>
  ''' When True, BxTextSearcher wraps the built pattern in \b anchors, so "cat" matches in "a cat"
  ''' but not in "concat".
  ''' </summary>
  <EditorBrowsable(EditorBrowsableState.Never)>
  Private mMatchWholeWord As Boolean

  <EditorBrowsable(EditorBrowsableState.Never)>
  Private mSearchHiddenText As Boolean

  <EditorBrowsable(EditorBrowsableState.Never)>
  Private mCaseSensitive As Boolean

  ''' <summary>
  ''' True turns on RightToLeft matching, and Find then wraps around to the end of the text instead
  ''' of the start.
  ''' </summary>
  <EditorBrowsable(EditorBrowsableState.Never)>
  Private mSearchUp As Boolean

  <EditorBrowsable(EditorBrowsableState.Never)>
  Private mSearchInSelection As Boolean

  <EditorBrowsable(EditorBrowsableState.Never)>
  Private mSearchLocation As SearchLocations


  ''' <summary>
  ''' BytesPerWord and ByteOrder are copied by Clone and take part in equality like the other
  ''' properties.
  ''' </summary>
  <EditorBrowsable(EditorBrowsableState.Never)>
  Private mBytesPerWord As Integer

  <EditorBrowsable(EditorBrowsableState.Never)>
  Private mByteOrder As Bridalio.Shared.BxTypes.BxByteOrder

  ''' <summary>
  ''' BxTextSearcher throws ArgumentNullException when this is Nothing.
  ''' </summary>
  Public Property SearchPattern() As String
    <DebuggerStepThrough()>
    Get
      Return mSearchPattern
    End Get
    <DebuggerStepThrough()>
    Set(ByVal value As String)
      mSearchPattern = value
    End Set
  End Property

  ''' <summary>
  ''' Replace and ReplaceAll need this to be non-Nothing. In FullText and Wildcards mode, every $ is
  ''' doubled first so that it is written literally.
  ''' </summary>
  Public Property ReplacePattern() As String
    <DebuggerStepThrough()>
    Get
      Return mReplacePattern
    End Get
    <DebuggerStepThrough()>
    Set(ByVal value As String)
      mReplacePattern = value
    End Set
  End Property

  Public Property SearchLocation() As SearchLocations
    <DebuggerStepThrough()>
    Get
      Return mSearchLocation
    End Get
    <DebuggerStepThrough()>
    Set(ByVal value As SearchLocations)
      mSearchLocation = value
    End Set
  End Property

  Public Property ChangeSelection() As Boolean
    <DebuggerStepThrough()>
    Get
      Return mChangeSelection
    End Get
    <DebuggerStepThrough()>
    Set(ByVal value As Boolean)
      mChangeSelection = value
    End Set
  End Property

  Public Property MatchWholeWord() As Boolean
    <DebuggerStepThrough()>
    Get
      Return mMatchWholeWord
    End Get
    <DebuggerStepThrough()>
    Set(ByVal value As Boolean)
      mMatchWholeWord = value
    End Set
  End Property

  Public Property SearchHiddenText() As Boolean
    <DebuggerStepThrough()>
    Get
      Return mSearchHiddenText
    End Get
    <DebuggerStepThrough()>
    Set(ByVal value As Boolean)
      mSearchHiddenText = value
    End Set
  End Property

  Public Property FindReplaceMethod() As SearchAlgorithm
    <DebuggerStepThrough()>
    Get
      Return mFindReplaceMethod
    End Get
    <DebuggerStepThrough()>
    Set(ByVal value As SearchAlgorithm)
      mFindReplaceMethod = value
    End Set
  End Property


  Public Property SearchCaseSensitive() As Boolean
    <DebuggerStepThrough()>
    Get
      Return mCaseSensitive
    End Get
    <DebuggerStepThrough()>
    Set(ByVal value As Boolean)
      mCaseSensitive = value
    End Set
  End Property

  Public Property SearchUp() As Boolean
    <DebuggerStepThrough()>
    Get
      Return mSearchUp
    End Get
    <DebuggerStepThrough()>
    Set(ByVal value As Boolean)
      mSearchUp = value
    End Set
  End Property


  Public Property BytesPerWord() As Integer
    <DebuggerStepThrough()>
    Get
      Return mBytesPerWord
    End Get
    <DebuggerStepThrough()>
    Set(ByVal value As Integer)
      mBytesPerWord = value
    End Set
  End Property

  Public Property ByteOrder() As Bridalio.Shared.BxTypes.BxByteOrder
    <DebuggerStepThrough()>
    Get
      Return mByteOrder
    End Get
    <DebuggerStepThrough()>
    Set(ByVal value As Bridalio.Shared.BxTypes.BxByteOrder)
      mByteOrder = value
    End Set
  End Property

  ''' <summary>
  ''' Shallow copy of all eleven properties. Sharing the strings is harmless because .NET strings
  ''' are immutable.
  ''' </summary>
  Public Function Clone() As BxFindReplaceOptions
    Return New BxFindReplaceOptions() With {
      .FindReplaceMethod = FindReplaceMethod, _
      .MatchWholeWord = MatchWholeWord, _
      .ChangeSelection = ChangeSelection, _
      .ReplacePattern = ReplacePattern, _
      .SearchPattern = SearchPattern, _
      .SearchCaseSensitive = SearchCaseSensitive, _
      .SearchHiddenText = SearchHiddenText, _
      .SearchUp = SearchUp, _
      .SearchLocation = SearchLocation, _
      .BytesPerWord = BytesPerWord,
      .ByteOrder = ByteOrder
    }
  End Function

#End Region

#Region "Equality & Order"

  ''' <summary>
  ''' Returns 0 when all eleven properties match and 1 for any difference, so it only tests equality
  ''' and gives no order. When two instances differ, a.CompareTo(b) and b.CompareTo(a) are both 1.
  ''' The other instance must not be Nothing, because its properties are read directly.
  ''' </summary>
  Public Function CompareTo(ByVal other As BxFindReplaceOptions) As Integer Implements IComparable(Of BxFindReplaceOptions).CompareTo
    If (Me.ChangeSelection <> other.ChangeSelection) OrElse
        (Me.FindReplaceMethod <> other.FindReplaceMethod) OrElse
        (Me.MatchWholeWord <> other.MatchWholeWord) OrElse
        (Me.ReplacePattern <> other.ReplacePattern) OrElse
        (Me.SearchCaseSensitive <> other.SearchCaseSensitive) OrElse
        (Me.SearchHiddenText <> other.SearchHiddenText) OrElse
        (Me.SearchLocation <> other.SearchLocation) OrElse
        (Me.SearchPattern <> other.SearchPattern) OrElse
        (Me.SearchUp <> other.SearchUp) OrElse
        (Me.BytesPerWord <> other.BytesPerWord) OrElse
        (Me.ByteOrder <> other.ByteOrder) Then
      Return 1
    End If

    Return 0
  End Function

  ''' <summary>
  ''' Delegates to x.CompareTo(y), so x must not be Nothing.
  ''' </summary>
  Public Overloads Function Equals(ByVal x As BxFindReplaceOptions, ByVal y As BxFindReplaceOptions) As Boolean Implements IEqualityComparer(Of BxFindReplaceOptions).Equals
    Return (x.CompareTo(y) = 0)
  End Function

  ''' <summary>
  ''' Nothing, or any object of another type, is unequal.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If TypeOf obj Is BxFindReplaceOptions Then
      Return CompareTo(CType(obj, BxFindReplaceOptions)) = 0
    End If
    Return False
  End Function

  ''' <summary>
  ''' Returns the same constant for every instance, which keeps it consistent with CompareTo-based
  ''' equality. Hash-based collections then rely on Equals to tell items apart.
  ''' </summary>
  Public Overloads Function GetHashCode(ByVal obj As BxFindReplaceOptions) As Integer Implements IEqualityComparer(Of BxFindReplaceOptions).GetHashCode
    Return -1
  End Function

  ''' <summary>
  ''' Matches GetHashCode(obj), so instances that are equal under Equals(Object) hash alike.
  ''' </summary>
  Public Overrides Function GetHashCode() As Integer
    Return -1
  End Function

#End Region
End Class


End Namespace
#End Region
