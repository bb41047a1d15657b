' Shows the hex editor's data as text and decides how bytes become characters. Fixed8BitEncoding
' chooses between one char per byte, using code page 1252, and one char per word, using a
' word-size encoding. That choice sets the caret movement unit, CharsPerWord, ColumnsPerLine,
' ViewType and the preferred width. Property setters raise change events, refresh the caption and
' invalidate the host. Key presses go to AnsiEditorKeyPress, and selection changes from the
' hexeditor move the caret and repaint the dirty range.
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports Bridalio.[Shared]
Namespace Windows.Forms
    ''' <summary>
    ''' Encapsles all the TExteditor Funktionality
    ''' </summary>
    ''' <remarks></remarks>
    <ComVisible(True)> _
    Public Class UITextEditor : Inherits UIEditView

        ''' <summary>
        ''' Both events are raised by their property setters, and only when the value actually
        ''' changes.
        ''' </summary>
        Public Event PaintCharsAsBarsChanged As EventHandler
        Public Event Fixed8BitEncodingChanged As EventHandler

        Private mySelectionManager As BxHexeditor.BxHexeditorSelectionManager
        Private myPaintCharsAsBarsFlag As Boolean
        Private myFixed8BitEncodingFlag As Boolean = True
        ''' <summary>
        ''' Code page 1252 encoding, one byte per char, used in fixed 8-bit mode and for 1-byte
        ''' words.
        ''' </summary>
        Private my8BitEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)

        ''' <summary>
        ''' In fixed 8-bit mode each byte is its own char, so the caret moves by offset. Otherwise
        ''' one char stands for a whole word and the caret moves by address.
        ''' </summary>
        Public Overrides ReadOnly Property CaretMovementIsBasedUpon() As BxCaretMovementBaseUnit
            Get
                Dim result As BxCaretMovementBaseUnit = BxCaretMovementBaseUnit.Address
                If Me.Fixed8BitEncoding Then
                    result = BxCaretMovementBaseUnit.Offset
                End If
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Bars take precedence over the encoding choice.
        ''' </summary>
        Public Overrides ReadOnly Property ViewType() As UIViewType
            Get
                If PaintCharsAsBars Then
                    Return UIViewType.Bars
                Else
                    If Fixed8BitEncoding Then
                        Return UIViewType.TextByte
                    Else
                        Return UIViewType.TextWord
                    End If
                End If
            End Get
        End Property

        ''' <summary>
        ''' The text view never widens the caret to a whole word.
        ''' </summary>
        Public Overrides ReadOnly Property FullWordCaretSelection() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Property PaintCharsAsBars() As Boolean
            Get
                Return myPaintCharsAsBarsFlag
            End Get
            Set(ByVal value As Boolean)
                ' The event fires before the caption and repaint. Each UITextEditorLine listens to
                ' it and rebuilds its chars.
                If myPaintCharsAsBarsFlag <> value Then
                    myPaintCharsAsBarsFlag = value
                    RaiseEvent PaintCharsAsBarsChanged(Me, EventArgs.Empty)
                    Me.UpdateCaption()
                    Hexeditor.Invalidate()
                End If
            End Set
        End Property

        Public Property Fixed8BitEncoding() As Boolean
            Get
                ' 8-byte words are always shown one char per byte whatever the stored flag says,
                ' so setting False has no effect for them.
                If Hexeditor.BytesPerWord = 8 Then Return True
                Return myFixed8BitEncodingFlag
            End Get
            Set(ByVal value As Boolean)
                ' The flag also changes ColumnsPerLine, CharsPerWord and the caret unit. The host
                ' is fully invalidated with CompleteInvalidate before the event is raised.
                If myFixed8BitEncodingFlag <> value Then
                    myFixed8BitEncodingFlag = value
                    Me.UpdateCaption()
                    Hexeditor.CompleteInvalidate()
                    RaiseEvent Fixed8BitEncodingChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property

        Public ReadOnly Property UsedEncoding() As System.Text.Encoding
            Get
                If Me.Fixed8BitEncoding Then
                    Return my8BitEncoding
                Else
                    ' Words are decoded whole: 2 bytes as little-endian UTF-16, 3 with the system
                    ' default encoding and 4 as little-endian UTF-32. Other sizes throw
                    ' NotSupportedException, but 8-byte words never reach this point because
                    ' Fixed8BitEncoding reports True for them.
                    Select Case Hexeditor.BytesPerWord
                        Case 1
                            Return my8BitEncoding
                        Case 2
                            Return System.Text.Encoding.Unicode
                        Case 3
                            Return System.Text.Encoding.Default
                        Case 4
                            Return System.Text.Encoding.UTF32
                        Case Else
                            Throw New NotSupportedException("64-Bit Encoding is not supported nor welcome")
                    End Select
                End If
            End Get
        End Property

        ''' <summary>
        ''' In fixed 8-bit mode each word takes BytesPerWord chars, for example 4 for 4-byte words;
        ''' otherwise it takes 1.
        ''' </summary>
        Public Overrides ReadOnly Property CharsPerWord() As Integer
            Get
                Dim result As Integer
                If Me.Fixed8BitEncoding Then
                    result = Hexeditor.BytesPerWord
                Else
                    result = 1
                End If
                Return result
            End Get
        End Property
        Public Overrides ReadOnly Property ColumnsPerLine() As Integer
            Get
                Dim result As Integer
                If Me.Fixed8BitEncoding Then
                    result = Hexeditor.BytesPerLine
                Else
                    result = Hexeditor.WordsPerLine
                End If
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Returns the indices of lines that intersect dirtyRange, in line order. The array is
        ''' empty when no line does.
        ''' </summary>
        Public Function GetDirtyLineIndices(ByVal dirtyRange As BxTypes.BxLongSpan) As Integer()
            Dim result As New List(Of Integer)
            For counter As Integer = 0 To Lines.Count - 1
                If Lines(counter).IsIntersectingDirtyRange(dirtyRange) Then
                    result.Add(counter)
                End If
            Next
            Return result.ToArray
        End Function

        Protected Overrides Function CreateLinePrototype() As UILine
            Return New UITextEditorLine(Me)
        End Function

        ''' <summary>
        ''' Each key press is handed to a new AnsiEditorKeyPress command, which runs immediately.
        ''' </summary>
        Public Overrides Sub ProcessKeyPress(ByVal args As System.Windows.Forms.KeyPressEventArgs)
            Call New AnsiEditorKeyPress(Me, args).Execute()
        End Sub

        ''' <summary>
        ''' Only the focused editor moves its caret to the hexeditor caret offset. The dirty range
        ''' is invalidated either way.
        ''' </summary>
        Private Sub SelectionChanged(ByVal sender As Object, ByVal e As BxHexeditorSelectionChangedArgs) Handles m_Hexeditor.SelectionChanged
            If m_Hexeditor.FocusedEditor Is Me Then
                SetCaret(Hexeditor.Caret.Offset)
            End If
            Me.Invalidate(e.DirtyRange)
        End Sub

        ''' <summary>
        ''' Sets the caption, keyboard and positioning strategies and caches the hexeditor's
        ''' selection manager.
        ''' </summary>
        Public Sub New(ByVal owner As BxHexeditor)
            MyBase.New(owner)
            Me.SetCaptionFactory(New UITextEditorCaptionFactory(Me))
            SetKeyboardCommandFactory(New AnsiEditorKeyboardCommandFactory(Me))
            mySelectionManager = m_Hexeditor.SelectionManager
            SetPositioningStrategy(New UITextEditorPositioningStrategy(Me))
        End Sub

        ''' <summary>
        ''' The width is the char width times the columns plus two frame columns, so 16 columns at 8
        ''' pixels gives 144. The height is kept from proposedSize.
        ''' </summary>
        Public Overrides Function GetPreferredSize(ByVal proposedSize As System.Drawing.Size) As System.Drawing.Size
            Dim computedSize As Size = proposedSize
            Dim cols As Integer = ColumnsPerLine
            cols += 2 'Frame
            computedSize.Width = m_Hexeditor.CharSize.Width * cols
            Return computedSize
        End Function

        ''' <summary>
        ''' In fixed 8-bit mode, words per line are multiplied by BytesPerWord to get columns; two
        ''' frame columns are added and the height comes from the hexeditor client size.
        ''' </summary>
        Public Overrides Function GetPreferredSize(ByVal aWordsPerLineValue As Integer) As System.Drawing.Size
            Dim proposedSize As System.Drawing.Size = Me.Hexeditor.ClientSize
            Dim wordsPerlineCalacated As Integer
            If Me.Fixed8BitEncoding Then
                wordsPerlineCalacated = aWordsPerLineValue * Hexeditor.BytesPerWord
            Else
                wordsPerlineCalacated = aWordsPerLineValue
            End If
            wordsPerlineCalacated += 2 'Frame
            proposedSize.Width = m_Hexeditor.CharSize.Width * wordsPerlineCalacated
            Return proposedSize
        End Function


        Protected Overrides Sub PaintCaptionForeground(ByVal e As System.Windows.Forms.PaintEventArgs)
            Using fmt As New StringFormat(StringFormatFlags.NoWrap)
                fmt.Alignment = StringAlignment.Near
                fmt.LineAlignment = StringAlignment.Center
                fmt.Trimming = StringTrimming.EllipsisCharacter
                Dim captionBounds As Rectangle = Me.Header.Bounds
                ' The caption is inset one char width on each side and trimmed with an ellipsis
                ' when it is too long.
                captionBounds.X += Hexeditor.CharWidth
                captionBounds.Width -= 2 * Hexeditor.CharWidth
                e.Graphics.DrawString(Me.Header.Text, Me.Hexeditor.Font, Brushes.Black, captionBounds, fmt)
            End Using
        End Sub
    End Class
End Namespace
