' Decimal view of the hex editor: each word is shown as an unsigned decimal number, right-aligned
' in CharsPerWord cells and followed by a separator cell. UIDecimalLineSetup builds the text of
' each line. UIDecimalEditorPositioningStrategy converts between pixels, (line, column) positions
' and byte offsets for that layout. UIDecimalEditor ties both to the editor and rebuilds them when
' the word size or words per line change. Columns count digit cells only; separators take up
' pixels but have no position.
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Resources
Imports Bridalio.Shared.BxDrawing
Imports System.Drawing
Imports System.Runtime.InteropServices

Namespace Windows.Forms
    <ComVisible(True)> Public Class UIDecimalLineSetup : Inherits LineSetup

        Public Overrides Sub SetupCharsAtLine(ByVal line As UILine)
            If line Is Nothing Then Throw New ArgumentNullException("line")

            Dim c As BxHexeditorUIColumn = line.ParentView
            Dim hed As BxHexeditor = c.Hexeditor
            Dim linoff As Long = line.LineOffset
            ' Assumes the line belongs to a UIEditView; the cast throws otherwise.
            Dim charsPerWord As Integer = CType(c, UIEditView).CharsPerWord
            Dim bytesPerWord As Integer = hed.BytesPerWord

            Dim localPos As Integer
            ' localPos starts at 0; a negative line offset first fills the leading blank word
            ' slots.
            localPos += Me.InsertIndent(line, linoff, charsPerWord)
            ' After the indent, colors are looked up from byte 0 on.
            If linoff < 0 Then linoff = 0
            Dim lineAddr As Long = line.LineAddress
            Dim lineIndent As Integer
            ' A negative line address shortens how many words are read; e.g. address -2 with 8
            ' words per line reads at most 6, starting at address 0.
            If (lineAddr < 0) Then lineIndent = Math.Abs(lineAddr)

            ' At or past the end of the document nothing is read, and the line is cut back to the
            ' indent.
            If (line.LineOffset < hed.Document.ByteCount) Then
                Dim words(line.ParentView.Hexeditor.WordsPerLine - 1) As ULong
                Dim wordsRead As Integer = hed.Document.ReadWords(Math.Max(line.LineAddress, 0), words, 0, words.Length - lineIndent, c.ShowOriginalData)
                Dim format As String
                ' For 2-byte words (5 chars), 42 shows as 00042 with leading zeros; without them,
                ' RSet pads it to "   42".
                If line.ParentView.Hexeditor.ShowLeadingZeros Then
                    format = "D" & charsPerWord
                Else
                    format = "D"
                End If

                ' Only the words actually read are rendered, so a short last line ends early.
                For i As Integer = 0 To wordsRead - 1
                    ' Every word uses charsPerWord + 1 cells, the same width InsertIndent reserves
                    ' per word, so indented lines and full lines line up.
                    Dim dataString As String = RSet(words(i).ToString(format), charsPerWord) & " "
                    Dim colorSetting As BxColorSetting = hed.GetColorSettings(c, linoff)
                    Dim myForecolor As Color = colorSetting.Forecolor
                    Dim myBackcolor As Color = colorSetting.Backcolor
                    For Each ch As Char In dataString
                        line.SetChar(localPos, ch, myForecolor, myBackcolor)
                        localPos += 1
                    Next
                    ' Advance the byte offset so the next word is colored by its own position.
                    linoff += bytesPerWord
                Next
            End If
            ' Trims the line to the cells written in this pass.
            line.ChopLineAt(localPos)
        End Sub

    End Class

    <ComVisible(True)> Public Class UIDecimalEditorPositioningStrategy : Inherits UIPositioningStrategy
        Private de As UIDecimalEditor
        Private hed As BxHexeditor


        ''' <summary>
        ''' Pixel to position: line = TopLine + rows below the inner top, and the cell index loses
        ''' one separator per completed word slot. With 3 chars per word, cell 9 has 2 separators
        ''' before it and maps to column 7 (word 2, second digit). A click on the separator at cell
        ''' 3 lands on column 2, the last digit of word 0. The result is clamped to the digit
        ''' columns of one line.
        ''' </summary>
        Public Overrides Function ClientMouseCoordsToColumnLine(ByVal location As System.Drawing.Point) As BxPosition
            Dim chSize As System.Drawing.Size = hed.CharSize
            Dim charHeight As Long = chSize.Height
            Dim charWidth As Long = chSize.Width
            Dim topLine As Long = hed.TopLine
            Dim offY As Single = location.Y - de.InnerBounds.Top
            Dim offX As Single = CType(location.X, Decimal) - CType(de.InnerBounds.Left, Decimal)
            Dim line As Long = CInt(topLine + System.Math.Floor(offY / charHeight))
            Dim lineOffset As Long = CInt(System.Math.Floor(offX / charWidth))
            Dim separators As Long = lineOffset \ (de.CharsPerWord + 1)
            lineOffset -= separators
            lineOffset = Math.Max(Math.Min(lineOffset, hed.WordsPerLine * de.CharsPerWord - 1), 0)
            Return de.ValidatePosition(line, lineOffset)
        End Function

        ''' <summary>
        ''' Inverse of the mouse mapping: one separator is added per completed word, so column 7
        ''' with 3 chars per word goes to cell 9. The row is capped at ceil(VisibleLineCount) below
        ''' TopLine, and both coordinates are clamped into Integer range.
        ''' </summary>
        Public Overrides Function ColumnLineToClientMouseCoords(ByVal colLine As BxPosition) As System.Drawing.Point
            Dim lineNumber As Long = Math.Min(colLine.Line - Me.Hexeditor.TopLine, CType(Math.Ceiling(Me.Hexeditor.VisibleLineCount), Long))
            Dim charSize As Size = de.Hexeditor.CharSize
            Dim charHeight As Long = charSize.Height
            Dim charWidth As Long = charSize.Width
            Dim separators As Long = colLine.Column \ de.CharsPerWord
            Dim xOfs As Long = colLine.Column + separators
            Dim yCoord As Long = (lineNumber * charHeight) + de.InnerBounds.Y
            Dim y As Integer = CType(Math.Max(Integer.MinValue, Math.Min(yCoord, Integer.MaxValue)), Integer)
            Dim xCoord As Long = (xOfs * charWidth) + de.InnerBounds.X
            Dim x As Integer = CType(Math.Max(Integer.MinValue, Math.Min(xCoord, Integer.MaxValue)), Integer)
            Return New Point(x, y)
        End Function

        Public Overrides Function ColumnLineToOffset(ByVal colLine As BxPosition) As Long
            Dim ofs As Long = colLine.Line * de.Hexeditor.BytesPerLine
            Dim ofsInLine As Long = (colLine.Column \ de.CharsPerWord) * de.Hexeditor.BytesPerWord
            Dim lineIdent As Long = de.Hexeditor.AbsolutLineIndent
            If hed.AbsolutLineIndent Mod hed.BytesPerWord <> 0 Then
                lineIdent = 0
            End If
            ofs += ofsInLine
            ofs -= lineIdent
            Return ofs
        End Function

        Public Overrides Function OffsetToColumnLine(ByVal offset As Long) As BxPosition
            Dim ofs As Long = offset + de.Hexeditor.AbsolutLineIndent
            Dim line As Long = ofs \ de.Hexeditor.BytesPerLine
            Dim column As Long = ((ofs Mod de.Hexeditor.BytesPerLine) \ de.Hexeditor.BytesPerWord) * de.CharsPerWord
            Return New BxPosition(line, column)
        End Function

        Public Sub New(ByVal owner As UIDecimalEditor)
            MyBase.New(owner.Hexeditor)
            Me.de = owner
            Me.hed = owner.Hexeditor
        End Sub

    End Class

    <ComVisible(True)> Public Class UIDecimalEditor : Inherits UIEditView
        Private m_Readonly As Boolean
        Private m_MaximumCharsAtLine As Integer

        ''' <summary>
        ''' the current LineHandler
        ''' </summary>
        ''' <remarks>
        ''' Each Line has a Part (the "offset"-Part) that will be setup by the
        ''' EditView itself. So this field can be used only in one Editview and is
        ''' not thread-safe to access
        ''' </remarks>
        Friend InternalLineHandler As LineSetup

        Public Overrides ReadOnly Property ViewType() As UIViewType
            Get
                Return UIViewType.DecimalEdit
            End Get
        End Property

        Public Overrides ReadOnly Property FullWordCaretSelection() As Boolean
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property IsReadonly() As Boolean
            Get
                Return m_Readonly
            End Get
        End Property

        ''' <summary>
        ''' A changed indent moves where the caret's offset is drawn. The focused view therefore
        ''' recomputes the caret's position and pixel point from its unchanged offset, and hides the
        ''' caret meanwhile.
        ''' </summary>
        Private Sub EditorChangedLineIndent(ByVal sender As Object, ByVal e As EventArgs)
            If Me.Hexeditor.FocusedEditor Is Me Then
                Me.Hexeditor.Caret.Hide()
                Dim pos As BxPosition = Me.OffsetToColumnLine(Me.Hexeditor.Caret.Offset)
                Dim pt As Point = Me.PositionToClient(pos)
                Me.Hexeditor.Caret.UpdateCaretPosition(pt, pos.Line, pos.Column)
                Me.Hexeditor.Caret.Show()
            End If
            Me.UpdateCaption()
        End Sub

        Private Sub SelectionChanged(ByVal sender As Object, ByVal e As BxHexeditorSelectionChangedArgs)
            If (MyBase.m_Hexeditor.FocusedEditor Is Me AndAlso MyBase.m_Hexeditor.Caret.Offset <> MyBase.m_Hexeditor.Caret.Offset) Then
                Me.SetCaret(Me.OffsetToColumnLine(Hexeditor.Caret.Offset))
            End If
        End Sub

        ''' <summary>
        ''' Digits needed for the largest unsigned value of the word size: 255, 65535, 16777215,
        ''' 4294967295 and 18446744073709551615 need 3, 5, 8, 10 and 20. Any other word size gives
        ''' 0.
        ''' </summary>
        Public Overrides ReadOnly Property CharsPerWord() As Integer
            Get
                Select Case MyBase.Hexeditor.BytesPerWord
                    Case 1 : Return 3
                    Case 2 : Return 5
                    Case 3 : Return 8
                    Case 4 : Return 10
                    Case 8 : Return 20
                End Select
                'sollte nie eintreffen
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Counts digit cells only; separators are not columns.
        ''' </summary>
        Public Overrides ReadOnly Property ColumnsPerLine() As Integer
            Get
                Return MyBase.Hexeditor.WordsPerLine * Me.CharsPerWord
            End Get
        End Property

        Private Function IsInputData(ByVal args As System.Windows.Forms.KeyEventArgs) As Boolean

            If Me.IsReadonly Then
                Return False
            End If
            ' KeyData includes modifiers, so only unmodified digit keys count; Shift+1, for
            ' instance, is not input.
            Select Case args.KeyData
                Case Keys.D0 To Keys.D9, Keys.NumPad0 To Keys.NumPad9
                    Return True
            End Select
            Return False
        End Function

        Public Overrides Sub ProcessKeyDown(ByVal args As System.Windows.Forms.KeyEventArgs)
            ' Digits go to the insert/overwrite action; every other key falls through to the base
            ' keyboard command lookup.
            If Not Me.IsReadonly AndAlso Me.IsInputData(args) Then
                Dim c As IBxAction = New DecimalEditorInsertAndOverride(Me, args)
                c.Execute()
                Return
            End If
            MyBase.ProcessKeyDown(args)
        End Sub

        ''' <summary>
        ''' A new word size changes CharsPerWord, so the line handler and the maximum line width are
        ''' rebuilt.
        ''' </summary>
        Private Sub BytesPerBlockChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            Me.SetupLineHandler()
            Me.UpdateCaption()
        End Sub

        Private Sub BytesPerLineChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            Me.UpdateMaximumCharsAtLineProperty()
        End Sub


        Public Sub New(ByVal owner As BxHexeditor)
            MyBase.New(owner)
            SetupLineHandler()
            Me.SetCaptionFactory(New UIDecimalEditorDefaultCaptionFactory(Me))
            Me.SetPositioningStrategy(New UIDecimalEditorPositioningStrategy(Me))

            Me.Header.ForeColor = Hexeditor.AddressColor1
            Me.UpdateCaption()
            AddHandler owner.SelectionChanged, AddressOf SelectionChanged
            AddHandler owner.LineIndentChanged, AddressOf Me.EditorChangedLineIndent
            AddHandler owner.BytesPerWordChanged, AddressOf Me.BytesPerBlockChanged
            AddHandler owner.WordsPerLineChanged, AddressOf Me.BytesPerLineChanged
        End Sub

        Private Sub UpdateMaximumCharsAtLineProperty()
            Me.m_MaximumCharsAtLine = Me.Hexeditor.WordsPerLine * Me.CharsPerWord
        End Sub

        Protected Overrides Function CreateLinePrototype() As UILine
            Return New UIDecimalEditorLine(Me)
        End Function

        ''' <summary>
        ''' set up the line handler depending on ShowOriginalData, CharsPerWord and BytesPerWord
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overridable Sub SetupLineHandler()
            Me.InternalLineHandler = New UIDecimalLineSetup
            Me.UpdateMaximumCharsAtLineProperty()
        End Sub

        Protected Sub SetReadonlyFlag(ByVal value As Boolean)
            m_Readonly = value
        End Sub

        ''' <summary>
        ''' return the prefferedSize-Property of this Controls. Width depends on 
        ''' DecEditor.BytesPerWord
        ''' </summary>
        ''' <param name="proposedSize"></param>
        ''' <returns></returns>
        Public Overrides Function GetPreferredSize(ByVal proposedSize As System.Drawing.Size) As System.Drawing.Size
            Dim ps As Size = proposedSize
            With Me.Hexeditor
                Dim wpl As Integer = .WordsPerLine
                ' Cells = digits of every word + separators between words + 2 extra. For 8 words
                ' of 2 bytes that is 40 + 7 + 2 = 49 cells times the char width. The height is
                ' kept from proposedSize.
                Dim w As Integer = wpl * Me.CharsPerWord + wpl - 1 + 2
                ps.Width = w * m_Hexeditor.CharSize.Width
            End With
            Return ps
        End Function

        ''' <summary>
        ''' return a Size of this View with aWordsPerLineValue
        ''' </summary>
        ''' <param name="aWordsPerLineValue">WordsPerLine</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function GetPreferredSize(ByVal aWordsPerLineValue As Integer) As System.Drawing.Size
            ' Same width formula for a given words-per-line value, keeping the view's current
            ' height.
            Dim ps As Size = Me.Bounds.Size
            With Me.Hexeditor
                Dim wpl As Integer = aWordsPerLineValue
                Dim w As Integer = wpl * Me.CharsPerWord + wpl - 1 + 2
                ps.Width = w * m_Hexeditor.CharSize.Width
            End With
            Return ps
        End Function

    End Class

End Namespace
