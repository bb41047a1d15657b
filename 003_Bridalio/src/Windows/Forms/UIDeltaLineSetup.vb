' Renders the delta view, where each word of a line shows how far its current value differs from
' its original value. SetupCharsAtLine walks the line word by word and asks CalculateDeltaChange
' for an unsigned difference plus a sign flag. It writes that value right-aligned in a cell
' coloured for its offset. UIDeltaChangesView wires this line setup to a Δ-prefixed caption and
' sets the cell width per word size.
Imports System.Drawing
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Shared.BxDrawing

Namespace Windows.Forms
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class UIDeltaLineSetup
        Inherits LineSetup

        ''' <summary>
        ''' Reads one word at index from both arrays into zeroed buffers, so bytes past either
        ''' array's end count as 0, and orders them as the document does. The result holds the
        ''' magnitude and True when the current value is smaller. Example: for 2-byte big-endian
        ''' words on a little-endian host, current 01 00 and original 00 FF read as 256 and 255,
        ''' giving (1, False).
        ''' </summary>
        Private Function CalculateDeltaChange(ByVal ist() As Byte, ByVal org() As Byte, ByVal index As Integer, ByVal bytecount As Integer, ByVal byteorder As BxByteOrder) As BxSignedULong
            Dim akta(bytecount - 1) As Byte
            Dim orga(bytecount - 1) As Byte
            Array.Clear(akta, 0, akta.Length)
            Array.Clear(orga, 0, akta.Length)
            If index < ist.Length Then Buffer.BlockCopy(ist, index, akta, 0, Math.Min(bytecount, Math.Max(ist.Length - index, 0)))
            If index < org.Length Then Buffer.BlockCopy(org, index, orga, 0, Math.Min(bytecount, Math.Max(org.Length - index, 0)))
            If BitConverter.IsLittleEndian AndAlso byteorder <> BxByteOrder.LittleEndian Then
                Array.Reverse(akta)
                Array.Reverse(orga)
            End If

            ' Subtracting the smaller value from the larger keeps every result within the unsigned
            ' range of the word size.
            Select Case bytecount
                Case 1
                    Dim ias = akta(0)
                    Dim orgs As Byte = orga(0)
                    If ias < orgs Then
                        Return New BxSignedULong((orgs - ias), True)
                    Else
                        Return New BxSignedULong((ias - orgs), False)
                    End If
                Case 2
                    Dim ias = BitConverter.ToUInt16(akta, 0)
                    Dim orgs = BitConverter.ToUInt16(orga, 0)
                    If ias < orgs Then
                        Return New BxSignedULong((orgs - ias), True)
                    Else
                        Return New BxSignedULong((ias - orgs), False)
                    End If
                Case 4
                    Dim ias = BitConverter.ToUInt32(akta, 0)
                    Dim orgs = BitConverter.ToUInt32(orga, 0)
                    If ias < orgs Then
                        Return New BxSignedULong((orgs - ias), True)
                    Else
                        Return New BxSignedULong((ias - orgs), False)
                    End If
                Case 8
                    Dim ias = BitConverter.ToUInt64(akta, 0)
                    Dim orgs = BitConverter.ToUInt64(orga, 0)
                    If ias < orgs Then
                        Return New BxSignedULong((orgs - ias), True)
                    Else
                        Return New BxSignedULong((ias - orgs), False)
                    End If
            End Select
        End Function

        ''' <summary>
        ''' Fills one UILine with optional blank cells for the indent, then one delta cell per word,
        ''' then cuts the line after the last cell written. The word count covers the longer of the
        ''' current and original data and rounds a partial word up.
        ''' </summary>
        Public Overrides Sub SetupCharsAtLine(ByVal line As UILine)
            Dim hexeditor = line.ParentView.Hexeditor
            Dim daten() As Byte = line.LineData
            Dim origdaten() As Byte = line.OriginalData
            Dim off As Long = line.LineOffset
            Dim bpw As Integer = hexeditor.BytesPerWord
            Dim charsPerWord As Integer

            charsPerWord = CType(line.ParentView, UIEditView).CharsPerWord


            ' Anzahl
            Dim anzahlworte As Integer = CType(Math.Ceiling(Math.Max(daten.Length, origdaten.Length) / hexeditor.BytesPerWord), Int32)
            Dim fore As Color
            Dim back As Color

            ' indent
            Dim wordIndent As Integer
            ' A negative LineOffset marks a line that starts before offset 0. Ceil(indent /
            ' BytesPerWord) blank cells fill that space, and off skips ahead by whole words:
            ' indent 3 with 2-byte words draws 2 blanks and adds 4.
            If line.LineOffset < 0 Then
                Dim colorSetting = hexeditor.GetColorSettings(line.ParentView, off)
                fore = colorSetting.Forecolor
                back = colorSetting.Backcolor
                wordIndent = CType(Math.Ceiling(hexeditor.AbsolutLineIndent / hexeditor.BytesPerWord), Integer)
                For i = 0 To wordIndent - 1
                    line.SetString(charsPerWord * i, New String(" "c, charsPerWord), fore, back)
                Next
                off = off + wordIndent * hexeditor.BytesPerWord
            End If

            ' Worte und LeereWorte
            For j = 0 To anzahlworte - 1
                ' Cells stop at the end of the document, and the line is cut there so no stale
                ' cells remain.
                If off >= line.ParentView.Hexeditor.Document.ByteCount Then
                    line.ChopLineAt((j + wordIndent) * charsPerWord)
                    Exit Sub
                End If
                ' The data arrays are indexed from their own start by j * bpw, while off and the
                ' cell index include the indent.
                Dim delta As BxSignedULong = CalculateDeltaChange(daten, origdaten, j * bpw, bpw, hexeditor.ByteOrder)
                Dim deltaText As String = RSet(delta.ToString(), charsPerWord)
                Dim colorSetting = hexeditor.GetColorSettings(line.ParentView, off)
                fore = colorSetting.Forecolor
                back = colorSetting.Backcolor
                line.SetString(charsPerWord * (j + wordIndent), deltaText, fore, back)
                off += bpw
            Next

            ' Rest
            line.ChopLineAt((anzahlworte + wordIndent) * charsPerWord)
        End Sub


        Public Sub New()
            MyBase.New()
        End Sub

    End Class


    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class UIDeltaChangesView
        Inherits UIProcentualView

        Public Sub New(ByVal owner As BxHexeditor)
            MyBase.New(owner)
            ' The caption builder gets this view as its owner and Δ as the prefix for every column
            ' label.
            MyBase.SetCaptionFactory(New UIDeltaEditorCaptionFactory(Me, "Δ"c))
        End Sub


        Public Overrides ReadOnly Property ViewType() As UIViewType
            Get
                Return UIViewType.Delta
            End Get
        End Property

        Protected Overrides Sub SetupLineHandler()
            MyBase.InternalLineHandler = New UIDeltaLineSetup
        End Sub

        ''' <summary>
        ''' The cell width is one more than the number of decimal digits in the largest unsigned
        ''' value of each word size (255, 65535, 4294967295, 18446744073709551615); other word sizes
        ''' match no case and yield 0.
        ''' </summary>
        Public Overrides ReadOnly Property CharsPerWord() As Integer
            Get
                Dim bpw As Integer = Hexeditor.BytesPerWord
                Select Case bpw
                    Case 1
                        Return 4
                    Case 2
                        Return 6
                    Case 4
                        Return 11
                    Case 8
                        Return 21
                End Select
            End Get
        End Property

        Public Overrides Function GetPreferredSize(ByVal aWordsPerLineValue As Integer) As System.Drawing.Size
            Return MyBase.GetPreferredSize(aWordsPerLineValue)
        End Function

    End Class

End Namespace
