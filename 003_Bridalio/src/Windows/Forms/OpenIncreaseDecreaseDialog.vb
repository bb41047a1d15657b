Imports Bridalio.Shared
Imports Bridalio.Shared.Utitilities
Imports Bridalio.Shared.Number
Imports Bridalio.Localizer

Namespace Windows.Forms
''' <summary>
''' Representes an <see cref="IBxAction"/> wich opens an instance of an <see cref="IncreaseDecreaseDialog"/>.
''' </summary>

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class OpenIncreaseDecreaseDialog
    Inherits HexeditorCommandAction

    Public Overrides Function Clone() As Bridalio.Shared.IBxAction
        Return New OpenIncreaseDecreaseDialog(Me.Hexeditor)
    End Function

    ''' <summary>
    ''' The number box holds only the magnitude and a separate minus-sign flag. The value is negated
    ''' here so that a single signed amount drives both increase and decrease.
    ''' </summary>
    Public Overrides Sub Execute()

        Using dia As New IncreaseDecreaseDialog

            dia.LblRange.Text = Hexeditor.SelectionManager.GetRangeString

            ' The dialog starts with the editor's current word size. The user may change it, and
            ' the word size that is applied is read back from the combo box.
            dia.ComboBox1.WordLength = CType(Hexeditor.BytesPerWord, BxTypes.BxWordLength)
            If (dia.ShowDialog = DialogResult.OK) Then
                Dim value As Long

                value = CType(dia.BxNumberBox1.Value, Long)

                If (dia.BxNumberBox1.MinusSignIsSet) Then
                    value *= -1
                End If
                Dim span As BxTypes.BxLongSpan

                span = Hexeditor.SelectionManager.SelectedSpanOffsetBased

                IncreaseDecreaseByValue(value, span, dia.ComboBox1.WordLength, dia.RadioPercent.Checked, dia.Rounding)
                ' Only the changed span is redrawn.
                Hexeditor.Invalidate(span)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' value is a percent change. For oldValue 200 and value -25, the result is 200 * 0.75 = 150.
    ''' For oldValue 15 and value 10, the result is 16.5: Floor gives 16 and Ceiling gives 17. Any
    ''' other rounding mode leaves the fraction for the caller's conversion to ULong.
    ''' </summary>
    Private Shared Function GetProcentualValue(ByVal value As Long, ByVal rounding As BxRounding, ByVal oldValue As ULong) As Double
        Dim ret As Double
        ret = oldValue * ((100 + value) / 100)
        If (rounding = BxRounding.Floor) Then
            ret = Math.Floor(ret)
        ElseIf (rounding = BxRounding.Ceiling) Then
            ret = Math.Ceiling(ret)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Converts a computed value to ULong, limited to the range 0 to maxValue.
    ''' </summary>
    Private Shared Function ClampToWord(ByVal newValue As Double, ByVal maxValue As ULong) As ULong
        If (newValue <= 0) Then Return 0UL
        If (newValue >= CDbl(maxValue)) Then Return maxValue
        Return CType(newValue, ULong)
    End Function

    ''' <summary>
    ''' Reads the first wordLen bytes of buf with BitConverter, so in the machine's byte order. The
    ''' new value is written back into the same bytes. buf must hold at least 8 bytes, because
    ''' BitConverter.GetBytes of a ULong returns 8 bytes.
    ''' </summary>
    Private Shared Sub PrepareBuffer(ByVal wordLen As BxTypes.BxWordLength, ByVal value As Long, ByVal buf As Byte(), ByVal isPercentValue As Boolean, ByVal rounding As BxRounding)
        Dim val As ULong
        Dim oldVal As ULong
        'get old value and calculate the new one
        Select Case wordLen
            Case BxTypes.BxWordLength.Int8
                oldVal = buf(0)
                If (isPercentValue) Then
                    val = ClampToWord(GetProcentualValue(value, rounding, oldVal), 255UL)
                Else
                    ' The sum is done in Decimal so that a negative value cannot wrap the unsigned
                    ' type. Old 250 + 10 gives 260, which is clamped to 255. Old 3 - 5 gives -2,
                    ' which is clamped to 0.
                    val = CType(Math.Max(0, Math.Min(CType(oldVal, Decimal) + value, 255D)), ULong)
                End If
            Case BxTypes.BxWordLength.Int16
                oldVal = BitConverter.ToUInt16(buf, 0)
                If (isPercentValue) Then
                    val = ClampToWord(GetProcentualValue(value, rounding, oldVal), 65535UL)
                Else
                    val = CType(Math.Max(0, Math.Min(CType(oldVal, Decimal) + value, 65535D)), ULong)
                End If
            Case BxTypes.BxWordLength.Int32
                oldVal = BitConverter.ToUInt32(buf, 0)
                If (isPercentValue) Then
                    val = ClampToWord(GetProcentualValue(value, rounding, oldVal), 4294967295UL)
                Else
                    val = CType(Math.Max(0, Math.Min(CType(oldVal, Decimal) + value, 4294967295D)), ULong)
                End If
            Case BxTypes.BxWordLength.Int64
                oldVal = BitConverter.ToUInt64(buf, 0)
                If (isPercentValue) Then
                    val = ClampToWord(GetProcentualValue(value, rounding, oldVal), ULong.MaxValue)
                Else
                    val = CType(Math.Max(0, Math.Min(CType(oldVal, Decimal) + value, CType(ULong.MaxValue, Decimal))), ULong)
                End If
            Case BxTypes.BxWordLength.Int24
                oldVal = BitConverter.ToUInt32(buf, 0) And &HFFFFFFUI
                If (isPercentValue) Then
                    val = ClampToWord(GetProcentualValue(value, rounding, oldVal), 16777215UL)
                Else
                    val = CType(Math.Max(0, Math.Min(CType(oldVal, Decimal) + value, 16777215D)), ULong)
                End If
        End Select

        ' Only the low wordLen bytes of the 8-byte result are copied back. wordLen is used here as
        ' a byte count.
        Buffer.BlockCopy(BitConverter.GetBytes(val), 0, buf, 0, wordLen)
    End Sub

    ''' <summary>
    ''' Changes the document in place word by word, so no undo record is created.
    ''' </summary>
    Private Sub DoIncreaseDecreaseHeavyLoad(ByVal value As Long, ByVal span As BxTypes.BxLongSpan, ByVal wordlen As BxTypes.BxWordLength, ByVal IsPercentValue As Boolean, ByVal rounding As BxRounding)
        Dim document As HugeFileDocument = Me.Hexeditor.InternalDocument

        Dim temp As Byte() = New Byte(7) {}
        'create offset an length for easier handling
        Dim offset As Long = 0
        Dim len As Long = span.AbsLength
        'initialize and start the Watch for updating the hexeditor in a reasonable interval
        Dim watch As New BxStopWatch()
        watch.Start()

        For i As Long = span.First To span.Last - wordlen + 1 Step wordlen
            'read bytes from huge file
            Array.Clear(temp, 0, temp.Length)
            document.Read(i, temp, 0, wordlen)
            'calculate and Write new value back to document
            PrepareBuffer(wordlen, value, temp, IsPercentValue, rounding)
            document.Write(i, temp, 0, wordlen)
            'update offset
            offset += 1
            'if batter slower than 1 element / 100ms it might influence a timer callback -> update the hexeditor
            'in regular intervals
            If (watch.ElapsedTime.TotalMilliseconds > 100) Then
                Hexeditor.ShowProgressMessage(String.Format("{0} / {1}", offset, len))
                watch.Restart()
                System.Windows.Forms.Application.DoEvents()
            End If
        Next
    End Sub

    Private Sub HeavyLoadIncreseDecrase(ByVal worker As BxBackgroundWorker, ByVal arg As Object)
        'extract the needed arguments
        Dim args As Object() = CType(arg, Object())
        Dim value As Long = CLng(args(0))
        Dim span As BxTypes.BxLongSpan = CType(args(1), BxTypes.BxLongSpan)
        Dim wordlen As Integer = CInt(args(2))
        Dim IsPercentValue As Integer = CInt(args(3))
        Dim IsCeil As Boolean = CBool(args(4))
        Dim document As BXIO.BxBinaryDocument = CType(args(5), HugeFileDocument).BinaryDocument

        'create length for easier handling
        Dim len As Long = span.AbsLength

        'initialize and start the Watch for updating the hexeditor in a reasonable interval
        Dim watch As New BxStopWatch()
        watch.Start()

        For i As Long = 0 To len
            'if batter slower than 1 element / 100ms it might influence a timer callback -> update the hexeditor
            'in regular intervals
            If (watch.ElapsedTime.TotalMilliseconds > 100) Then
                worker.ReportProgress(1, String.Format("{0} / {1}", i, len))
            End If

        Next
    End Sub

    ''' <summary>
    ''' Selections above 10485760 bytes (10 MiB) are written directly after the user confirms that
    ''' this cannot be undone. Smaller selections are read into memory and applied as one undoable
    ''' Replace.
    ''' </summary>
    Public Sub IncreaseDecreaseByValue(ByVal value As Long, ByVal span As BxTypes.BxLongSpan, ByVal wordlen As BxTypes.BxWordLength, ByVal IsPercentValue As Boolean, ByVal rounding As BxRounding)

        Dim document As HugeFileDocument = Me.Hexeditor.InternalDocument

        '10485760 = 1024*1024*10 = 10 Mio
        If (span.AbsLength > 10485760) Then
            If (BxMsgBox.ShowDialog(CType(Hexeditor.TopLevelControl, Form), StringProvider.Strings.HexEditor.Messages.UnableToUndoOperation, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, My.Application.Info.ProductName)) = System.Windows.Forms.DialogResult.Yes Then
                DoIncreaseDecreaseHeavyLoad(value, span, wordlen, IsPercentValue, rounding)
            End If
        Else
            'create offset and length for easier handling
            Dim len As Integer = CInt(span.AbsLength)
            'create datarray to store the read bytes
            Dim oldData(len - 1) As Byte
            'read bytes from document
            document.Read(span.First, oldData, 0, oldData.Length)
            Dim newData(oldData.Length - 1) As Byte
            ' 8 bytes is the widest word that PrepareBuffer handles.
            Dim wordBuffer(7) As Byte
            len = newData.Length - 1
            For i As Integer = 0 To len Step wordlen
                'fill buffer with old byte array
                Array.Clear(wordBuffer, 0, wordBuffer.Length)
                ' Math.Min handles a trailing partial word. With 5 bytes and wordlen 2, the last
                ' word is the single byte at offset 4 with a zero upper byte, and only that one
                ' byte is copied back.
                Buffer.BlockCopy(oldData, i, wordBuffer, 0, Math.Min(oldData.Length - i, wordlen))
                'prepare the byte buffer
                PrepareBuffer(wordlen, value, wordBuffer, IsPercentValue, rounding)
                'copy the prepared data into the new bytes
                Buffer.BlockCopy(wordBuffer, 0, newData, i, Math.Min(wordlen, newData.Length - i))
            Next
            'create the modification class wich holds the redo undo info
            Dim modification As New BxHexeditorModificationClass(document, oldData, newData, span.First, "Increment/Decrement", BxHexeditorDocumentModificationType.Replace, Me.Hexeditor.Caret.Position, Me.Hexeditor.Caret.Position)
            'add the modification to the document an prepare the undo
            document.AddAndExecute(modification)
        End If
    End Sub


    Public Sub New(ByVal owner As BxHexeditor)
        MyBase.New(owner)
    End Sub

End Class

End Namespace
