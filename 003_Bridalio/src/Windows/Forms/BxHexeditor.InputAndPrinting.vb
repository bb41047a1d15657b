' Handles font and layout changes, caret scrolling, view assignment, keyboard and mouse input,
' context-menu commands and printing for the hex editor control. Keys pass through IsInputKey and
' ProcessCmdKey, where a lookup table maps shortcuts to cloned actions, then through the KeyDown
' handler to the focused edit view, while typed characters become HexeditorKeyPress actions;
' read-only mode filters each of these stages. Mouse handling is a state machine on Mode:
' MouseMove arms selection dragging or words-per-line dragging, MouseDown starts the chosen drag,
' further moves apply it, and MouseUp or MouseLeave return to Normal. m_Views(2) and m_Views(3)
' are the two edit views, one of which is held in m_FocusedEditView. Printing resets in
' BeginPrint, lays out columns on the first PrintPage and then advances myAddress page by page
' toward myMaxAddress.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Shared
Imports System
Imports System.Drawing.Design
Imports Bridalio.MD5
Imports Bridalio.IO
Imports Bridalio.Localizer


Namespace Windows.Forms

    Partial Public Class BxHexeditor ' Interfaces and incoming events
        Inherits UserControl
        Implements ISupportsEdit
        Implements IEditor
        Implements ISupportTextSearch

        ''' <summary>
        ''' Setzt die Breite eines Zeichens.
        ''' </summary>
        Private Sub Font_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.FontChanged
            ' The character size is refreshed first so that the visible line count, the layout and
            ' the repaint that follow all work with the new font's metrics; CharSizeChanged is
            ' raised only after the control has been invalidated.
            m_Charsize = GetMaximumCharSize()
            CalculateVisibleLineCount()
            LayoutBounds()
            CompleteInvalidate()
            RaiseEvent CharSizeChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Returns info regarding the current visible part of the document.
        ''' </summary>
        Public Function GetVisibleLinesSpan() As BxLongSpan
            ' Ceiling counts a partly visible last line as visible, so 20.4 visible lines give a
            ' span of 21 lines starting at TopLine.
            Return New BxLongSpan(TopLine, Math.Ceiling(VisibleLineCount))
        End Function

        ''' <summary>
        ''' Siehe VisibleLineCount
        ''' </summary>
        Public Function GetFullUseableLineCount() As BxLongSpan
            ' Floor keeps only fully visible lines, so 20.4 visible lines give 20;
            ' ForceCaretVisibility uses this span, so a caret on a half-cut bottom line counts as
            ' outside the view.
            Return New BxLongSpan(TopLine, Math.Floor(VisibleLineCount))
        End Function

        ''' <summary>
        ''' Select from two ascending colors for each, hex and decimal address.
        ''' </summary>
        ''' <remarks>
        ''' If both values are the same, only one color will be used. If both
        ''' colors are black, make sure that the lines wont overlap. Use long
        ''' colorized rows. 
        ''' </remarks>
        <DefaultValue(GetType(Color), "0xff008080")> _
        Public Property AddressColor1() As Color
            Get
                Return myAddressColor1
            End Get
            Set(ByVal value As Color)
                ' The control is repainted only when the color really changes, which avoids a full
                ' repaint when a designer or caller assigns the same value again.
                If myAddressColor1 <> value Then
                    myAddressColor1 = value
                    CompleteInvalidate()
                End If
            End Set
        End Property
        <DefaultValue(GetType(Color), "0xff202020")> _
        Public Property AddressColor2() As Color
            Get
                Return myAddressColor2
            End Get
            Set(ByVal value As Color)
                If myAddressColor2 <> value Then
                    myAddressColor2 = value
                    CompleteInvalidate()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Prüft, ob sich der Caret im sichtbaren Bereich befindet.
        ''' </summary>
        ''' <remarks>Falls nicht, wird soweit gescrollt bis er sichtbar ist.</remarks>
        Public Sub ForceCaretVisibility(ByVal preferedCaretAlignment As BxVerticalAlignment)
            ' Only fully visible lines are tested, so a caret on a partly visible bottom line
            ' still triggers scrolling.
            Dim visiblelines = GetFullUseableLineCount()
            If visiblelines.Intersects(Caret.LineNumber) Then
                TraceLine("ForceCaretVisiability: Caret (Zeile {0}) im sichtbaren Bereich ({1:n0} bis {2:n2}). Nichts zu tun.", Caret.LineNumber, visiblelines.First, visiblelines.Last)
                TraceLine("   Caret.Offset=0x{0:X}", Caret.Offset)
                TraceLine("   Caret.Position={0}", Caret.Position)
                TraceLine("   Caret.Location={0}", Caret.ClientBounds.Location)
                Exit Sub
            Else
                TraceLine("ForceCaretVisiability: Caret (Zeile {0}) ist außerhalb des sichtbaren Bereichs ({1:n0}-{2:n2}).", Caret.LineNumber, visiblelines.First, visiblelines.Last)
            End If
            ' Top and Stretch both put the caret line at the top of the view.
            If preferedCaretAlignment = BxVerticalAlignment.Top OrElse preferedCaretAlignment = BxVerticalAlignment.Stretch Then
                TopLine = Caret.LineNumber
            ElseIf preferedCaretAlignment = BxVerticalAlignment.Middle Then
                TopLine = Caret.LineNumber - visiblelines.AbsLength \ 2
            Else
                TopLine = Caret.LineNumber - Math.Max(0, visiblelines.AbsLength - 1)
            End If
            ' Horizontal scrolling is independent of the vertical choice; a caret hidden under the
            ' address column is scrolled back into view by the overlap plus one character of
            ' margin.
            If Caret.ClientBounds.X < AddressColumn.OuterBounds.Right Then
                Try
                    m_HorizontalScrollbar.Value -= AddressColumn.OuterBounds.Right - Caret.ClientBounds.X + CharSize.Width
                Catch ex As Exception
                    ' If the reduced value cannot be assigned, the view falls back to the leftmost
                    ' scroll position.
                    m_HorizontalScrollbar.Value = m_HorizontalScrollbar.Minimum
                End Try
            ElseIf Caret.ClientBounds.Right > ClientSize.Width - myVerticalScrollbar.Width Then
                Try
                    ' A caret beyond the right edge (left of the vertical scrollbar) is brought in
                    ' by its overshoot plus two characters of margin, never below 0; if the
                    ' assignment throws, the scroll position simply stays as it was.
                    m_HorizontalScrollbar.Value = Math.Max(0, m_HorizontalScrollbar.Value + (Caret.ClientBounds.Right - (ClientSize.Width - myVerticalScrollbar.Width) + 2 * CharSize.Width))
                Catch ex As Exception

                End Try
            End If
            ' The caret is shown in both the already-visible path's absence and after scrolling,
            ' so it reappears at its new client position.
            Caret.Show()
            TraceLine("ForceCaretVisiability() - Leave")
        End Sub

        ''' <summary>
        ''' Update captions of the views
        ''' </summary>
        Private Sub UpdateCaptions()
            ' Each view refreshes its own caption, for example after a change to bytes per word or
            ' line indent.
            For Each v In m_Views
                v.UpdateCaption()
            Next
        End Sub

        ''' <summary>
        ''' Stores the requested indent, then derives m_AbsLineIndent as a word position in the
        ''' range 0 to WordsPerLine - 1.
        ''' </summary>
        Friend Sub SetLineIndent(ByVal value As Integer)
            myLineIndentInWords = value
            m_AbsLineIndent = LineIndent Mod WordsPerLine
            ' VB's Mod keeps the sign of the dividend, so a negative indent yields a negative
            ' remainder; with LineIndent -3 and 16 words per line, -3 becomes 16 + (-3) = 13.
            If m_AbsLineIndent < 0 Then
                m_AbsLineIndent = WordsPerLine + m_AbsLineIndent
            End If
            ' The line count is recomputed before LineIndentChanged is raised, so listeners
            ' already see the new layout.
            CalculateVisibleLineCount()
            RaiseEvent LineIndentChanged(Me, EventArgs.Empty)
            CompleteInvalidate()
        End Sub

        ''' <summary>
        ''' Stellt sicher, dass die neue Einstellung zu den wenigsten Konflikten führt.
        ''' </summary>
        Friend Sub SetBytesPerWordButSmart(ByVal newValue As Integer)
            ' Nothing happens when the value is unchanged or when the document refuses the new
            ' word size.
            If newValue <> myBytesPerWord Then
                If Document.FitsTheNeedsToChangeBytesPerWord(newValue) Then
                    Dim currentBytesPerLine = BytesPerLine
                    ' Keeps bytes per line roughly constant: 16 bytes per line at 1 byte per word
                    ' becomes 16 \ 4 = 4 words per line at 4 bytes per word; if the new word is
                    ' wider than a line, Max keeps one word per line.
                    Dim newWordsPerline = Math.Max(1, currentBytesPerLine \ newValue)
                    ' myBytesPerWord is set before WordsPerLine so that the word count is applied
                    ' under the new word size.
                    myBytesPerWord = newValue
                    WordsPerLine = newWordsPerline
                    CalculateVisibleLineCount()
                    LayoutBounds()
                    RaiseEvent BytesPerWordChanged(Me, EventArgs.Empty)

                    ' The caret offset may no longer fall on a valid word boundary; the focused
                    ' view corrects it, and only if it moved is the selection collapsed to the
                    ' corrected address.
                    Dim oldOffset = FocusedEditor.ValidateOffset(Caret.Offset)
                    If oldOffset <> Caret.Offset Then
                        Dim newAddress = OffsetToAddress(oldOffset)
                        SelectionManager.Select(newAddress, 0)
                    End If
                    ' The caret is re-set from its offset so its on-screen position matches the
                    ' new word and line layout.
                    FocusedEditor.SetCaret(Caret.Offset)
                    CompleteInvalidate()
                End If
            End If
        End Sub

        Friend ReadOnly Property VerticalScrollBar As BxVerticalScrollbar
            Get
                Return myVerticalScrollbar
            End Get
        End Property

        ''' <summary>
        ''' If the value is already the left or right view, it simply becomes the focused one;
        ''' otherwise it replaces whichever of the two slots currently has focus and takes that
        ''' focus over.
        ''' </summary>
        Friend Sub SetFocusedEditor(ByVal value As UIEditView)
            If m_Views(2) Is value Then
                m_FocusedEditView = value
            ElseIf m_Views(3) Is value Then
                m_FocusedEditView = value
            Else
                ' When the focused view is in neither slot, no slot is replaced and focus stays
                ' unchanged, yet OnFocusedEditorChanged is still called below.
                If m_FocusedEditView Is m_Views(2) Then
                    m_Views(2) = value
                    m_FocusedEditView = value
                ElseIf m_FocusedEditView Is m_Views(3) Then
                    m_Views(3) = value
                    m_FocusedEditView = value
                End If
            End If
            OnFocusedEditorChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Assigns the left view in slot 2 with three cases: the same instance gets focus without a
        ''' focus event, a replacement for a focused slot keeps focus and raises the focus event,
        ''' and any other replacement leaves focus where it is.
        ''' </summary>
        Friend Sub SetLeftEditor(ByVal value As UIEditView)
            If m_Views(2) Is value Then
                m_FocusedEditView = value
            ElseIf m_FocusedEditView Is m_Views(2) Then
                m_Views(2) = value
                m_FocusedEditView = value
                OnFocusedEditorChanged(Me, EventArgs.Empty)
            Else
                m_Views(2) = value
            End If
            ' EditorTypeChanged and the repaint happen in every case, including when the same view
            ' was passed again.
            RaiseEvent EditorTypeChanged(Me, EventArgs.Empty)
            CompleteInvalidate()
        End Sub

        ''' <summary>
        ''' Mirror of SetLeftEditor for the right view in slot 3, with the same three cases.
        ''' </summary>
        Friend Sub SetRightEditor(ByVal value As UIEditView)
            If m_Views(3) Is value Then
                m_FocusedEditView = value
            ElseIf m_FocusedEditView Is m_Views(3) Then
                m_Views(3) = value
                m_FocusedEditView = value
                OnFocusedEditorChanged(Me, EventArgs.Empty)
            Else
                m_Views(3) = value
            End If
            RaiseEvent EditorTypeChanged(Me, EventArgs.Empty)
            CompleteInvalidate()
        End Sub

        ''' <summary>
        ''' Starts from one character cell; a full-word caret takes precedence over insert mode, so
        ''' it is widened to the whole word (8-pixel characters with 2 chars per word give 16
        ''' pixels), while insert mode alone draws a 1-pixel line.
        ''' </summary>
        Private Sub UpdateCaretSize()
            Dim sz = CharSize
            If FocusedEditor.FullWordCaretSelection Then
                sz.Width = sz.Width * m_FocusedEditView.CharsPerWord
            ElseIf Caret.Mode = CaretMode.Insert Then
                sz.Width = 1
            End If
            Caret.SetSize(sz)
        End Sub

#Region "Commando key handling"

        ''' <summary>
        ''' Routes a key through the same KeyDown path as a real key press, so IsValidKeyCode and
        ''' the focused view's key handling apply, but the ProcessCmdKey command table does not.
        ''' </summary>
        Public Sub SendCmdKey(ByVal keydata As Keys)
            MyOnKeyDownHandler(Me, New KeyEventArgs(keydata))
        End Sub

        ''' <summary>
        ''' Fängt Menü-Standard-Kommandos wie Copy / Paste usw. ab und führt das
        ''' dazu hinterlegte Kommando aus. Im schreibgeschützten Modus werden nur
        ''' die zulässigen Tasten weitergegeben.
        ''' </summary>
        ''' <param name="msg">Eine Fensternachricht.</param>
        ''' <param name="keyData">Eine <see cref="T:System.Windows.Forms.Keys"/> Instanz, aus der der Tastencode des Schlüssels abgerufen werden kann, der den Tastendruck darstellt.</param>
        ''' <returns>true, wenn die Systemverarbeitung das Tastenbetätigungsereignis verarbeitet hat; andernfalls false.</returns>
        Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
            ' Normal Keys
            If [Readonly] Then
                ' In read-only mode, the listed navigation, view, copy and selection combinations
                ' have empty branches and fall through to the normal processing below; Delete is
                ' consumed without any action, and every other key returns False so it goes on to
                ' regular key events, where KeyDown and KeyPress filter again.
                Select Case keyData
                    Case Keys.Tab
                    Case Keys.Control Or Keys.Left
                    Case Keys.Control Or Keys.Right
                    Case Keys.Control Or Keys.D1, Keys.Control Or Keys.D2, Keys.Control Or Keys.D3, Keys.Control Or Keys.D4
                    Case Keys.Control Or Keys.A
                    Case Keys.Control Or Keys.C, Keys.Control Or Keys.D
                    Case Keys.Control Or Keys.H
                    Case Keys.Control Or Keys.K
                    Case Keys.Control Or Keys.T
                    Case Keys.Control Or Keys.Alt Or Keys.Left
                    Case Keys.Control Or Keys.Alt Or Keys.Right
                    Case Keys.Delete
                        Return True
                    Case Else
                        Return False
                End Select
            End If
            ' The base class runs first; a matching entry in the command table then wins and the
            ' key is reported as handled even if the base did not handle it.
            Dim baseHandled = MyBase.ProcessCmdKey(msg, keyData)
            If m_CommandoKeyDownLookupTable.ContainsKey(keyData) Then
                ' A clone of the stored action is executed rather than the table's own instance.
                m_CommandoKeyDownLookupTable(keyData).Clone.Execute()
                Return True
            End If
            Return baseHandled
        End Function

        ''' <summary>
        ''' Behandelt die Eingabe von Kontrolltexten.
        ''' </summary>
        ''' <param name="charCode">Das Zeichen, das verarbeitet wird.</param>
        ''' <returns>true, wenn das Zeichen verarbeitet wurde, andernfalls false.</returns>
        ''' <remarks>Nur Leerzeichen wird unterdrückt.</remarks>
        Protected Overrides Function ProcessDialogChar(ByVal charCode As Char) As Boolean
            ' Returning False for the space character keeps dialog processing from acting on it,
            ' so it reaches KeyPress and can be typed into the document.
            If charCode = " "c Then
                Return False
            Else
                Return MyBase.ProcessDialogChar(charCode)
            End If
        End Function
        ''' <summary>
        ''' Lässt die Tasst zu, die an übergeordnete Elemente und die darin enthaltenen untergeordneten Steuerelemente gesendet werden sollen, um auf sie zuzugreifen.
        ''' </summary>
        ''' <param name="keyData">Eine <see cref="T:System.Windows.Forms.Keys"/> Instanz, aus der der Tastencode des Schlüssels abgerufen werden kann, der den Tastendruck darstellt.</param>
        ''' <returns>true, wenn die angegebene Taste ein Eingabeschlüssel ist, false, sonst.</returns>
        ''' <remarks>Hiermit kann sichergesrichert werden, dass ProcessCmdKey() aufgerufen wird.</remarks>
        Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
            ' Any key combination that contains both the Control and F bits is reported as a
            ' non-input key and left to the normal dialog-key handling; all other keys, including
            ' arrows and Tab, count as input keys and reach the control's key events.
            If (keyData And (Keys.Control Or Keys.F)) = (Keys.Control Or Keys.F) Then
                Return False
            Else
                Return True
            End If
        End Function

#End Region

        Private Function IsValidKeyCode(ByVal code As Keys) As Boolean
            ' In read-only mode only Tab and paging, Home, End and arrow keys pass this first
            ' check, through their empty case branch.
            If [Readonly] Then
                Select Case code
                    Case Keys.Tab, Keys.PageDown, Keys.PageUp, Keys.End, Keys.Home, Keys.Left, Keys.Up, Keys.Right, Keys.Down
                    Case Else
                        Return False
                End Select
            End If
            ' The current modifier state is read from Control.ModifierKeys rather than from the
            ' event data.
            Dim ctrl = ((Control.ModifierKeys And Keys.Control) = Keys.Control)
            ' Ctrl + A - Z are reserved
            If ctrl AndAlso (code >= Keys.A) AndAlso (code <= Keys.Z) Then
                Return False
            Else
                Return True
            End If
        End Function

        Private Sub MyOnKeyDownHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

            ' Rejected keys are marked handled so the focused view never sees them.
            If Not IsValidKeyCode(e.KeyCode) Then
                e.Handled = True
                Exit Sub
            End If
            FocusedEditor.ProcessKeyDown(e)
        End Sub

#Region "MouseUp/MouseMove/MouseLeave scope"

        Private Sub KeyPressed(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
            ' In read-only mode every character except Tab (character code 9) is swallowed before
            ' any edit action is created.
            If [Readonly] Then
                ' Bis auf Tab wird alles geschluckt 
                If Asc(e.KeyChar) <> 9 Then

                    e.Handled = True
                    Exit Sub
                End If
            End If
            ' Each accepted character becomes its own action object, which performs the actual
            ' insertion or overwrite.
            Dim NewKeyPress As New HexeditorKeyPress(Me, e)
            DirectCast(NewKeyPress, IBxAction).Execute()
        End Sub

        Private Sub HexView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
            ' The flag lets MouseUp run its command only for presses that started inside this
            ' control.
            myMouseDownFlag = True
            Select Case Mode
                Case HexeditorMode.Normal, HexeditorMode.ReadyToDragSelection
                    ' In anderen Editorfelder linksklickt?
                    If (m_Views(2).OuterBounds.Contains(e.Location) AndAlso (FocusedEditor IsNot m_Views(2))) OrElse (m_Views(3).OuterBounds.Contains(e.Location) AndAlso (FocusedEditor IsNot m_Views(3))) Then
                        Dim toggleFocusedView = New BxHexeditorToggleFocusedEditView(Me)
                        toggleFocusedView.Execute()
                    End If
                    If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
                        ' A 10 by 10 pixel box centered on the press point (a press at 100,50
                        ' covers 95,45 to 105,55); MouseMove starts a selection drag only after
                        ' the pointer leaves it, so small jitter during a click does not select.
                        NotDraggingSelectionThreshold = New Rectangle(e.Location, New Size(10, 10))
                        NotDraggingSelectionThreshold.Offset(-5, -5)
                    End If
                    Dim mouseDownCommand = New MouseDown(Me, e)
                    DirectCast(mouseDownCommand, IBxAction).Execute()

                Case HexeditorMode.ReadyToDragWordsPerLine
                    ' Ready to drag 

                    If dragWordsPerLineHitArea1.Contains(e.Location) Then
                        Mode = HexeditorMode.DraggingWordsPerLine1
                        Exit Sub
                    End If
                    If dragWordsPerLineHitArea2.Contains(e.Location) Then
                        Mode = HexeditorMode.DraggingWordsPerLine2
                        Exit Sub
                    End If

            End Select
        End Sub

        Private Sub HexView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
            If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
                ' Clearing the threshold stops a later move from turning into a selection drag.
                NotDraggingSelectionThreshold = Nothing
            End If
            If myMouseDownFlag Then
                Dim mouseUpCommand = New MouseUp(Me, e)
                DirectCast(mouseUpCommand, IBxAction).Execute()
            End If
            myMouseDownFlag = False
            ' Resetting Mode ends every kind of drag, whatever was in progress.
            Mode = HexeditorMode.Normal
        End Sub

        ''' <summary>
        ''' Computes the threshold rectangles that decide, while a divider is dragged, when
        ''' WordsPerLine drops or grows by one, and the 8-pixel hit strips that arm dividers for
        ''' dragging.
        ''' </summary>
        Private Sub UpdateDragWordsPerlineHelperRect()
            Dim leftSize As Size
            Dim rightSize As Size
            Dim decreaseRect As Rectangle
            ' With only one word per line no decrease rectangle exists (both become empty), so
            ' dragging can never shrink below one word.
            If WordsPerLine > 1 Then
                leftSize = LeftEditor.GetPreferredSize(WordsPerLine - 1)
                rightSize = RightEditor.GetPreferredSize(WordsPerLine - 1)
                With LeftEditor.Bounds
                    ' The first decrease rectangle is the surplus of the left view over its width
                    ' at one word fewer: for a 400-pixel view needing 375 pixels at one word
                    ' fewer, it starts at X + 375 and is 25 pixels wide.
                    decreaseRect.X = .X + leftSize.Width
                    decreaseRect.Y = .Y
                    decreaseRect.Width = .Width - leftSize.Width
                    decreaseRect.Height = .Height
                End With
                DragWordsPerLineDecreaseRect = decreaseRect
                Dim leftExpressPixelCount = LeftEditor.Bounds.Width - leftSize.Width
                Dim rightExpressPixelCount = RightEditor.Bounds.Width - rightSize.Width
                With RightEditor.Bounds
                    ' Shrinking narrows both views and moves the right one left, so the second
                    ' divider's threshold is the combined surplus of both views, placed against
                    ' the right view's right edge.
                    decreaseRect.X = .Right - leftExpressPixelCount - rightExpressPixelCount
                    decreaseRect.Y = .Y
                    decreaseRect.Width = leftExpressPixelCount + rightExpressPixelCount
                    decreaseRect.Height = .Height
                End With
                DragWordsPerLineDecreaseRect2 = decreaseRect
            Else
                DragWordsPerLineDecreaseRect = Nothing
                DragWordsPerLineDecreaseRect2 = Nothing
            End If
            ' The increase thresholds use the sizes needed for one more word per line.
            leftSize = LeftEditor.GetPreferredSize(WordsPerLine + 1)
            rightSize = RightEditor.GetPreferredSize(WordsPerLine + 1)
            Dim increateRect As Rectangle
            With LeftEditor.Bounds
                ' The first increase rectangle starts at the left view's right edge and is as wide
                ' as the extra pixels that view would need.
                increateRect.X = .Right
                increateRect.Y = .Y
                increateRect.Width = leftSize.Width - .Width
                increateRect.Height = .Height
            End With
            DragWordsPerLineIncreaseRect = increateRect
            Dim leftIncreasePixelCount = leftSize.Width - LeftEditor.Bounds.Width
            Dim rightIncreasePixelCount = rightSize.Width - RightEditor.Bounds.Width
            With RightEditor.Bounds
                ' For the second divider, the width combines both views' extra pixels, since
                ' growing shifts the right view as well.
                increateRect.X = .Right
                increateRect.Y = .Y
                increateRect.Width = leftIncreasePixelCount + rightIncreasePixelCount
                increateRect.Height = .Height
            End With
            DragWordsPerLineIncreaseRect2 = increateRect
            With m_Views(2).Bounds
                ' Each hit strip is 8 pixels wide, centered on the view's right edge, and spans
                ' the control's height above the horizontal scrollbar.
                dragWordsPerLineHitArea1.X = .Right - 4
                dragWordsPerLineHitArea1.Y = 0
                dragWordsPerLineHitArea1.Width = 8
                dragWordsPerLineHitArea1.Height = Me.Height - m_HorizontalScrollbar.Height
            End With
            With RightEditor.Bounds
                dragWordsPerLineHitArea2.X = .Right - 4
                dragWordsPerLineHitArea2.Y = 0
                dragWordsPerLineHitArea2.Height = dragWordsPerLineHitArea1.Height
                dragWordsPerLineHitArea2.Width = 8
            End With
        End Sub

        Private Sub HexView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
            Dim dragging As Boolean = If(e.Y > HeadlineHeightInPixel AndAlso IsMouseDown AndAlso (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left, (Control.MouseButtons And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left, False)
            ' A selection drag begins only in ReadyToDragSelection, with the left button held and
            ' the pointer outside the click box set in MouseDown.
            If Mode = HexeditorMode.ReadyToDragSelection AndAlso (Not NotDraggingSelectionThreshold = Nothing) AndAlso (Not NotDraggingSelectionThreshold.Contains(e.Location)) AndAlso (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
                Mode = HexeditorMode.DraggingSelection
            End If
            If Mode = HexeditorMode.DraggingSelection Then

                ' The address under the pointer is capped at the document's word count, so
                ' dragging below the content selects up to the end.
                Dim newAddress = Math.Min(ClientToAddress(e.Location), Document.WordCount)

                ' A forward drag includes the word under the pointer: starting at 10 with the
                ' pointer on word 14 gives newAddress 15.
                If newAddress >= myDragStartAddress Then
                    ' Um letzte Stelle nach rechts erweitern
                    ' Ausgenommen Rückwärtsselektion
                    newAddress += 1
                End If

                ' The length is measured from the selection manager's current start, while the new
                ' start is the drag start address.
                Dim newSelectionLength = newAddress - SelectionManager.SelectionStart
                Dim newSelectionStart = myDragStartAddress
                If newAddress < myDragStartAddress Then
                    ' A backward drag that did not begin with a negative selection moves the start
                    ' one word further, so the anchor word stays inside: with SelectionStart 10,
                    ' drag start 10 and pointer on word 6, the selection becomes start 11 with
                    ' length -4.
                    If newSelectionLength < 0 Then
                        If Not myWasNegativeSelectedAtDraggingStart Then
                            newSelectionStart += 1
                        End If
                    End If
                End If
                newSelectionStart = Math.Min(newSelectionStart, Document.WordCount)
                SelectionManager.Select(newSelectionStart, newSelectionLength)
                Exit Sub
            End If
            If Mode = HexeditorMode.DraggingWordsPerLine1 Then
                ' Prüfen, ob sich WordsPerLine ändern soll
                BeginUpdate()
                Try
                    If (Not DragWordsPerLineDecreaseRect = Nothing) AndAlso e.X < DragWordsPerLineDecreaseRect.X Then

                        ' The loops end only when setting WordsPerLine moves the threshold
                        ' rectangles past the pointer, or, when shrinking, clears the decrease
                        ' rectangle at one word per line.
                        Do While (Not DragWordsPerLineDecreaseRect = Nothing) AndAlso e.X < DragWordsPerLineDecreaseRect.X
                            WordsPerLine -= 1
                        Loop
                    ElseIf e.X > DragWordsPerLineIncreaseRect.Right Then

                        Do While e.X > DragWordsPerLineIncreaseRect.Right
                            WordsPerLine += 1
                        Loop

                    End If
                Finally
                    EndUpdate()
                End Try
                Exit Sub
            End If
            If Mode = HexeditorMode.DraggingWordsPerLine2 Then
                ' Prüfen, ob sich WordsPerLine ändern soll
                BeginUpdate()
                Try
                    ' Same stepping as for the first divider, using the rectangles computed for
                    ' the right view's divider.
                    If (Not DragWordsPerLineDecreaseRect2 = Nothing) AndAlso e.X < DragWordsPerLineDecreaseRect2.X Then

                        Do While (Not DragWordsPerLineDecreaseRect2 = Nothing) AndAlso e.X < DragWordsPerLineDecreaseRect2.X
                            WordsPerLine -= 1
                        Loop
                    ElseIf e.X > DragWordsPerLineIncreaseRect2.Right Then

                        Do While e.X > DragWordsPerLineIncreaseRect2.Right
                            WordsPerLine += 1
                        Loop

                    End If
                Finally
                    EndUpdate()
                End Try
                Exit Sub
            End If
            ' Hovering a divider strip arms word-count dragging and shows the split cursor; this
            ' check comes before the headline and view checks, so the strips win where they
            ' overlap the views.
            If dragWordsPerLineHitArea1.Contains(e.Location) OrElse dragWordsPerLineHitArea2.Contains(e.Location) Then
                Mode = HexeditorMode.ReadyToDragWordsPerLine
                Me.Cursor = Cursors.VSplit
                Exit Sub
            End If
            ' Moves over the headline area never arm a selection drag.
            If e.Y <= HeadlineHeightInPixel Then
                Mode = HexeditorMode.Normal
                Exit Sub
            End If
            ' The left view is tested by its inner bounds and the right view by its outer bounds;
            ' anywhere else the mode falls back to Normal.
            If (m_Views(2).InnerBounds.Contains(e.Location) OrElse m_Views(3).Bounds.Contains(e.Location)) Then
                Mode = HexeditorMode.ReadyToDragSelection
                Exit Sub
            Else
                Mode = HexeditorMode.Normal
            End If

        End Sub

        Private Sub BxHexeditorBase_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseLeave
            ' Leaving the control drops any armed or running drag state.
            Mode = HexeditorMode.Normal
        End Sub

#End Region

        ''' <summary>
        ''' Behandelt die Verarbeitung eines Ereignisses, wenn die Auswahl geändert wird.
        ''' </summary>
        ''' <param name="e">Enthält die Daten des Ereignisses.</param>
        ''' <remarks>Ruft das Ereignis <see cref="SelectionChanged"/> auf.</remarks>
        Private Sub mySelectionChanged(ByVal e As BxHexeditorSelectionChangedArgs)
            ' Forwards the selection manager's notification as this control's SelectionChanged
            ' event.
            RaiseEvent SelectionChanged(Me, e)
        End Sub

        Private Sub SystemEvents_DisplaySettingsChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' Changed display settings can alter rendering, so the whole control is repainted.
            Invalidate()
        End Sub

#Region "Modification creation utilities"

        ''' <summary>
        ''' Builds an undoable modification on the current document that replaces the given deleted
        ''' bytes with the inserted ones at startOffset, carrying the caret positions before and
        ''' after; it is only constructed here.
        ''' </summary>
        Public Function CreateModification(ByVal deletedData() As Byte, ByVal insertedData() As Byte, ByVal startOffset As Long, ByVal name As String, ByVal modificationType As BxHexeditorDocumentModificationType, ByVal oldlineColumn As BxPosition, ByVal newLineColumn As BxPosition) As IUndoableBxAction
            Return New BxHexeditorModificationClass(m_Document, deletedData, insertedData, startOffset, name, modificationType, oldlineColumn, newLineColumn)
        End Function

        ''' <summary>
        ''' Variant for a pure deletion given only by its length.
        ''' </summary>
        Public Function CreateModification(ByVal deletionLength As Long, ByVal startOffset As Long, ByVal name As String, ByVal modificationType As BxHexeditorDocumentModificationType, ByVal oldlineColumn As BxPosition, ByVal newLineColumn As BxPosition) As IUndoableBxAction
            Return New BxHexeditorModificationClass(m_Document, deletionLength, startOffset, name, modificationType, oldlineColumn, newLineColumn)
        End Function

        ''' <summary>
        ''' Variant that deletes a number of bytes and inserts new data in their place.
        ''' </summary>
        Public Function CreateModification(ByVal deletionLength As Long, ByVal insertData() As Byte, ByVal startOffset As Long, ByVal name As String, ByVal modificationType As BxHexeditorDocumentModificationType, ByVal oldlineColumn As BxPosition, ByVal newLineColumn As BxPosition) As IUndoableBxAction
            Return New BxHexeditorModificationClass(m_Document, deletionLength, insertData, startOffset, name, modificationType, oldlineColumn, newLineColumn)
        End Function

#End Region

        Private Sub ContextMenuButton_Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCut.Click, BtnCopy.Click, BtnFillInto.Click, BtnSelectAll.Click, BtnPaste.Click, BtnDelete.Click, BtnUndo.Click, BtnRedo.Click, BtnCopyFormated.Click
            ' Starts from the empty action, so a sender that matches none of the buttons executes
            ' nothing.
            Dim cmd As IBxAction = BxAction.Empty
            If sender Is BtnDelete Then
                ' Delete acts through the focused edit view, the same way the Delete key does; the
                ' other buttons act on the whole control.
                cmd = New UIEditorDeleteKeyDown(FocusedEditor)
            ElseIf sender Is BtnPaste Then
                cmd = New HexeditorPasteFromClipboard(Me)
            ElseIf sender Is BtnUndo Then
                cmd = New BxHexeditorUndo(Me)
            ElseIf sender Is BtnRedo Then
                cmd = New BxHexeditorRedo(Me)
            ElseIf sender Is BtnCut Then
                cmd = New BxHexeditorCutToClipboard(Me)
            ElseIf sender Is BtnCopy Then
                cmd = New BxHexeditorCopyToClipboard(Me)
            ElseIf sender Is BtnSelectAll Then
                cmd = New BxHexeditorSelectAll(Me)
            ElseIf sender Is BtnFillInto Then
                cmd = New FillIntoCommand(Me)
            ElseIf sender Is BtnCopyFormated Then
                cmd = New BxHexeditorCopyFormatedToClipboard(Me)
            End If
            cmd.Execute()
        End Sub

        Private Sub printdocument_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles printdocument.BeginPrint
            ' Resets the print state for each new job, so the first PrintPage call lays out
            ' columns and the start address again.
            myByteIndexInAPrintDocument = 0
            initialized = False
        End Sub

        Private Function MeasureColumnCount(ByVal g As System.Drawing.Graphics, ByVal layoutWidth As Integer) As Integer
            ' Starts with a count that reports two lines so the loop runs at least once.
            Dim linesFilled As Integer = 2
            Dim CharCount As Integer = 1000
            Dim format As StringFormat = StringFormat.GenericTypographic
            Dim layout As New SizeF(layoutWidth, 1000)
            ' Shrinks a string of "W" characters from 999 downward until MeasureString reports it
            ' fits on one line of the given width; the first fitting count is returned as the
            ' number of columns per printed line.
            Do While linesFilled > 1
                CharCount -= 1
                Dim charsFitted As Integer
                g.MeasureString(New String("W"c, CharCount), myFont, layout, format, charsFitted, linesFilled)
            Loop
            Return CharCount
        End Function

        Private Sub InitializeOutput(ByVal e As Printing.PrintPageEventArgs)
            ' Column count, line height and lines per page come from the first page's graphics and
            ' margins and are reused for every later page.
            myColumCount = MeasureColumnCount(e.Graphics, e.MarginBounds.Width)
            myLineHeight = myFont.Height
            ' Integer division drops a partial line at the bottom of the margin area.
            myLineCount = e.MarginBounds.Height \ myLineHeight
            myPageNumber = 0
            myStartDate = Now()
            ' The address column is at least 10 characters wide, or wider when the hex form of
            ' myMaxAddress needs more digits.
            myAddressAreaCharCount = System.Math.Max(myMaxAddress.ToString("X").Length, 10)
            ' Each byte needs 3 characters in the hex column ("XX ") and 1 in the text column, 4
            ' in all; the loop finds the first count that no longer fits and the decrement steps
            ' back: 80 columns with a 10-character address give 71, the loop stops at 18 (72 is
            ' not below 71), so 17 bytes per line are printed.
            Dim byteCountOnLine As Integer = myColumCount - myAddressAreaCharCount + 1
            myBytes_per_line = 0
            Dim maxLength As Integer = 3

            Do While (myBytes_per_line * maxLength + myBytes_per_line < byteCountOnLine)
                myBytes_per_line += 1
            Loop
            myBytes_per_line -= 1

            myAddressLine = ""
            ' Builds the column header of byte indices within a line, "00 01 ... 10" for 17 bytes
            ' per line.
            For i As Integer = 1 To myBytes_per_line
                myAddressLine += String.Format("{0:X2} ", i - 1)
            Next
            myAddressLine = myAddressLine.TrimEnd
            If myPrintSelection Then
                ' When printing the selection, output starts at the offset of the line holding the
                ' selection start, so the first printed row is line aligned, and ends at the
                ' selection's last offset.
                myAddress = AddressToOffset(SelectionManager.LineAddressOfSelectionStart)
                myMaxAddress = SelectionManager.SelectedSpanOffsetBased.Last
            Else
                myAddress = 0
                myMaxAddress = Document.ByteCount
            End If
            initialized = True
        End Sub

        Private Function FillBuffer(ByVal buffer() As Byte, ByVal offset As Long, ByVal count As Integer) As Integer
            Return Document.Read(offset, buffer, count)
        End Function

        Private Sub printdocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles printdocument.PrintPage
            If e.Cancel Then
                e.HasMorePages = False
            End If
            ' Layout runs once per job, on the first page after BeginPrint.
            If Not initialized Then InitializeOutput(e)
            Me.myPageNumber += 1
            ' The teal header row pads or cuts each label with LSet to its column width so the
            ' captions line up with the data below.
            e.Graphics.DrawString(LSet("Address(h)", myAddressAreaCharCount) + " " + myAddressLine + " " + LSet("Windows-1252", myBytes_per_line), myFont, Brushes.Teal, e.MarginBounds.X, e.MarginBounds.Y, StringFormat.GenericTypographic)
            Dim linesPrinted As Integer = 1
            Dim y As Integer = e.MarginBounds.Y + myLineHeight
            Dim buffer(myBytes_per_line - 1) As Byte
            Dim bytesread As Integer
            ' The header used the first line, so each page prints at most myLineCount - 1 data
            ' rows.
            For linesPrinted = 1 To myLineCount - 1
                ' The address is printed in hex, zero padded to the width of the address column.
                Dim AddressAreaString As String = Me.myAddress.ToString("X" & myAddressAreaCharCount)
                Dim hexarea As String
                Dim encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)
                Dim encodingarea As String
                bytesread = FillBuffer(buffer, Me.myAddress, buffer.Length)
                ' A read that returns no bytes ends the page; a short read at the end of the
                ' document still prints a partial row.
                If bytesread <= 0 Then Exit For
                ' BitConverter renders bytes as "0A-FF-10"; replacing the dashes gives the
                ' space-separated hex column.
                hexarea = System.BitConverter.ToString(buffer, 0, bytesread).Replace("-"c, " "c)
                encodingarea = encoding.GetString(buffer, 0, bytesread)
                Dim asciiarea As String = ""
                For Each c As Char In encodingarea
                    ' Bytes decoded from code page 1252 that map to control characters are shown
                    ' as dots so they cannot break the printed row.
                    If Char.IsControl(c) Then
                        asciiarea += "."
                    Else
                        asciiarea += c
                    End If
                Next
                encodingarea = encodingarea.Replace(vbCr, ".")
                encodingarea = encodingarea.Replace(vbLf, ".")
                ' The hex column is padded to 3 characters per byte so that a short last row keeps
                ' the text column aligned with full rows.
                e.Graphics.DrawString(AddressAreaString + " " + LSet(hexarea, myBytes_per_line * 3) + asciiarea, myFont, Brushes.Black, e.MarginBounds.X, y, StringFormat.GenericTypographic)
                y += myLineHeight
                myAddress += myBytes_per_line
                ' Stops once the address passes the upper limit, even if the page still has room.
                If myAddress > myMaxAddress Then
                    Exit For
                End If
            Next
            ' Zeichnen des Zeilende:
            Dim bottomRect As New Rectangle(e.MarginBounds.X, e.MarginBounds.Bottom, e.MarginBounds.Width, e.PageBounds.Bottom - e.MarginBounds.Bottom)
            Dim sf As New StringFormat(StringFormat.GenericTypographic)
            sf.LineAlignment = StringAlignment.Center
            sf.Alignment = StringAlignment.Center
            sf.Trimming = StringTrimming.EllipsisCharacter
            e.Graphics.DrawString(String.Format("- {0} -", myPageNumber), myFont, Brushes.Black, bottomRect, sf)
            ' Zeichnen der Headline, also der obersten Zeile:
            Dim headlineRect As New Rectangle(e.MarginBounds.X, 0, e.MarginBounds.Width, e.MarginBounds.Top)
            e.Graphics.DrawString(String.Format("- {0} -" & vbNewLine & myStartDate.ToString("R"), Me.myDocumentName), myFont, Brushes.Black, headlineRect, sf)

            ' Always set me.HasMorePages as the PrintPage event will
            ' fire again if this property is set to true!
            ' Continue printing as there is something more to print...
            e.HasMorePages = (Me.myAddress < Me.myMaxAddress) AndAlso bytesread > 0
        End Sub
    End Class

End Namespace
