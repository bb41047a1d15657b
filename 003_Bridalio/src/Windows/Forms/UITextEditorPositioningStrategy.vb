' Converts between mouse points, column/line positions and byte offsets for the text view, where
' each column is one character cell. With a fixed 8-bit encoding a column is one byte, mirrored
' inside its word for little-endian order; otherwise a column is a whole word. The screen
' conversions work in whole character cells and clamp columns and coordinates into range.
Imports Bridalio.Shared.BxTypes
Imports System.Drawing


Namespace Windows.Forms
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class UITextEditorPositioningStrategy
        Inherits UIPositioningStrategy

        Dim myTextView As UITextEditor

        Public Overrides Function ClientMouseCoordsToColumnLine(ByVal location As Point) As BxPosition
            Dim atop As Long = Hexeditor.TopLine
            Dim asize As Size = Hexeditor.CharSize
            Dim charHeight As Single = asize.Height
            Dim charWidth As Single = asize.Width


            ' Floor maps any point inside a row or cell to that row or cell; the column is then
            ' clamped to 0..BytesPerLine - 1.
            Dim line As Long = Math.Max(CLng(atop + Math.Floor((location.Y - myTextView.InnerBounds.Top) / charHeight)), 0)
            Dim column As Long = CInt(Math.Floor((location.X - Math.Floor(myTextView.InnerBounds.Left)) / charWidth))
            column = Math.Max(Math.Min(column, Hexeditor.BytesPerLine - 1), 0)
            Return New BxPosition(line, column)
        End Function

        Public Overrides Function ColumnLineToClientMouseCoords(ByVal colLine As BxPosition) As System.Drawing.Point
            Dim location As Point

            ' X
            location.X = CInt((myTextView.InnerBounds.Left + (Hexeditor.CharSize.Width * colLine.Column)))

            ' Y
            Dim row As Long = Math.Min(colLine.Line - Hexeditor.TopLine, CLng(Math.Ceiling(Hexeditor.VisibleLineCount)))
            ' The row is capped at ceil(VisibleLineCount), so lines below the view land just past
            ' the visible rows; Y is then kept within Integer range before CInt.
            Dim rowTop As Double = row * Hexeditor.CharSize.Height
            Dim y As Double = rowTop + myTextView.InnerBounds.Top
            If y < Integer.MinValue Then
                y = Integer.MinValue
            ElseIf y > Integer.MaxValue Then
                y = Integer.MaxValue
            End If
            location.Y = CInt(y)
            Return location
        End Function

        Public Overrides Function ColumnLineToOffset(ByVal aColumnLine As BxPosition) As Long
            Dim AbsLineIndent As Long = Hexeditor.AbsolutLineIndent
            Dim bytesPerLine As Long = Hexeditor.BytesPerLine
            Dim bytesPerWord As Long = Hexeditor.BytesPerWord
            Dim offsetInLine As Long

            Dim offsetOfFirstByteInWord As Integer
            Dim byteIndexInWord As Integer
            ' In fixed 8-bit mode, little-endian mirrors the column inside its word (4-byte words:
            ' column 5 gives offset 6) and other orders subtract the indent. Other encodings treat
            ' each column as one word: column * BytesPerWord - indent.
            If myTextView.Fixed8BitEncoding Then
                If Hexeditor.ByteOrder = BxByteOrder.LittleEndian AndAlso Hexeditor.BytesPerWord > 1 Then
                    offsetOfFirstByteInWord = CInt(aColumnLine.Column \ Hexeditor.BytesPerWord) * Hexeditor.BytesPerWord
                    byteIndexInWord = CInt(aColumnLine.Column Mod Hexeditor.BytesPerWord)
                    Dim byteIndexReversed As Integer = Hexeditor.BytesPerWord - byteIndexInWord - 1
                    offsetInLine = offsetOfFirstByteInWord + CType(byteIndexReversed, Long)
                Else
                    offsetInLine = aColumnLine.Column - AbsLineIndent
                End If
            Else
                offsetInLine = aColumnLine.Column * bytesPerWord - AbsLineIndent
            End If
            If aColumnLine.Line > 0 Then offsetInLine += aColumnLine.Line * bytesPerLine
            Return offsetInLine
        End Function

        Public Overrides Function OffsetToColumnLine(ByVal offset As Long) As BxPosition
            ' The line and the in-line offset are derived without the indent.
            Dim line As Long = offset \ Hexeditor.BytesPerLine
            Dim lineOffset As Long = line * Hexeditor.BytesPerLine
            Dim lineOffs As Long = offset - lineOffset

            ' Each word starts CharsPerWord columns after the previous one.
            Dim wordOffset As Long = (lineOffs \ Hexeditor.BytesPerWord) * myTextView.CharsPerWord

            Dim wordIndexReversed As Long
            ' Bytes in einem Doppelbyte Word umdrehen
            If myTextView.Fixed8BitEncoding Then
                ' Bei Little Endian muss der erste Buchstabe zuerst kommen
                If Hexeditor.ByteOrder = BxByteOrder.LittleEndian Then
                    ' Mirrored index inside the word: with 2-byte words, in-line offset 0 goes to
                    ' +1 and offset 1 to +0.
                    wordIndexReversed = Hexeditor.BytesPerWord - 1 - (lineOffs Mod Hexeditor.BytesPerWord)
                Else
                    ' Adding wordOffset back below leaves the column equal to the in-line offset.
                    wordIndexReversed = lineOffs - wordOffset
                End If
            End If
            ' For other encodings wordIndexReversed stays 0, so the column is the start of the
            ' word's cell.
            Dim column As Long = wordOffset + wordIndexReversed
            Return New BxPosition(line, column)
        End Function

        Public Sub New(ByVal owner As UITextEditor)
            MyBase.New(owner.Hexeditor)
            Me.myTextView = owner
        End Sub

    End Class
End Namespace
