' Base for the per-view line builders: SetupCharsAtLine fills a UILine, and InsertIndent pads a
' line that begins before the document.
Imports Bridalio.Shared.BxDrawing
Imports System.Drawing
Imports System.Runtime.InteropServices

Namespace Windows.Forms
    <ComVisible(True)> Public MustInherit Class LineSetup
        Public MustOverride Sub SetupCharsAtLine(ByVal line As UILine)

        ''' <summary>
        ''' Returns 0 for an offset of zero or more. Otherwise it writes charsPerWord + 1 spaces per
        ''' whole word of offset and returns that count as the next write position; e.g. offset -4
        ''' with 2 bytes per word and 5 chars per word gives 12 cells.
        ''' </summary>
        Protected Function InsertIndent(ByVal line As UILine, ByVal offset As Long, ByVal charsPerWord As Integer) As Integer
            If offset < 0 Then
                Dim view As BxHexeditorUIColumn = line.ParentView
                Dim hed As BxHexeditor = view.Hexeditor
                Dim nWords As Integer = CInt(Math.Abs(offset)) \ hed.BytesPerWord
                Dim colorSetting As BxColorSetting = hed.GetColorSettings(view, offset)
                Dim fcol As Color = colorSetting.Forecolor
                Dim bcol As Color = colorSetting.Backcolor

                Dim indent As String = New String(" "c, (charsPerWord + 1) * nWords)
                line.SetString(0, indent, fcol, bcol)
                Return indent.Length
            Else
                Return 0
            End If
        End Function

    End Class
End Namespace
