' Hex byte pane of the hex editor: each byte is shown as two hex digits, and the caret addresses
' single digits (nibbles). The constructor plugs in this view's line setup, caption, positioning
' and keyboard-command objects. It then subscribes to the owner's LineIndentChanged so the caption
' is rebuilt when indentation changes. Typed hex digits become insert/overwrite actions, and other
' keys fall through to the base view.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UIByteEditor
  Inherits UIEditView

  Private m_Headline As UILine
  Friend InternalLineHandler As LineSetup

  Public Sub New(owner As BxHexeditor)
    MyBase.New(owner)
    Me.InternalLineHandler = New UIByteViewLineSetup(Me)
    Me.SetCaptionFactory(New UIByteEditorDefaultCaptionFactory(Me))
    Me.SetPositioningStrategy(New UIByteEditorNormalPositioning(Me))
    Me.SetKeyboardCommandFactory(New UIByteEditorCommands(Me))

    Me.Header.ForeColor = Me.Hexeditor.AddressColor1

    AddHandler owner.LineIndentChanged, AddressOf Me.LineIndentChanged
  End Sub

  Public Sub LineIndentChanged(sender As Object, e As EventArgs)
    Me.UpdateCaption()
  End Sub


  Private m_MouseDownButtonState As System.Windows.Forms.MouseButtons

  Public Overrides ReadOnly Property ViewType() As UIViewType
    Get
      Return UIViewType.ByteEdit
    End Get
  End Property

  Public Overrides ReadOnly Property FullWordCaretSelection() As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' A caret on the second digit of a byte is not at the word beginning, even if the base check
  ''' agrees.
  ''' </summary>
  Public Overrides ReadOnly Property IsCaretAtWordBeginning() As Boolean
    Get
      Return MyBase.IsCaretAtWordBeginning AndAlso Not Me.CaretIsInSecondNibble
    End Get
  End Property

  ''' <summary>
  ''' Rounds the caret offset down to its word start, e.g. offset 13 with 4 bytes per word gives 13
  ''' - 1 = 12.
  ''' </summary>
  Public Overrides ReadOnly Property OffsetOfCurrentWord() As Long
    Get
      Dim currentOffset As Long = Me.Hexeditor.Caret.Offset
      Dim additionOfLastWord = currentOffset Mod Me.Hexeditor.BytesPerWord
      Return currentOffset - additionOfLastWord
    End Get
  End Property
  ''' <summary>
  ''' Each byte takes two columns, so odd columns are the low (second) hex digit.
  ''' </summary>
  Public ReadOnly Property CaretIsInSecondNibble() As Boolean
    Get
      Return Me.Hexeditor.Caret.ColumnNumber Mod 2 <> 0
    End Get
  End Property

  ''' <summary>
  ''' Maps key codes to nibble values: top-row digits and numpad digits give 0-9, and letters A-F
  ''' give 10-15, e.g. key C (&amp;H43) gives &amp;H43 - &amp;H41 + 10 = 12. On False, data is left
  ''' untouched.
  ''' </summary>
  Private Function IsDataInput(args As System.Windows.Forms.KeyEventArgs, ByRef data As Integer) As Boolean
    Dim keyValue = args.KeyValue
    Dim res As Boolean = True

    If keyValue >= &H30 AndAlso keyValue <= &H39 Then
      'D0 bis D9
      data = (keyValue - &H30) And &HFF
    ElseIf keyValue >= &H41 AndAlso keyValue <= &H46 Then
      'A bis F
      data = (keyValue - &H41 + 10I) And &HFF
    ElseIf keyValue >= &H60 AndAlso keyValue <= &H69 Then
      'NumPad0 bis NumPad9
      data = (keyValue - &H60) And &HFF
    Else
      res = False
    End If

    Return res
  End Function

  Public Overrides Sub ProcessKeyDown(args As System.Windows.Forms.KeyEventArgs)

    Dim val As Integer

    If Me.IsDataInput(args, val) Then
      Dim command = New ByteEditorInsertAndOverride(Me, val)
      DirectCast(command, Bridalio.Shared.IBxAction).Execute()
      Return
    End If

    MyBase.ProcessKeyDown(args)
  End Sub

  Public Overrides Sub Invalidate(dirtyRange As Bridalio.Shared.BxTypes.BxLongSpan)
    MyBase.Invalidate(dirtyRange)
  End Sub

  Friend Sub SetCaretPosition(newOffset As Long, secondNibble As Boolean)
    If newOffset < 0 Then Throw New System.ArgumentOutOfRangeException("newOffset")

    Dim newPosition As Bridalio.Shared.BxTypes.BxPosition = Me.OffsetToColumnLine(newOffset)

    ' Moves to the second digit column of the same byte.
    If (secondNibble) Then newPosition.Column += 1I

    Dim client As Point = Me.PositionToClient(newPosition)
    Me.Hexeditor.Caret.UpdateCaretPosition(client, newPosition.Line, newPosition.Column)
  End Sub

  Friend Function GetCountOfWhitespaces() As Integer
    'Pro Word ein Leerzeichen
    Return Me.Hexeditor.BytesPerLine \ Me.Hexeditor.BytesPerWord + 1
  End Function

  Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
    Return Me.GetPreferredSize(proposedSize, Me.Hexeditor.WordsPerLine)
  End Function

  ''' <summary>
  ''' Uses the current bounds as the proposed size, so only the width is recomputed.
  ''' </summary>
  Public Overrides Function GetPreferredSize(aWordsPerLineValue As Integer) As Size
    Return Me.GetPreferredSize(Me.Bounds.Size, aWordsPerLineValue)
  End Function

  Public Overloads Function GetPreferredSize(proposedSize As Size, aWordsPerLineValue As Integer) As Size
    Dim minPreferredSize As Size = proposedSize
    Dim numberOfWhiteSpaces = Me.GetCountOfWhitespaces()
    ' Two characters per byte plus the separator spaces, e.g. 4 bytes per word, 4 words and 16
    ' bytes per line give 32 + 5 = 37 character widths. The height stays as proposed.
    minPreferredSize.Width = Math.Max(0I, (Me.Hexeditor.CharSize.Width * (2I * Me.Hexeditor.BytesPerWord * aWordsPerLineValue + numberOfWhiteSpaces)))
    Return minPreferredSize
  End Function

  Protected Overrides Function CreateLinePrototype() As UILine
    Return New UIByteEditorLine(Me)
  End Function

  Public Overrides ReadOnly Property CharsPerWord() As Integer
    Get
      Return Me.Hexeditor.BytesPerWord * 2
    End Get
  End Property

  Public Overrides ReadOnly Property ColumnsPerLine() As Integer
    Get
      ' Counts digit columns only; separator spaces are not included.
      Return Me.CharsPerWord * Me.Hexeditor.WordsPerLine
    End Get
  End Property

End Class
End Namespace
