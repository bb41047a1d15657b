Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
  <ComVisible(True)>
  Public Class DecimalEditorInsertAndOverride
    Inherits UIEditViewCommand

#Region "Attributes"

    Private args As KeyEventArgs

#End Region


#Region "Methods"

    Public Overrides Function Clone() As IBxAction
      Return New DecimalEditorInsertAndOverride(ed, args)
    End Function


    ''' <summary>
    ''' Maps a digit key to its value by subtracting the first key of its row. The D and NumPad rows
    ''' are each contiguous, so Keys.NumPad7 minus Keys.NumPad0 gives 7.
    ''' </summary>
    Private Function GetEnteredNumber() As Integer
      Dim e_char As Integer = CInt(args.KeyData)
      Dim startCharacterValue As Integer

      Select Case args.KeyData
        Case Keys.D0 To Keys.D9
          startCharacterValue = CInt(Keys.D0)
        Case Keys.NumPad0 To Keys.NumPad9
          startCharacterValue = CInt(Keys.NumPad0)
      End Select
      Return e_char - startCharacterValue
    End Function


    Private Function NumberToLeftBoundedBytes(num As Integer) As Byte()
      ' Pads the digit with ed.CharsPerWord - 1 zeros so it lands in the word's leftmost column.
      ' Example: with 3 chars per word, digit 2 becomes "200" and parses to 200, while digit 3
      ' becomes "300", which overflows a Byte and yields an empty array.
      Dim strRepresentation = CStr(num) & New String("0"c, ed.CharsPerWord - 1)

      Return StrRepresentationOfNumberToBytes(strRepresentation)
    End Function


    Private Function StrRepresentationOfNumberToBytes(value As String) As Byte()
      ' Starts empty, so a failed TryParse returns zero bytes, including on overflow; Execute
      ' treats zero bytes as no edit.
      Dim newOverridenBytes() As Byte = {}
      Select Case hed.BytesPerWord
        Case 1 : Dim b As Byte
          If Byte.TryParse(value, b) Then
            newOverridenBytes = {b}
          End If
        Case 2 : Dim w As UInt16
          If UInt16.TryParse(value, w) Then
            newOverridenBytes = BitConverter.GetBytes(w)
          End If
        Case 4 : Dim up As UInt32
          If UInt32.TryParse(value, up) Then
            newOverridenBytes = BitConverter.GetBytes(up)
          End If
        Case 8 : Dim quad As UInt64
          If UInt64.TryParse(value, quad) Then
            newOverridenBytes = BitConverter.GetBytes(quad)
          End If
        Case Else : Throw New NotSupportedException("Unable to create as byte representation for wordlength other than 1,2,4,8 bytes")
      End Select

      ' BitConverter emits machine order, so on a little-endian machine the bytes are reversed
      ' when the document is not little-endian.
      If hed.ByteOrder <> [Shared].BxTypes.BxByteOrder.LittleEndian AndAlso BitConverter.IsLittleEndian Then Array.Reverse(newOverridenBytes)


      Return newOverridenBytes
    End Function


    Private Function GetStringRepresentationOfNumberUnderCaret() As String
      Dim absoluteWordBeginOffset As Long = ed.OffsetOfCurrentWord
      Dim rawNumberBytes(hed.BytesPerWord - 1) As Byte

      Document.Read(absoluteWordBeginOffset, rawNumberBytes, 0, hed.BytesPerWord)
      If hed.ByteOrder <> [Shared].BxTypes.BxByteOrder.LittleEndian AndAlso BitConverter.IsLittleEndian Then Array.Reverse(rawNumberBytes)
      Dim complemtedNumberStr As String = ""

      ' Pads to the widest value of each type (3, 5, 10 or 20 digits) so each caret column maps to
      ' one fixed digit; a one-byte word holding 42 reads "042".
      Select Case hed.BytesPerWord
        Case 1 : complemtedNumberStr = rawNumberBytes(0).ToString("D3")
        Case 2 : complemtedNumberStr = BitConverter.ToUInt16(rawNumberBytes, 0).ToString("D5")
        Case 4 : complemtedNumberStr = BitConverter.ToUInt32(rawNumberBytes, 0).ToString("D10")
        Case 8 : complemtedNumberStr = BitConverter.ToUInt64(rawNumberBytes, 0).ToString("D20")
        Case 3
      End Select
      Return complemtedNumberStr
    End Function


    Public Overrides Sub Execute()
      Dim enteredNumber As Integer = GetEnteredNumber()
      Dim newOverridenBytes() As Byte = NumberToLeftBoundedBytes(enteredNumber)
      If sm.SelectionLengthOffsetBased <> 0 Then
        ' if selection then simple override
        Dim oldPosition As BxTypes.BxPosition = car.Position
        Dim newPosition As BxTypes.BxPosition = ed.OffsetToColumnLine(sm.SelectedSpanOffsetBased.First)
        newPosition.Column += 1

        Dim modification As IUndoableBxAction
        ' Above this length the modification is built from the span length rather than from
        ' sm.SelectedBytes.
        If sm.SelectedSpanOffsetBased.AbsLength > 10485760 Then
          modification = hed.CreateModification(sm.SelectedSpanOffsetBased.AbsLength, newOverridenBytes, sm.SelectedSpanOffsetBased.First, "Typing", BxHexeditorDocumentModificationType.Typeing, oldPosition, newPosition)
        Else
          modification = hed.CreateModification(sm.SelectedBytes, newOverridenBytes, sm.SelectedSpanOffsetBased.First, "Typeing", BxHexeditorDocumentModificationType.Typeing, oldPosition, newPosition)
        End If

        ' The length check comes first, so an overflowing digit leaves document and selection
        ' untouched; the selection collapses only when AddAndExecute succeeds.
        If newOverridenBytes.Length > 0 AndAlso Document.AddAndExecute(modification) Then
          ' resets Selection
          sm.Select(sm.FirstAddress, 0)
        End If
      ElseIf (car.Mode = BxCaretMode.Insert AndAlso ed.IsCaretAtWordBeginning) OrElse
        hed.Caret.Offset = Document.ByteCount Then

        ' Insert mode at a word boundary, or a caret at the document end, inserts a whole new word
        ' here with no bytes removed.
        Dim offset As Long = sm.SelectedSpanOffsetBased.First

        If newOverridenBytes.Length > 0 Then

          Dim oldCarPosition As BxTypes.BxPosition = car.Position
          Dim newCarPosition As BxTypes.BxPosition = oldCarPosition
          newCarPosition.Column += 1

          Dim modification = hed.CreateModification(New Byte() {}, newOverridenBytes, offset, "Typeing", BxHexeditorDocumentModificationType.Typeing, oldCarPosition, newCarPosition)
          Document.AddAndExecute(modification)
        End If
      ElseIf car.Mode = BxCaretMode.OverWrite OrElse Not ed.IsCaretAtWordBeginning Then
        'Bearbeiten des "Digits"
        Dim stateSaveNumberAsString As String = GetStringRepresentationOfNumberUnderCaret()
        ' Das einzusetzende Word holen 
        Dim absoluteWordBeginOffset As Long = ed.OffsetOfCurrentWord
        'Bytes die gelöscht und ersetzt werden müssen

        Dim wordBeginOffset As BxTypes.BxPosition = ed.OffsetToColumnLine(absoluteWordBeginOffset)
        ' Digit index inside the word; a negative index means the caret is left of the word's
        ' first column, and nothing changes.
        Dim positionOfCharOfWordOfFirstWord As Long = car.ColumnNumber - wordBeginOffset.Column
        If positionOfCharOfWordOfFirstWord < 0 Then Exit Sub
        Dim enteredNumberStr As String = enteredNumber.ToString()
        ' Example: "042" with the caret on index 1 and key 9 becomes "092", i.e. 92; key 9 on
        ' index 0 gives "942", which overflows a Byte and is dropped below.
        Dim newOverridenNumberStr As String = stateSaveNumberAsString.Substring(0, CInt(positionOfCharOfWordOfFirstWord)) & enteredNumberStr & stateSaveNumberAsString.Substring(CInt(positionOfCharOfWordOfFirstWord + 1))
        newOverridenBytes = StrRepresentationOfNumberToBytes(newOverridenNumberStr)
        If newOverridenBytes.Length > 0 Then
          Dim oldBytes(hed.BytesPerWord - 1) As Byte
          ' The old word is kept for undo; near the document end fewer bytes may be read, and the
          ' array is trimmed to match.
          Dim m_readBytes As Integer = Me.Document.Read(absoluteWordBeginOffset, oldBytes, 0, hed.BytesPerWord)
          If m_readBytes < oldBytes.Length Then
            ReDim Preserve oldBytes(m_readBytes - 1)
          End If

          Dim carPosition As BxTypes.BxPosition = car.Position
          ' The caret moves before the modification is built so newCarPosition records where
          ' typing continues.
          Dim caretRightCommand = New UIEditorCaretRight(ed)
          caretRightCommand.Execute()
          Dim newCarPosition As BxTypes.BxPosition = car.Position

          Dim modification = hed.CreateModification(oldBytes, newOverridenBytes, absoluteWordBeginOffset, "Typeing", BxHexeditorDocumentModificationType.Typeing, carPosition, newCarPosition)
          Document.AddAndExecute(modification)

        End If
      End If
    End Sub

#End Region

#Region "Constructor"

    Public Sub New(owner As UIEditView, keyDownArgs As KeyEventArgs)
      MyBase.New(owner)
      If keyDownArgs Is Nothing Then Throw New ArgumentNullException("keyDownArgs")
      args = keyDownArgs
    End Sub

#End Region
  End Class

End Namespace
