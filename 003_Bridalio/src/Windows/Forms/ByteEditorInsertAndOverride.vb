' Turns one typed hex digit in the byte editor into an undoable document change. Execute tries its
' cases in order and takes the first that applies: append a word at the append address, replace a
' selection, insert a word at a word start, insert at the end of the document, or overwrite one
' nibble of the byte under the caret. Most paths build a full word from the digit with
' NumberToLeftBoundedBytes, which fills the rest of the word with zeros and applies the document's
' byte order. Each path records the old and new caret positions, passes them with the bytes to
' hed.CreateModification and then runs the result through Document.AddAndExecute.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports Bridalio.[Shared]

Namespace Windows.Forms
    <ComVisible(True)> _
    Public Class ByteEditorInsertAndOverride : Inherits UIEditViewCommand
        ''' <summary>
        ''' The owner typed as UIByteEditor, used for CaretIsInSecondNibble, IsCaretAtWordBeginning,
        ''' ColumnsPerLine and PositionToClient.
        ''' </summary>
        Private byteEd As UIByteEditor
        ''' <summary>
        ''' The typed digit value. It is formatted as hex to build a word, and the nibble paths
        ''' shift and mask it as a 4-bit value.
        ''' </summary>
        Private data As Integer

        ''' <summary>
        ''' Creates a new command bound to the same editor and digit value.
        ''' </summary>
        Public Overrides Function Clone() As [Shared].IBxAction
            Return New ByteEditorInsertAndOverride(byteEd, data)
        End Function

        ''' <summary>
        ''' Builds one word whose most significant hex digit is data and whose other digits are
        ''' zero. The hex text of data gets ed.CharsPerWord - 1 zeros appended and is parsed as an
        ''' unsigned value of hed.BytesPerWord bytes. For example, data 5 with 2-byte words and 4
        ''' chars per word gives "5000", which is &amp;H5000, and BitConverter returns its bytes in
        ''' host order. A failed parse returns an empty array, and word sizes other than 1, 2, 4 and
        ''' 8 throw NotSupportedException.
        ''' </summary>
        Private Function NumberToLeftBoundedBytes() As Byte()
            Dim valueStr As String = data.ToString("X") & New String("0"c, ed.CharsPerWord - 1)
            Dim bytes As Byte()
            Select Case hed.BytesPerWord
                Case 1
                    Dim result As Byte
                    If Byte.TryParse(valueStr, Globalization.NumberStyles.HexNumber, System.Threading.Thread.CurrentThread.CurrentUICulture, result) Then
                        bytes = New Byte() {result}
                    Else
                        bytes = New Byte() {}
                    End If
                Case 2
                    Dim result As UInt16
                    If UInt16.TryParse(valueStr, Globalization.NumberStyles.HexNumber, System.Threading.Thread.CurrentThread.CurrentUICulture, result) Then
                        bytes = BitConverter.GetBytes(result)
                    Else
                        bytes = New Byte() {}
                    End If
                Case 4
                    Dim result As UInt32
                    If UInt32.TryParse(valueStr, Globalization.NumberStyles.HexNumber, System.Threading.Thread.CurrentThread.CurrentUICulture, result) Then
                        bytes = BitConverter.GetBytes(result)
                    Else
                        bytes = New Byte() {}
                    End If
                Case 8
                    Dim result As UInt64
                    If UInt64.TryParse(valueStr, Globalization.NumberStyles.HexNumber, System.Threading.Thread.CurrentThread.CurrentUICulture, result) Then
                        bytes = BitConverter.GetBytes(result)
                    Else
                        bytes = New Byte() {}
                    End If
                Case Else
                    Throw New NotSupportedException("Unable to create as byte representation for wordlength other than 1,2,4,8 bytes")
            End Select
            ' BitConverter gives host order, so on a little-endian host a big-endian document
            ' needs the bytes reversed. With that reversal, &H5000 is stored as 50 00.
            If BitConverter.IsLittleEndian AndAlso hed.ByteOrder = [Shared].BxTypes.BxByteOrder.BigEndian Then
                Array.Reverse(bytes)
            End If
            Return bytes
        End Function

        Private Function StrRepresentationOfNumberToBytes(ByVal value As String) As Byte()
            Dim bytes As Byte() = New Byte() {}
            Select Case hed.BytesPerWord
                Case 1
                    Dim result As Byte
                    If Byte.TryParse(value, Globalization.NumberStyles.HexNumber, System.Threading.Thread.CurrentThread.CurrentUICulture, result) Then
                        bytes = New Byte() {result}
                    End If
                Case 2
                    Dim result As UInt16
                    If UInt16.TryParse(value, Globalization.NumberStyles.HexNumber, System.Threading.Thread.CurrentThread.CurrentUICulture, result) Then
                        bytes = BitConverter.GetBytes(result)
                    End If
                Case 4
                    Dim result As UInt32
                    If UInt32.TryParse(value, Globalization.NumberStyles.HexNumber, System.Threading.Thread.CurrentThread.CurrentUICulture, result) Then
                        bytes = BitConverter.GetBytes(result)
                    End If
                Case 8
                    Dim result As UInt64
                    If UInt64.TryParse(value, Globalization.NumberStyles.HexNumber, System.Threading.Thread.CurrentThread.CurrentUICulture, result) Then
                        bytes = BitConverter.GetBytes(result)
                    End If
                Case Else
                    Throw New NotSupportedException("Unable to create as byte representation for wordlength other than 1,2,4,8 bytes")
            End Select
            If hed.ByteOrder <> [Shared].BxTypes.BxByteOrder.LittleEndian Then
                If BitConverter.IsLittleEndian Then
                    Array.Reverse(bytes)
                End If
            End If
            Return bytes
        End Function

        Private Function GetStringRepresentationOfNumberUnderCaret() As String
            Dim wordOffset As Long = ed.OffsetOfCurrentWord
            Dim bytes As Byte() = New Byte(hed.BytesPerWord - 1) {}
            Me.Document.Read(wordOffset, bytes, 0, hed.BytesPerWord)
            If hed.ByteOrder <> [Shared].BxTypes.BxByteOrder.LittleEndian Then
                If BitConverter.IsLittleEndian Then
                    Array.Reverse(bytes)
                End If
            End If
            Dim result As String = ""
            Select Case hed.BytesPerWord
                Case 1
                    result = bytes(0).ToString("X2")
                Case 2
                    result = BitConverter.ToUInt16(bytes, 0).ToString("X4")
                Case 4
                    result = BitConverter.ToUInt32(bytes, 0).ToString("X8")
                Case 8
                    result = BitConverter.ToUInt64(bytes, 0).ToString("X16")
            End Select
            Return result
        End Function


        ''' <summary>
        ''' Appends one word at the document's append address. Every byte starts as
        ''' hed.Document.InitValue, and then the high nibble of the first byte is replaced by data
        ''' while its low nibble is kept. For little-endian documents the array is reversed, so that
        ''' byte ends up last. The new caret position is one column right of the word position for
        ''' the append address, and both positions are passed to CreateModification.
        ''' </summary>
        Private Sub AppendANewWord()
            Dim initValues(hed.BytesPerWord - 1) As Byte
            For i As Integer = 0 To initValues.GetUpperBound(0)
                initValues(i) = hed.Document.InitValue
            Next
            ' Example: InitValue &HFF with data 7 becomes &H0F after the mask and &H7F after the
            ' Or.
            initValues(0) = initValues(0) And &HF
            initValues(0) = initValues(0) Or (Me.data << 4 And &HF0)
            If hed.ByteOrder = [Shared].BxTypes.BxByteOrder.LittleEndian Then
                Array.Reverse(initValues)
            End If
            Dim newPos As [Shared].BxTypes.BxPosition = hed.AddressToLeftWordPosition(Me.Document.AppendAddress)
            newPos.Column += 1
            Dim oldPos As [Shared].BxTypes.BxPosition = hed.Caret.Position
            Dim offset As Long = 0
            Dim newValuesOffset As Long = hed.AddressToOffset(Me.Document.AppendAddress)
            Dim modification As [Shared].IUndoableBxAction = hed.CreateModification(offset, initValues, newValuesOffset, "typeing", BxHexeditorDocumentModificationType.Typeing, oldPos, newPos)
            Me.Document.AddAndExecute(modification)
        End Sub

        ''' <summary>
        ''' Only one path runs per keystroke. The tests are checked in order, so a selection always
        ''' wins over the insert and nibble paths.
        ''' </summary>
        Public Overrides Sub Execute()
            Dim offsetOfCaret As Long = hed.Caret.Offset
            Dim leftOffsetOfWord As Long = hed.OffsetToLeftOffsetOfWord(offsetOfCaret)
            Dim rightOffsetOfWord As Long = hed.OffsetToRightOffsetOfWord(offsetOfCaret)
            Dim firstOffsetOfWord As Long = hed.OffsetToFirstOffsetOfWord(offsetOfCaret)

            ' With no selection and the caret on the append address, a new word is appended and
            ' the command returns. If appending throws, the exception is swallowed and the
            ' keystroke falls through to the tests below.
            If hed.SelectionManager.SelectionLength = 0 AndAlso hed.Caret.ResideOnAppendAddress() Then
                'Data should be added to the end of file
                Try
                    AppendANewWord()
                    Return
                Catch ex As Exception
                End Try
            End If

            ' A selection of any length is replaced by one word built from data. The new caret
            ' position is one column right of the position of the selection's first offset.
            If sm.SelectionLength <> 0 Then
                'Scenario 1:
                'Override selected byte sequence
                Dim targetAddress As Long = sm.FirstAddress
                Dim oldPos As BxTypes.BxPosition = car.Position
                Dim newPos As BxTypes.BxPosition = ed.OffsetToColumnLine(sm.SelectedSpanOffsetBased.First)
                Dim newByte As Byte() = NumberToLeftBoundedBytes()

                newPos.Column += 1
                Dim modification As [Shared].IUndoableBxAction = Nothing

                ' Selections longer than 10 MiB (10,485,760 bytes) are passed by length rather
                ' than through sm.SelectedBytes, so the selected content is not fetched into an
                ' array.
                If (sm.SelectedSpanOffsetBased.AbsLength > 1024 * 1024 * 10) Then
                    modification = hed.CreateModification(sm.SelectedSpanOffsetBased.AbsLength, newByte, sm.SelectedSpanOffsetBased.First, "Typing", BxHexeditorDocumentModificationType.Typeing, oldPos, newPos)
                Else
                    modification = hed.CreateModification(sm.SelectedBytes, newByte, sm.SelectedSpanOffsetBased.First, "Typeing", BxHexeditorDocumentModificationType.Typeing, oldPos, newPos)
                End If
                ' A failed parse (empty word) leaves the document unchanged. After a successful
                ' change, the selection is collapsed to zero length at the address captured before
                ' the change, with AutoUpdateCaretPosition switched off around the call.
                If newByte.Length > 0 Then
                    If Me.Document.AddAndExecute(modification) Then
                        sm.AutoUpdateCaretPosition = False
                        sm.Select(targetAddress, 0)
                        sm.AutoUpdateCaretPosition = True
                    End If
                End If
            ElseIf car.Mode = BxCaretMode.Insert AndAlso ed.IsCaretAtWordBeginning AndAlso Not byteEd.CaretIsInSecondNibble Then
                'Insert a byte sequence at the current caret Position
                Dim targetOffset As Long = sm.SelectedSpanOffsetBased.First
                ' This path is reached in insert mode when the caret is at a word start and not on
                ' the second nibble. A whole new word is inserted at the start of
                ' sm.SelectedSpanOffsetBased, replacing no bytes, and nothing happens if the parse
                ' failed.
                Dim newByte As Byte() = NumberToLeftBoundedBytes()
                If newByte.Length > 0 Then
                    Dim oldPos As BxTypes.BxPosition = car.Position
                    Dim newPos As BxTypes.BxPosition
                    ' The caret target is one column right. It wraps to column 0 of the next line
                    ' once the column reaches byteEd.ColumnsPerLine: with 16 columns, column 16
                    ' becomes (line + 1, 0) and column 3 becomes column 4.
                    If oldPos.Column >= byteEd.ColumnsPerLine Then
                        newPos = New BxTypes.BxPosition(oldPos.Line + 1, 0)
                    Else
                        newPos = New BxTypes.BxPosition(oldPos.Line, oldPos.Column + 1)
                    End If

                    Dim modification As [Shared].IUndoableBxAction = hed.CreateModification(New Byte() {}, newByte, targetOffset, "Typeing", BxHexeditorDocumentModificationType.Typeing, oldPos, newPos)
                    Me.Document.AddAndExecute(modification)
                End If
            ElseIf Document.ByteCount = 0 OrElse _
                hed.Caret.Offset >= Document.ByteCount AndAlso _
                hed.OffsetToLeftOffsetOfWord(Document.ByteCount) = hed.Caret.Offset Then

                ' This path is reached when the document is empty, or when the caret is at or past
                ' ByteCount and equals hed.OffsetToLeftOffsetOfWord(ByteCount). AndAlso binds
                ' tighter than OrElse, so those last two tests must hold together.
                Dim targetOffset As Long
                Dim oldPos As BxTypes.BxPosition
                Dim newPos As BxTypes.BxPosition
                Dim newByte As Byte()
                Dim oldCaretOffset As Long
                ' For little-endian documents, the insert offset is the left word offset of
                ' ByteCount minus BytesPerWord - 1. For example, a left offset of 11 with 4-byte
                ' words gives 8.
                If hed.ByteOrder = [Shared].BxTypes.BxByteOrder.LittleEndian Then
                    'Insert a byte sequence at the current caret Position
                    targetOffset = (hed.OffsetToLeftOffsetOfWord(Document.ByteCount) - (hed.BytesPerWord - 1))
                    oldPos = car.Position
                    oldCaretOffset = hed.Caret.Offset
                    ' The caret is stepped right with UIEditorCaretRight before the modification
                    ' runs. The modification still records the position from before the step and
                    ' that position one column further right.
                    Dim caretRight As New UIEditorCaretRight(ed)
                    caretRight.Execute()
                    newPos = oldPos
                    newPos.Column += 1

                    newByte = NumberToLeftBoundedBytes()
                    ' On a little-endian host the word arrives low byte first, and reversing it
                    ' puts the byte holding data first, so &H5000 is written as 50 00.
                    Array.Reverse(newByte)
                    Dim modification As [Shared].IUndoableBxAction = hed.CreateModification(New Byte() {}, newByte, targetOffset, "Typeing", BxHexeditorDocumentModificationType.Typeing, oldPos, newPos)
                    Me.Document.AddAndExecute(modification)
                    ' Unless the document now holds exactly one word, the selection start is set
                    ' one offset before the caret offset captured before the step.
                    If hed.Document.ByteCount <> hed.BytesPerWord Then
                        If (hed.BytesPerWord > 0) Then
                            hed.SelectionManager.SelectionStartOffsetBased = (oldCaretOffset - 1)
                        Else
                            hed.SelectionManager.SelectionStartOffsetBased = (oldCaretOffset + 1)
                        End If
                    End If

                    ' The caret is then placed explicitly at newPos, converted to client
                    ' coordinates by byteEd.PositionToClient.
                    hed.Caret.UpdateCaretPosition(byteEd.PositionToClient(newPos), newPos.Line, newPos.Column)
                Else
                    ' For other byte orders, the word is inserted at the start of
                    ' sm.SelectedSpanOffsetBased, replacing no bytes. A failed parse skips both
                    ' the insert and the caret step.
                    Dim targetAddress As Long = sm.SelectedSpanOffsetBased.First
                    Dim newByte2 As Byte() = NumberToLeftBoundedBytes()
                    If newByte2.Length > 0 Then
                        Dim oldPosition As BxTypes.BxPosition = car.Position
                        Dim oldCaretOffset2 As Long = hed.Caret.Offset
                        Dim caretRight As New UIEditorCaretRight(ed)
                        caretRight.Execute()
                        Dim newPos2 As BxTypes.BxPosition = oldPosition
                        newPos2.Column += 1
                        Dim modification As [Shared].IUndoableBxAction = hed.CreateModification(New Byte() {}, newByte2, targetAddress, "Typeing", BxHexeditorDocumentModificationType.Typeing, oldPosition, newPos2)
                        Me.Document.AddAndExecute(modification)
                        If hed.ByteOrder = [Shared].BxTypes.BxByteOrder.LittleEndian Then
                            hed.SelectionManager.SelectionStartOffsetBased = (oldCaretOffset2 + (hed.BytesPerWord - 1))
                        End If
                        hed.Caret.UpdateCaretPosition(byteEd.PositionToClient(newPos2), newPos2.Line, newPos2.Column)
                    End If
                End If
            ElseIf car.Mode = BxCaretMode.OverWrite OrElse _
                car.Mode = BxCaretMode.Insert AndAlso Not byteEd.IsCaretAtWordBeginning Then
                'Caret is somewhere in the left or the right nibble
                'override the byte sub word according to the caret position
                Dim oldByte As Integer = hed.Document.Read(hed.Caret.Offset)
                ' This path is reached in overwrite mode, or in insert mode when byteEd reports
                ' the caret is not at a word start.
                Dim newByte As Integer = oldByte
                ' On the second nibble the high nibble is kept, so &H3A with data 7 becomes &H37.
                ' Otherwise the low nibble is kept and data moves up four bits, so &H3A becomes
                ' &H7A. If data exceeds 15 on the first nibble the result passes 255, and CByte
                ' throws OverflowException.
                If byteEd.CaretIsInSecondNibble Then
                    newByte = newByte And &HF0
                    newByte = newByte Or data
                Else
                    newByte = newByte And &HF
                    newByte = newByte Or (data << 4)
                End If
                Dim oldCaretAddress As Long = hed.Caret.Address
                Dim oldPos As BxTypes.BxPosition = Me.car.Position
                Dim targetOffset As Long = car.Offset
                ' The caret advances one column before the modification is built, wrapping from
                ' the last column (ed.ColumnsPerLine - 1) to column 0 of the next line.
                If car.ColumnNumber = ed.ColumnsPerLine - 1 Then
                    car.Position = New BxTypes.BxPosition(car.LineNumber + 1, 0)
                Else
                    car.Position = New BxTypes.BxPosition(car.LineNumber, car.ColumnNumber + 1)
                End If
                Dim newPos As BxTypes.BxPosition = car.Position
                Dim newByte2 As Byte() = New Byte() {CByte(newByte)}
                Dim newCaretAddress As Long = hed.PositionToAddress(newPos)
                ' If the step changed the caret address, the selection is collapsed at the new
                ' address, with AutoUpdateCaretPosition off during the call.
                If oldCaretAddress <> newCaretAddress Then
                    sm.AutoUpdateCaretPosition = False
                    sm.Select(newCaretAddress, 0)
                    sm.AutoUpdateCaretPosition = True
                End If
                Dim emptyArray As Byte() = New Byte() {}
                ' The modification swaps exactly one byte, old for new, at the caret offset
                ' captured before the step.
                Dim modification As [Shared].IUndoableBxAction = hed.CreateModification(New Byte() {CByte(oldByte)}, newByte2, targetOffset, "Typeing", BxHexeditorDocumentModificationType.Typeing, oldPos, newPos)
                Me.Document.AddAndExecute(modification)
            End If
        End Sub

        ''' <summary>
        ''' The base command and byteEd share the same owner, and data is stored without a range
        ''' check.
        ''' </summary>
        Public Sub New(ByVal owner As UIByteEditor, ByVal data As Integer)
            MyBase.New(owner)
            Me.data = data
            byteEd = owner
        End Sub
    End Class
End Namespace
