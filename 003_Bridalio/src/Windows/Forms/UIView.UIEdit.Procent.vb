' Implements the percent view, which shows for each word how far the current value differs from
' the original one as a signed percentage. UIProcentualView installs
' UIProcentualViewNormalPositioning for converting between mouse points, column/line positions and
' byte offsets, and recreates its line handler whenever the editor's BytesPerWord changes. Each
' UIProcentualLine rebuilds its characters on Invalidate through that handler,
' UIProcentualLineSetup, which compares LineData with OriginalData and writes one six-character
' cell per word.
Imports Bridalio.Windows.Forms
Imports Bridalio.Shared


Namespace Windows.Forms

#Region " UIProcentualLineHandler "

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UIProcentualLineSetup : Inherits LineSetup




#Region " Instance members "

    ''' <summary>
    ''' Returns (current / original × 100) − 100 for the word at index: an original of 200 with a
    ''' current of 250 gives 1.25 × 100 − 100 = 25, a current of 150 gives −25.
    ''' </summary>
    Private Function CalculatePercentualChange(ByVal ist() As Byte, ByVal org() As Byte, ByVal index As Integer, ByVal bytecount As Integer, ByVal byteorder As BxTypes.BxByteOrder) As Double
        Dim istvalue(bytecount - 1) As Byte
        Dim orgvalue(bytecount - 1) As Byte
        ' Stays 100 when the original word is zero but the current one is not, since no ratio can
        ' be formed.
        Dim result As Double = 100

        Array.Clear(istvalue, 0, istvalue.Length)
        Array.Clear(orgvalue, 0, istvalue.Length)

        If index < ist.Length Then
            ' A word cut short at the array's end copies only the bytes left; the rest of the
            ' buffer stays zero.
            Buffer.BlockCopy(ist, index, istvalue, 0, Math.Min(bytecount, Math.Max((ist.Length - index), 0)))
        Else
            ' No current bytes at this index count as a full decrease; this test runs first, so a
            ' word missing from both arrays also yields −100.
            Return -100
        End If
        If index < org.Length Then
            Buffer.BlockCopy(org, index, orgvalue, 0, Math.Min(bytecount, Math.Max((org.Length - index), 0)))
        Else
            Return 100
        End If

        ' BitConverter reads in host order, so on a little-endian host the buffers are reversed
        ' unless the editor is little-endian too, making the value follow the editor's byte order.
        If BitConverter.IsLittleEndian AndAlso Not byteorder = BxTypes.BxByteOrder.LittleEndian Then
            Array.Reverse(istvalue)
            Array.Reverse(orgvalue)
        End If

        Select Case bytecount
            Case 1
                If orgvalue(0) <> 0 Then
                    ' / on Byte operands is floating-point division in Visual Basic, so 3 over 4
                    ' yields 0.75 (−25 %) rather than 0.
                    result = istvalue(0) / orgvalue(0)
                    result = (result * 100) - 100

                ElseIf orgvalue(0) = 0 AndAlso istvalue(0) = 0 Then
                    result = 0
                Else
                    'DivideByZero or what else
                End If

            Case 2
                Dim ius As UInt16 = BitConverter.ToUInt16(istvalue, 0)
                Dim ous As UInt16 = BitConverter.ToUInt16(orgvalue, 0)


                If ous <> 0 Then
                    result = ius / ous
                    result = (result * 100) - 100
                ElseIf ous = 0 AndAlso ius = 0 Then
                    result = 0
                End If

            Case 4
                Dim ius As UInt32 = BitConverter.ToUInt32(istvalue, 0)
                Dim ous As UInt32 = BitConverter.ToUInt32(orgvalue, 0)

                If ous <> 0 Then
                    result = ius / ous
                    result = (result * 100) - 100
                ElseIf ous = 0 AndAlso ius = 0 Then
                    result = 0
                End If

            Case 8
                Dim ius As UInt64 = BitConverter.ToUInt64(istvalue, 0)
                Dim ous As UInt64 = BitConverter.ToUInt64(orgvalue, 0)

                If ous <> 0 Then
                    result = ius / ous
                    result = (result * 100) - 100
                ElseIf ous = 0 AndAlso ius = 0 Then
                    result = 0
                End If
            Case 3
        End Select
        Return result
    End Function

#End Region

#Region " Overrides @ LineHandler "


    ''' <summary>
    ''' Writes optional blank cells for a line indent, then one percent cell per word until the
    ''' document end, and finally chops the line after the last cell.
    ''' </summary>
    Public Overrides Sub SetupCharsAtLine(ByVal line As UILine)
        Dim hed As BxHexeditor = line.ParentView.Hexeditor
        Dim ist() As Byte = line.LineData
        Dim org() As Byte = line.OriginalData
        Dim charsPerWord As Integer = DirectCast(line.ParentView, UIEditView).CharsPerWord
        Dim lineOffset As Long = line.LineOffset
        Dim bytesPerWord As Integer = hed.BytesPerWord
        ' Sized by the longer array, so words present in only one still get a cell: 14 current and
        ' 16 original bytes at 4 bytes per word give Ceiling(16 / 4) = 4.
        Dim wordCount As Integer = CInt(Math.Ceiling(Math.Max(ist.Length, org.Length) / hed.BytesPerWord))
        Dim historyIndent As Integer


        'draw history indent if it is negativ
        If line.LineOffset < 0 Then
            Dim csetting As BxDrawing.BxColorSetting = hed.GetColorSettings(line.ParentView, lineOffset)
            Dim forecolor As Color = csetting.Forecolor
            Dim backcolor As Color = csetting.Backcolor

            ' With a negative line offset, Ceiling(AbsolutLineIndent / BytesPerWord) blank cells
            ' come first: an indent of 6 at 4 bytes per word gives 2 cells and moves lineOffset
            ' forward by 8.
            historyIndent = CInt(Math.Ceiling(hed.AbsolutLineIndent / hed.BytesPerWord))
            For i As Integer = 0 To historyIndent - 1
                line.SetString(charsPerWord * i, New String(" "c, charsPerWord), forecolor, backcolor)
            Next
            lineOffset += historyIndent * hed.BytesPerWord
        End If


        'and now visualize the normal data
        For i As Integer = 0 To wordCount - 1

            ' Words at or past ByteCount get no cell; the line is chopped right after the cells
            ' written so far.
            If lineOffset >= line.ParentView.Hexeditor.Document.ByteCount Then
                line.ChopLineAt((i + historyIndent) * charsPerWord)
                Exit Sub
            End If

            ' The data index i × bytesPerWord ignores the indent cells, which shift only the
            ' output column and lineOffset.
            Dim procent As Double = CalculatePercentualChange(ist, org, i * bytesPerWord, bytesPerWord, hed.ByteOrder)
            Dim value As String
            ' Results start at −100.0; 1000 or more would need over six characters, so it is shown
            ' as the fixed text ">999.9".
            If procent >= 1000.0 Then
                value = ">999.9"
            Else
                ' RSet right-aligns to the cell width, so 25 becomes "  25.0"; the decimal
                ' separator follows the current culture.
                value = RSet(procent.ToString("F1", Globalization.CultureInfo.CurrentCulture), charsPerWord)
            End If


            Dim scheme As BxDrawing.BxColorSetting = hed.GetColorSettings(line.ParentView, lineOffset)
            Dim forecolor As Color = scheme.Forecolor
            Dim backcolor As Color = scheme.Backcolor

            line.SetString(charsPerWord * (i + historyIndent), value, forecolor, backcolor)
            lineOffset += bytesPerWord
        Next i


        line.ChopLineAt((wordCount + historyIndent) * charsPerWord)
    End Sub
#End Region


End Class

#End Region

#Region " UIProcentualLine "

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UIProcentualLine : Inherits UILine


#Region " Static members "

    Public Shared Function GetSuitablyLineHandler(ByVal owner As BxHexeditor) As LineSetup
        Return New UIProcentualLineSetup()
    End Function

#End Region

#Region " Instance members "

    Private ProcentualView As UIProcentualView

#End Region

#Region " Contructor "

    Public Sub New(ByVal editor As UIProcentualView)
        MyBase.New(editor)
        ProcentualView = editor
    End Sub

#End Region

#Region " UILine Overrides "

    Public Overrides Function Clone() As UILine
        Return New UIProcentualLine(ProcentualView)
    End Function

    Public Overrides Sub Invalidate()
        ' InternalLineHandler is read on each call, so a handler replaced after a BytesPerWord
        ' change is used at once.
        ProcentualView.InternalLineHandler.SetupCharsAtLine(Me)
    End Sub

#End Region

End Class

#End Region

#Region " UIProcentualViewNormalPositioning "

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UIProcentualViewNormalPositioning : Inherits UIPositioningStrategy

#Region " Instance Members "

    Private pe As UIProcentualView
    ''' <summary>
    ''' hed is pe.Hexeditor, cached in the constructor, so the methods below address the same editor
    ''' through either field.
    ''' </summary>
    Private hed As BxHexeditor

#End Region

#Region " normal view overrides "

    ''' <summary>
    ''' Line is TopLine plus the Y distance from InnerBounds.Top in character heights; column is the
    ''' X distance in words of CharsPerWord characters: at 8 pixels per character a word is 48
    ''' pixels, so X = 100 gives column 2.
    ''' </summary>
    Public Overrides Function ClientMouseCoordsToColumnLine(ByVal location As Point) As BxTypes.BxPosition
        Dim oneByteHeight As Long = hed.CharSize.Height
        Dim oneByteWidth As Long = (hed.CharSize.Width * pe.CharsPerWord)
        Dim topLine As Long = hed.TopLine


        Dim mouseOffsetY As Single = location.Y - pe.InnerBounds.Top
        Dim mouseOffsetX As Single = location.X - pe.InnerBounds.Left


        'header and caption based offset compensation 
        'Warning: Point.Y must be integer to set point/curserposition correct.
        Dim line As Long = CInt(topLine + (CLng(mouseOffsetY) \ oneByteHeight))
        ' Integer division truncates toward zero, so a point a few pixels left of the inner bounds
        ' still gives column 0.
        Dim colmn As Long = CInt(CLng(mouseOffsetX) \ oneByteWidth)

        colmn = Math.Max(Math.Min(colmn, (hed.WordsPerLine * pe.CharsPerWord) - 1), 0)

        Return pe.ValidatePosition(line, colmn)

    End Function

    Public Overrides Function ColumnLineToClientMouseCoords(ByVal colLine As BxTypes.BxPosition) As Point
        Dim result As Point = pe.InnerBounds.Location 'don't change this //normal editview does not use nonclientarea


        ' Lines above TopLine are placed on the top row instead of at a negative Y.
        Dim topLineOffsetLine As Long = Math.Max(colLine.Line - pe.Hexeditor.TopLine, 0)
        Dim oneLineHeight As Long = pe.Hexeditor.CharSize.Height
        Dim oneWordWidth As Long = CLng(Math.Floor(pe.Hexeditor.CharSize.Width * pe.CharsPerWord))
        Dim sideOffsetLine As Long = 0

        Dim clickedColOffset As Long = (colLine.Column) + sideOffsetLine
        Dim yWordStart As Long = (topLineOffsetLine * oneLineHeight)
        Dim xWordStart As Long = (clickedColOffset * oneWordWidth)

        ' Y is capped at Integer.MaxValue so the CInt conversion cannot overflow on a large line
        ' distance.
        result.Offset(CInt(xWordStart), CInt(Math.Min(yWordStart, Integer.MaxValue)))
        Return result
    End Function


    Public Overrides Function ColumnLineToOffset(ByVal colLine As BxTypes.BxPosition) As Long
        Dim lineOffset As Long = colLine.Line * pe.Hexeditor.BytesPerLine
        Dim columnOffset As Long = colLine.Column * pe.Hexeditor.BytesPerWord
        Dim absoluteLineIndent As Long = pe.Hexeditor.AbsolutLineIndent

        'make just indent dispatchable by words
        If hed.AbsolutLineIndent Mod hed.BytesPerWord <> 0 Then
            ' An indent that does not divide into whole words is left out of this conversion.
            absoluteLineIndent = 0
        End If

        Return lineOffset + columnOffset - absoluteLineIndent
    End Function

    Public Overrides Function OffsetToColumnLine(ByVal offset As Long) As BxTypes.BxPosition
        Dim ipos As Long = offset + pe.Hexeditor.AbsolutLineIndent
        Dim line As Long = ipos \ pe.Hexeditor.BytesPerLine
        Dim columnoffset As Long = ((ipos Mod pe.Hexeditor.BytesPerLine) \ pe.Hexeditor.BytesPerWord)

        Dim converted As New BxTypes.BxPosition(line, columnoffset)
        Return converted
    End Function

#End Region


#Region " Contructor "

    ''' <exclude />
    Public Sub New(ByVal owner As UIProcentualView)
        MyBase.New(owner.Hexeditor)
        With Me
            .pe = owner
            .hed = .pe.Hexeditor
        End With
    End Sub

#End Region

End Class

#End Region

#Region " UIProcentualView "
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UIProcentualView : Inherits UIEditView
#Region "Constructor"
    Friend InternalLineHandler As LineSetup

    Public Sub New(ByVal owner As BxHexeditor)
        MyBase.New(owner)

        'here the finally type of positioning has to be set
        SetPositioningStrategy(New UIProcentualViewNormalPositioning(Me))

        'initialize appropriate linehandler
        SetupLineHandler()

        'setting a new caption Factory
        SetCaptionFactory(New UIDeltaEditorCaptionFactory(Me, "%"c))

        'recognize configuration changes of the BytesPerWord property
        AddHandler owner.BytesPerWordChanged, AddressOf OwnerChangedBytesBerBlock
    End Sub

    ''' <summary>
    ''' Raised by the owner's BytesPerWordChanged; replaces the line handler for the new word size.
    ''' </summary>
    Private Sub OwnerChangedBytesBerBlock(ByVal sender As Object, ByVal e As EventArgs)
        'apply new BytesPerWord property
        SetupLineHandler()
    End Sub
#End Region


#Region " UIVIEW Overrides "

    Public Overrides ReadOnly Property ViewType() As UIViewType
        Get
            Return UIViewType.Procent
        End Get
    End Property

    Public Overrides ReadOnly Property FullWordCaretSelection() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsCaretAtWordBeginning() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property ColumnsPerLine() As Integer
        Get
            Return Hexeditor.WordsPerLine
        End Get
    End Property

    Public Overrides ReadOnly Property CharsPerWord() As Integer
        Get
            ' Six characters hold every cell text this view writes, from "-100.0" to ">999.9".
            Return 6
        End Get
    End Property

#End Region


    Protected Overloads Overrides Function CreateLinePrototype() As UILine
        Return New UIProcentualLine(Me)
    End Function

    Protected Overridable Sub SetupLineHandler()
        InternalLineHandler = UIProcentualLine.GetSuitablyLineHandler(Hexeditor)
    End Sub

    Public Overrides Function GetPreferredSize(ByVal proposedSize As System.Drawing.Size) As System.Drawing.Size
        Dim psz As Size = proposedSize

        ' Width is (WordsPerLine × 6 + 2) character widths, so 4 words at 8 pixels give 26 × 8 =
        ' 208; the height comes from the proposed size.
        Dim oneWord As Integer = ((Hexeditor.WordsPerLine * CharsPerWord) + 2)
        psz.Width = (oneWord * m_Hexeditor.CharSize.Width)

        Return psz
    End Function

    Public Overrides Function GetPreferredSize(ByVal aWordsPerLineValue As Integer) As Size
        ' Same width rule for a given word count, with the height taken from the current Bounds.
        Dim psz As Size = Me.Bounds.Size

        Dim oneWord As Integer = ((aWordsPerLineValue * CharsPerWord) + 2)
        psz.Width = (oneWord * m_Hexeditor.CharSize.Width)

        Return psz
    End Function

End Class
#End Region

End Namespace
