' A character cell that can draw its value as a bar anchored at the bottom instead of as a glyph.
' With PaintBar off it paints as an ordinary UIChar. With it on, the bar height is the value's
' share of the editor's MinimumBarValue to MaximumBarValue range.
Imports System.Drawing
Imports Bridalio.Shared.BxDrawing
Imports System.Runtime.InteropServices

Namespace Windows.Forms
    <ComVisible(True)> Public Class UIBarChar
        Inherits UIChar

        Private m_PaintBar As Boolean

        Public Property PaintBar() As Boolean
            Get
                Return m_PaintBar
            End Get
            Set(ByVal value As Boolean)
                m_PaintBar = value
            End Set
        End Property

        Public Overrides Sub Paint(ByVal e As PaintEventArgs)
            If m_PaintBar Then
                Dim charValue As Integer
                ' Words wider than a byte use the UTF-16 code of Ch; single bytes are mapped back
                ' through code page 1252 to get the byte value 0-255.
                If Me.Line.ParentView.Hexeditor.BytesPerWord > 1 Then
                    charValue = AscW(Me.Ch)
                Else
                    Dim [cByte]() As Byte = System.Text.Encoding.GetEncoding(1252).GetBytes(CStr(Me.Ch))
                    charValue = [cByte](0)
                End If
                Dim min As ULong = Line.ParentView.Hexeditor.MinimumBarValue
                Dim max As ULong = Line.ParentView.Hexeditor.MaximumBarValue
                ' If the value is below the minimum or the range is empty, nothing is painted at
                ' all. Example: range 0-255, value 128, cell 16 px high gives a ratio of 0.502, so
                ' the bar is 8 px tall and moved down 8 px.
                If charValue >= min AndAlso max - min <> 0 Then
                    ' Clamped to 1, so a value above the maximum fills the whole cell.
                    Dim div As Double = Math.Min(CDec(1), (CDec(charValue) - CDec(min)) / (max - min))
                    Dim h As Single = CInt(div * Me.Bounds.Height)
                    Dim bar As Rectangle = Rectangle.Truncate(Bounds)
                    bar.Offset(0, CInt(bar.Height - h))
                    bar.Height = CInt(h)
                    Using b As New SolidBrush(Me.Backcolor)
                        e.Graphics.FillRectangle(b, Me.Bounds)
                        b.Color = Me.ForeColor
                        e.Graphics.FillRectangle(b, bar)
                    End Using
                End If
            Else
                MyBase.Paint(e)
            End If
        End Sub

        Public Sub New(ByVal owner As UILine, ByVal ch As Char, ByVal forecolor As Color, ByVal Backcolor As Color)
            MyBase.new(owner, ch, forecolor, Backcolor)
        End Sub

    End Class
End Namespace
