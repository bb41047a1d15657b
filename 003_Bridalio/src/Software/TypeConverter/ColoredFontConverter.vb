Namespace Software.TypeConverter
    ''' <summary>
    ''' Type code 10, "font#background#text colour" with each colour as "a;r;g;b", e.g.
    ''' "Courier New,8.25,3,0#255;255;255;255#255;0;0;0" (black on white).
    ''' </summary>
    Public NotInheritable Class ColoredFontConverter
        Public Shared Function Extract(ByVal data As String) As ColoredFont
            Dim p As String() = data.Split("#"c)
            ' Part 1 is the background and part 2 the text colour, so they are swapped against the
            ' constructor's foreColor, backColor order. Fewer than three parts throw
            ' IndexOutOfRangeException.
            Return New ColoredFont(FontConverter.Extract(p(0)), ToColor(p(2)), ToColor(p(1)))
        End Function
        Public Shared Function ToDBString(ByVal value As ColoredFont) As String
            ' Writes the background colour before the text colour, the same order that Extract
            ' reads.
            Return FontConverter.ToDBString(value.Font) & "#" & ToText(value.BackColor) & "#" & ToText(value.ForeColor)
        End Function
        Private Shared Function ToColor(ByVal argb As String) As Drawing.Color
            Dim v As Integer() = IntegerArrayConverter.Extract(argb)
            ' Expects four numbers a, r, g, b, each from 0 to 255; FromArgb throws
            ' ArgumentException on a value outside that range.
            Return Drawing.Color.FromArgb(v(0), v(1), v(2), v(3))
        End Function
        Private Shared Function ToText(ByVal c As Drawing.Color) As String
            ' Opaque black, for example, gives "255;0;0;0", as in the class example.
            Return IntegerArrayConverter.ToDBString(New Integer() {c.A, c.R, c.G, c.B})
        End Function
    End Class
End Namespace
