' Font helpers for Windows Forms drawing: a monospace test, a round trip between a Font and a
' comma-separated string, and pixel width and height measurements. DeserializeStringToFontObject
' parses exactly the string form that SerializeFontObjectToString writes.
Imports System.Globalization
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Windows.Forms

Namespace [Shared].BxDrawing
Public Class BxFontUtilities

    Private Declare Function SelectObject Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal hObject As IntPtr) As IntPtr

    Private Declare Function GetOutlineTextMetrics Lib "gdi32.dll" Alias "GetOutlineTextMetricsA" (ByVal hdc As IntPtr, ByVal cbData As Int32, ByVal lpotm As IntPtr) As IntPtr

    Public Shared Function IsMonospaced(g As Graphics, f As Font) As Boolean

        ' A font counts as monospaced when a narrow and a wide glyph measure the same; the Single
        ' widths are compared exactly.
        Return g.MeasureString("i", f).Width = g.MeasureString("W", f).Width

    End Function

    Public Shared Function SerializeFontObjectToString(value As Font) As String

        ' Fields are family, size, unit and style, e.g. "Arial,9.75,3,1" for 9.75-point bold;
        ' invariant culture keeps the decimal separator from becoming a comma that would add a
        ' field.
        Return Join({value.FontFamily.Name, value.Size.ToString(NumberFormatInfo.InvariantInfo), CInt(value.Unit).ToString, CInt(value.Style).ToString}, ",")

    End Function


    Public Shared Function DeserializeStringToFontObject(value As String) As Font


        If value Is Nothing Then
            Throw New ArgumentNullException("value")
        End If

        Dim s = Split(value, ",")

        If s.Length <> 4 Then
            Throw New ArgumentOutOfRangeException("value")
        End If

        Dim fam = s(0)
        Dim size As Single = Single.Parse(s(1), NumberFormatInfo.InvariantInfo)
        ' Style comes from the fourth field and unit from the third, matching the serialized
        ' order.
        Dim style As FontStyle = CType(CInt(s(3)), FontStyle)
        Dim unit As GraphicsUnit = CType(CInt(s(2)), GraphicsUnit)


        Dim result As New Font(fam, size, style, unit)

        Return result

    End Function

    Public Shared Function MeasureStringWidth(text As String, control As Control) As Single


        Using g As Graphics = control.CreateGraphics()


            Return g.MeasureString(text, control.Font).Width

        End Using


    End Function


    Public Shared Function GetPixelHeight(g As Graphics, f As Font) As Single

        'PLAN: ascentHeight + descentHeight


        Dim ascentFontUnits As Int32 = f.FontFamily.GetCellAscent(f.Style)
        Dim descentFontUnits As Int32 = f.FontFamily.GetCellDescent(f.Style)
        Dim emHeight As Int32 = f.FontFamily.GetEmHeight(f.Style)
        Dim fontSize As Single = f.Size
        ' Ascent plus descent is scaled from design units to the font size, then by 96/72 from
        ' points to pixels; e.g. 2210 units at em 2048 and size 12 gives about 17.3.
        Return (ascentFontUnits + descentFontUnits) * (fontSize / emHeight) * 1.333333F


    End Function

End Class
End Namespace
