' Fills the current selection with a repeating sequence of words. Execute shows
' FillSequentialDialog with limits sized to BytesPerWord and passes start, end, direction, step
' and overflow choice to PerformSequenceFillAtDocument. That method first sets _maximumValueMask,
' which GetNextSequenceValue needs for every step. It then writes each value through
' ConvertNumberToByteArray in the editor's byte order. Selections up to 10 MiB become one undoable
' Replace modification. Larger ones, once the user confirms, are written block by block straight
' into the document, with a progress message and Escape to abort.
Imports Bridalio.Shared
Imports Bridalio.Shared.Utitilities
Imports Bridalio.Shared.Number
Imports Bridalio.Localizer

Namespace Windows.Forms
    <Runtime.InteropServices.ComVisible(True)> _
    Public Class BxHexeditorOpenFillSequencialDialog
        Inherits HexeditorCommandAction

        Public Sub New(ByVal owner As BxHexeditor)
            MyBase.New(owner)
        End Sub

        Public Overrides Function Clone() As Bridalio.Shared.IBxAction
            Return New BxHexeditorOpenFillSequencialDialog(Me.Hexeditor)
        End Function

        Public Overrides Sub Execute()
            Using dia As New FillSequentialDialog
                With dia
                    .LblRange.Text = Hexeditor.SelectionManager.GetRangeString
                    ' Caps the start box at the largest unsigned value of one word. For 3-byte
                    ' words no case sets a limit, so the box keeps whatever maximum it already
                    ' has.
                    Select Case (Hexeditor.BytesPerWord)
                        Case 1
                            .BxNumberBox1.Maximum = &HFFUL
                        Case 2
                            .BxNumberBox1.Maximum = &HFFFFUL
                        Case 4
                            .BxNumberBox1.Maximum = &HFFFFFFFFUL
                        Case 8
                            .BxNumberBox1.Maximum = &HFFFFFFFFFFFFFFFFUL
                        Case 3
                    End Select

                    .BxNumberBox1.Minimum = 0

                    ' The end and step boxes take the same limit as the start box, so no entered
                    ' value exceeds one word.
                    .BxNumberBox2.Maximum = .BxNumberBox1.Maximum
                    .BxNumberBox2.Minimum = 0

                    .BxNumberBox3.Maximum = .BxNumberBox1.Maximum
                    .BxNumberBox3.Minimum = 0

                    If (.ShowDialog = System.Windows.Forms.DialogResult.OK) Then
                        ' Box 1 is the sequence start, box 2 its end and box 3 the step;
                        ' BxCheckBox1 selects a descending step.
                        PerformSequenceFillAtDocument(Hexeditor.BytesPerWord, .BxNumberBox1.Value, .BxNumberBox2.Value, .BxCheckBox1.Checked, .BxNumberBox3.Value, .ChkAllowOverflow.Checked)

                        Me.Hexeditor.CompleteInvalidate()
                    End If
                End With
            End Using

        End Sub
        Private Function GetMaximumValue(ByVal base As BxTypes.BxWordLength) As Long
            Select Case (base)
                Case BxTypes.BxWordLength.Int8
                    Return &HFF
                Case BxTypes.BxWordLength.Int16
                    Return &HFFFF
                Case BxTypes.BxWordLength.Int32
                    Return &HFFFFFFFFL
                Case BxTypes.BxWordLength.Int64
                    Return Long.MaxValue
                Case BxTypes.BxWordLength.Int24
            End Select
        End Function
        Private Shared Function ValidateCurrentValue(ByVal allowOverflow As Boolean, ByVal currentValue As Long, ByVal maxval As Long) As Long
            If (allowOverflow = False) Then
                Return Math.Min(currentValue, maxval)
            End If
            Return currentValue
        End Function

        Private Shared Sub SetNextValue(ByVal sequenceStart As Long, ByVal sequenceEnd As Long, ByVal sequenceStep As Long, ByRef currentValue As Long)

            currentValue += sequenceStep
            If (currentValue > sequenceEnd) Then
                currentValue = sequenceStart
            End If

        End Sub

        ''' <summary>
        ''' Holds the all-ones value for the current word length. GetNextSequenceValue masks with
        ''' it, so SetupMaxValBitmask has to run before any sequence step.
        ''' </summary>
        Private _maximumValueMask As ULong
        ''' <summary>
        ''' Returns the value that follows currentValue. On an ascending run with start &lt;= end, a
        ''' value past the end either clamps to the end or, with overflow allowed, wraps by
        ''' subtracting end + 1. For example, with start 0, end &amp;HFF, step 3 and mask &amp;HFF,
        ''' the value &amp;HFE becomes &amp;H101, and &amp;H101 - &amp;H100 = 1. On a descending
        ''' run, a step larger than the value yields 0, or with overflow the masked bits of value
        ''' minus end.
        ''' </summary>
        Private Function GetNextSequenceValue(ByVal currentValue As ULong, ByVal sequenceStart As ULong, _
                              ByVal sequenceEnd As ULong, ByVal minusStep As Boolean, _
                              ByVal sequenceStep As ULong, ByVal allowOverflow As Boolean) As ULong

            'sub step
            If (minusStep) Then
                'clamp or sub higher val to min*o
                If (currentValue < sequenceStep) Then
                    If (allowOverflow) Then
                        ' For example, with current 2, end &HFF and mask &HFF: 2 - 255 = -253, and
                        ' its two's-complement bytes masked with &HFF give 3.
                        currentValue = BitConverter.ToUInt64(BitConverter.GetBytes(CType(CLng(currentValue) - sequenceEnd, Long)), 0) And _maximumValueMask
                    Else
                        currentValue = 0
                    End If
                Else
                    ' A descending step that fits is a plain subtraction and is not compared
                    ' against the start or the end.
                    currentValue -= sequenceStep
                End If
                'add step
            Else
                currentValue += sequenceStep

                ' An end below the start means the run passes the word maximum and wraps through
                ' zero. For example, with start &HF0, end &H10, step &H10 and mask &HFF, the
                ' restart value is &H20. &HF0 goes to &H100, masked to 0, then &H10, then &H20,
                ' which matches and jumps back to &HF0. Only an exact match restarts, so a step
                ' that skips over that value keeps counting.
                If (sequenceEnd < sequenceStart) Then
                    Dim overflow As ULong = (sequenceEnd + sequenceStep) And _maximumValueMask
                    currentValue = currentValue And _maximumValueMask
                    If (currentValue = overflow) Then
                        currentValue = sequenceStart
                    End If
                ElseIf (currentValue > sequenceEnd) Then
                    'when clamping and overflow is allowed make only one step when that would touch the start / min val
                    If (allowOverflow) Then
                        currentValue = CType(currentValue - (sequenceEnd + 1), ULong)
                    Else
                        ' Without overflow the value sticks at the end: end + step is past the end
                        ' again, so every later word repeats it.
                        currentValue = sequenceEnd
                    End If
                    ' Both branches mask the result, so the value never exceeds one word.
                    currentValue = currentValue And _maximumValueMask
                End If
            End If
            Return currentValue
        End Function

        ''' <summary>
        ''' Word lengths other than 1, 2, 3, 4 and 8 leave the mask unchanged. On first use that
        ''' mask is 0.
        ''' </summary>
        Private Sub SetupMaxValBitmask(ByVal wordLen As Integer)
            Select Case wordLen
                Case 1 : _maximumValueMask = &HFFUL
                Case 2 : _maximumValueMask = &HFFFFUL
                Case 3 : _maximumValueMask = &HFFFFFFUL
                Case 4 : _maximumValueMask = &HFFFFFFFFUL
                Case 8 : _maximumValueMask = &HFFFFFFFFFFFFFFFFUL
            End Select

        End Sub
        Private Sub PerformSequenceFillAtDocument(ByVal wordLen As Integer, _
                                      ByVal sequenceStart As ULong, _
                                      ByVal sequenceEnd As ULong, _
                                      ByVal minusStep As Boolean, _
                                      ByVal sequenceStep As ULong, _
                                      ByVal allowOverflow As Boolean)


            'setup mask variable for value validation
            SetupMaxValBitmask(wordLen)

            'setup the first seuqence value
            Dim sequenceVal As ULong = sequenceStart
            '10485760 = 1024*1024*10 = 10 Mio
            If (Hexeditor.SelectionManager.SelectedSpanOffsetBased.AbsLength > 10485760) Then
                ' Above 10 MiB the undo history is skipped. The user is asked first, and any
                ' answer except No proceeds, with the writes going straight into the document.
                If (MsgBox(StringProvider.Strings.HexEditor.Messages.UnableToUndoOperation, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Application.Info.ProductName) <> MsgBoxResult.No) Then
                    'create the buffer that takes the values of each block
                    Dim buff() As Byte = New Byte(&HFFFF) {}
                    'backup important variables which get overwritten
                    Dim oldText As String = StringProvider.Strings.HexEditor.FillSelectionSequential
                    With Hexeditor
                        'get selection length
                        Dim selectionlen As Long = .SelectionManager.SelectedSpanOffsetBased.AbsLength
                        'get last selected byte
                        Dim selLast As Long = .SelectionManager.SelectedSpanOffsetBased.Last
                        Dim selStart As Long = .SelectionManager.SelectedSpanOffsetBased.First
                        'get document byte count
                        Dim documentlen As Long = .Document.ByteCount
                        'initialize and start the Watch for updating the hexeditor in a reasonable interval
                        Dim watch As New BxStopWatch()
                        watch.Start()

                        ' The buffer holds whole words, and each block is filled where the last ended, so
                        ' the blocks give the same sequence as a small selection.
                        Dim over = CInt(buff.Length Mod wordLen)
                        ' Trims the 65536-byte buffer to whole words. For 3-byte words, 65536 mod
                        ' 3 = 1, which leaves 65535 bytes; for 1, 2, 4 and 8 the buffer stays
                        ' whole.
                        ReDim Preserve buff(buff.Length - over - 1)

                        ' Each pass refills the whole buffer and advances sequenceVal, then writes
                        ' only as much as the selection still needs.
                        While Not selectionlen <= 0
                            'write number and increase sequence value
                            For i As Integer = 0 To buff.Length - 1 Step wordLen
                                Dim newValData As Byte() = ConvertNumberToByteArray(sequenceVal, wordLen, Hexeditor.ByteOrder)
                                Buffer.BlockCopy(newValData, 0, buff, i, Math.Min(newValData.Length, buff.Length - i))
                                sequenceVal = GetNextSequenceValue(sequenceVal, sequenceStart, sequenceEnd, minusStep, sequenceStep, allowOverflow)
                            Next
                            If selectionlen > buff.Length Then
                                .Document.Write(selStart, buff, 0, buff.Length)

                                selectionlen -= buff.Length
                                selStart += buff.Length

                            Else
                                ' The last pass writes only the remaining count, which is at most
                                ' the buffer length and therefore fits an Integer.
                                .Document.Write(selStart, buff, 0, CType(selectionlen, Integer))
                                selStart += selectionlen
                                selectionlen = 0
                            End If

                            ' update the hexeditor in reasonable intervals
                            If (watch.ElapsedTime.TotalMilliseconds > 100) Then
                                ' Progress is measured against the whole document's byte count,
                                ' not the selection. With a 20 MiB document and 5 MiB left, it
                                ' shows 75%.
                                .ShowProgressMessage(String.Format("{0} {1:n2}% ({2})", oldText, 100 - ((selectionlen / documentlen) * 100), StringProvider.Strings.Messages.EscapeToAbort))
                                ' DoEvents repaints and handles input between blocks, so the
                                ' message appears and the Escape key can be read.
                                System.Windows.Forms.Application.DoEvents()
                                If (BxKeyboardInfo.IsDown(System.Windows.Forms.Keys.Escape)) Then
                                    ' Escape ends the loop after the current block; blocks already
                                    ' written stay in the document.
                                    selectionlen = 0
                                End If
                                watch.Restart()
                            End If
                        End While
                        buff = Nothing
                        watch.Stop()
                    End With
                    ' Cleanup runs whether the loop finished or was aborted with Escape.
                    Hexeditor.RemoveProgressMessage()
                    Hexeditor.CompleteInvalidate()
                    Hexeditor.Enabled = True
                End If
            Else
                ' Cloning keeps originalBytes intact for undo while newValues is overwritten word
                ' by word.
                Dim originalBytes As Byte() = hexeditor.SelectionManager.SelectedBytes
                Dim newValues As Byte() = CType(originalBytes.Clone(), Byte())
                For i As Integer = 0 To newValues.Length - 1 Step wordLen
                    Dim newValData As Byte() = ConvertNumberToByteArray(sequenceVal, wordLen, Hexeditor.ByteOrder)
                    ' When the selection length is not a multiple of the word length, the last
                    ' word is cut short. With 10 bytes and 4-byte words, only the first 2 bytes of
                    ' the third converted value are copied.
                    Buffer.BlockCopy(newValData, 0, newValues, i, Math.Min(newValData.Length, newValues.Length - i))
                    sequenceVal = GetNextSequenceValue(sequenceVal, sequenceStart, sequenceEnd, minusStep, sequenceStep, allowOverflow)
                Next
                ' Old and new bytes at the selection start form one Replace modification with the
                ' caret left in place, and AddAndExecute both applies it and records it for undo.
                Dim fillModification As IUndoableBxAction = Hexeditor.CreateModification(originalBytes, newValues, Hexeditor.SelectionManager.SelectedSpanOffsetBased.First, "Inserted Sequence", BxHexeditorDocumentModificationType.Replace, Hexeditor.Caret.Position, Hexeditor.Caret.Position)
                Hexeditor.Document.AddAndExecute(fillModification)
            End If
        End Sub
    End Class
End Namespace
