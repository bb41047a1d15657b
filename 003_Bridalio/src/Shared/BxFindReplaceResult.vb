' Carries the outcome of one find or replace step: whether it hit, the hit's offset and text, the
' text to substitute, and whether the search wrapped past a document end to find it. Only the
' parameterised constructors mark a result as successful. The parameterless one gives the failed
' state, which is shared as Successless.
Imports System.ComponentModel
Imports System.Diagnostics
#Region "Find and Replace"
Namespace [Shared]

Public Class BxFindReplaceResult

  ''' <summary>
  ''' A shared failed result (Success False, Offset -1, empty Text) that BxTextSearcher.Find returns
  ''' when nothing matches.
  ''' </summary>
  Public Shared Successless As New BxFindReplaceResult

  Private mSuccess As Boolean = False
  Private mCrossedDocumentBounds As Boolean
  Private mOffset As Long
  Private mText As String = String.Empty

#Region "Properties"

  Public ReadOnly Property Success() As Boolean
    Get
      Return mSuccess
    End Get
  End Property

  Public Property CrossedDocumentBounds() As Boolean
    <DebuggerStepThrough()>
    Get
      Return mCrossedDocumentBounds
    End Get
    Set(ByVal value As Boolean)
      mCrossedDocumentBounds = value
    End Set
  End Property


  ''' <summary>
  ''' True only for a hit found after wrapping; a failed result is never rounded.
  ''' </summary>
  Public ReadOnly Property Rounded() As Boolean
    <DebuggerStepThrough()>
    Get
      Return CrossedDocumentBounds AndAlso Success
    End Get
  End Property


  Public ReadOnly Property Offset() As Long
    <DebuggerStepThrough()>
    Get
      Return mOffset
    End Get
  End Property


  Public ReadOnly Property Text() As String
    <DebuggerStepThrough()>
    Get
      Return mText
    End Get
  End Property

  Private mReplaceText As String = String.Empty
  Public ReadOnly Property ReplaceText() As String
    <DebuggerStepThrough()>
    Get
      Return mReplaceText
    End Get
  End Property

#End Region

  Public Sub New()
    mOffset = -1
    mCrossedDocumentBounds = False
  End Sub

  <DebuggerStepThrough()>
  Public Sub New(ByVal offset As Long, ByVal text As String)
    ' The replace text defaults to the matched text.
    Me.New(offset, text, False, False, text)
  End Sub

  <DebuggerStepThrough()>
  Public Sub New(ByVal offset As Long, ByVal text As String, ByVal rounded As Boolean)
    ' The single flag becomes CrossedDocumentBounds. Because Success is True, Rounded then reads
    ' the flag back.
    Me.New(offset, text, rounded, rounded, text)
  End Sub

  <DebuggerStepThrough()>
  Public Sub New(ByVal offset As Long, ByVal text As String, ByVal rounded As Boolean, ByVal crossedDocumentBounds As Boolean, ByVal replaceText As String)
    mSuccess = True

    Me.mOffset = offset
    Me.mText = text
    Me.mCrossedDocumentBounds = crossedDocumentBounds
    mReplaceText = replaceText
  End Sub


End Class

End Namespace
#End Region
