' Converts between mouse points, column/line positions and byte offsets for the byte editor. Each
' byte takes two digit columns, and a one-character gap follows each word. Column numbers count
' digits only, so the screen conversions add or remove one gap per word. The offset conversions
' mirror byte positions inside each word for little-endian order and apply the line indent for the
' other order.
Imports System.Drawing
Imports Bridalio.Shared.BxTypes

Namespace Windows.Forms
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class UIByteEditorNormalPositioning
        Inherits UIPositioningStrategy

        Dim ByteEditor As UIByteEditor

        ''' <summary>
        ''' The line counts from TopLine, rounded up and minus one so a point in the first row
        ''' yields TopLine; X is clamped to the inner bounds first.
        ''' </summary>
        Public Overrides Function ClientMouseCoordsToColumnLine(ByVal location As Point) As BxPosition
            Dim atop As Long = Hexeditor.TopLine
            Dim asize As Size = Hexeditor.CharSize
            Dim charHeight As Double = asize.Height
            Dim charWidth As Double = asize.Width

            'Kein Grid
            Dim line As Long = Math.Max(CLng(Math.Ceiling(atop + ((location.Y - ByteEditor.InnerBounds.Top) / charHeight)) - 1), 0)
            Dim column As Long = CLng(Math.Ceiling((Math.Min(Math.Max(location.X, ByteEditor.InnerBounds.Left), ByteEditor.InnerBounds.Right) - Math.Floor(ByteEditor.InnerBounds.Left)) / charWidth))
            ' Removes the gaps between words, since each word spans BytesPerWord * 2 digits plus
            ' one gap. Example: with 2-byte words, a point 7.2 character widths in gives column 8,
            ' wordPosition 2 and digit column 6.
            Dim wordPosition As Integer = CInt(Math.Ceiling(column / (Hexeditor.BytesPerWord * 2 + 1)))
            column -= wordPosition
            ' Clamped to the last digit column, (BytesPerLine - 1) * 2 + 1.
            column = Math.Min(column, (Hexeditor.BytesPerLine - 1) * 2 + 1)

            Return New BxPosition(line, column)
        End Function

        Public Overrides Function ColumnLineToClientMouseCoords(ByVal colLine As BxPosition) As System.Drawing.Point
            Dim charWidth = Hexeditor.CharSize.Width
            Dim digitsPerWord As Integer = Hexeditor.BytesPerWord * 2
            Dim column As Long = colLine.Column
            ' Adds one gap per completed word: with 2-byte words, column 5 has one word before it
            ' and is drawn 6 character widths in.
            Dim wordsBefore As Long = colLine.Column \ digitsPerWord

            Dim location As Point
            ' X
            Try
                location.X = ByteEditor.InnerBounds.Left + CInt(column + wordsBefore) * charWidth
            Catch ex As OverflowException
                ' An overflowing coordinate becomes Integer.MaxValue and any other failure becomes
                ' 0; Y below follows the same rule.
                location.X = Integer.MaxValue
            Catch ex As Exception
                location.X = 0
            End Try

            ' Y
            Dim lineFromTop As Long = colLine.Line - Hexeditor.TopLine
            Dim charHeight = Hexeditor.CharSize.Height
            Try
                location.Y = CType(ByteEditor.InnerBounds.Top + (lineFromTop * charHeight), Integer)
            Catch ex As OverflowException
                location.Y = Integer.MaxValue
            Catch ex As Exception
                location.Y = 0
            End Try
            Return location
        End Function

        Public Overrides Function ColumnLineToOffset(ByVal colLine As BxPosition) As Long
            ' Little-endian words show their bytes reversed, so the byte under a digit column is
            ' mirrored inside its word. With 4-byte words, column 2 is byte 1, giving word start +
            ' 2. The indent is not applied here.
            If Hexeditor.ByteOrder = BxByteOrder.LittleEndian AndAlso Hexeditor.BytesPerWord > 1 Then
                Dim column As Long = colLine.Column \ 2

                Dim additionalOffset As Long = colLine.Line * Hexeditor.BytesPerLine
                Dim offsetOfFirstByteinWord As Long = column \ Hexeditor.BytesPerWord * Hexeditor.BytesPerWord
                Dim byteIndexInWord As Long = column Mod Hexeditor.BytesPerWord
                Dim byteIndexReversed As Long = (Hexeditor.BytesPerWord - 1L) - byteIndexInWord
                Return additionalOffset + offsetOfFirstByteinWord + byteIndexReversed
            Else
                If colLine.Line = 0 Then
                    Return CLng(Math.Round(Math.Max(colLine.Line * Hexeditor.BytesPerLine + Fix(colLine.Column / 2) - Hexeditor.AbsolutLineIndent, 0.0)))
                Else
                    Return CLng(Math.Round(Math.Max(colLine.Line * Hexeditor.BytesPerLine - Hexeditor.AbsolutLineIndent + Fix(colLine.Column / 2), 0.0)))
                End If
            End If
        End Function

        Public Overrides Function OffsetToColumnLine(ByVal offset As Long) As BxPosition
            Dim line As Long = OffsetToLineNumber(offset)

            ' The end-of-document offset is shifted to the last byte slot of its word, so the
            ' mirroring below puts the caret on the word's leftmost column. With 4-byte words, 16
            ' bytes per line and ByteCount 8, the offset becomes 11 and the column 16 instead of
            ' 22.
            If offset = Hexeditor.Document.ByteCount AndAlso Hexeditor.ByteOrder = BxByteOrder.LittleEndian Then
                Dim bpw As Integer = Hexeditor.BytesPerWord
                Dim offs As Long
                Dim lineStart As Long = line * Hexeditor.BytesPerLine
                offs = (offset - lineStart) \ bpw
                Dim mirrorShift As Long = bpw - 1 - (offset Mod bpw)
                offset += mirrorShift
            End If

            Dim column As Long
            If Hexeditor.ByteOrder = BxByteOrder.BigEndian Then
                If line = 0 Then
                    column = ((offset + Hexeditor.AbsolutLineIndent) Mod Hexeditor.BytesPerLine) * 2
                    column = Math.Max(column, Hexeditor.AbsolutLineIndent * 2)
                Else
                    column = ((offset + Hexeditor.AbsolutLineIndent) Mod Hexeditor.BytesPerLine) * 2
                End If
            Else
                ' Little-endian columns mirror the byte inside its word and ignore the indent,
                ' matching ColumnLineToOffset.
                Dim BPW As Long = Hexeditor.BytesPerWord
                Dim offsetOfLine As Long = line * Hexeditor.BytesPerLine
                Dim offsetInLine As Long = offset - offsetOfLine
                Dim lineindex As Long = BPW * (offsetInLine \ BPW)
                Dim wordoffs As Long = BPW - 1 - (offset Mod BPW)
                column = (lineindex + wordoffs) * 2
            End If

            Return New BxPosition(Math.Min(line, Long.MaxValue), column)
        End Function

        Public Sub New(ByVal owner As UIByteEditor)
            MyBase.New(owner.Hexeditor)
            Me.ByteEditor = owner
        End Sub
    End Class
End Namespace
