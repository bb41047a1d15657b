' Implements a custom-drawn hex editor control: the constructor builds four column views, both
' scrollbars, the document wrapper, the caret and the selection and undo helpers, then lays them
' out once. Painting goes through the shared bitmap cachedimage. OnPaintBackground recreates and
' fills it, OnPaint draws the header strip and all four columns into it and copies it to the
' screen, and while myUpdateCounter is above zero the last bitmap is shown unchanged. LayoutBounds
' recomputes the header height, the visible line count and the scrollbars, then places the columns
' side by side, shifting the two right-hand columns by the horizontal scroll value. Offsets are
' byte numbers and addresses are word numbers; the conversions between them, and to positions and
' client points, divide or multiply by BytesPerWord, respect the byte order and delegate to the
' focused editor. Several public commands send a key combination to ProcessCmdKey, so they follow
' the same path as the matching shortcut.
Option Strict On
Option Explicit On
Option Infer On

Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Shared.BxDrawing
Imports Bridalio.Shared.BxEncoding
Imports Bridalio.Shared.BXIO
Imports Bridalio.Windows.Forms.BxHexeditorExtensions

Namespace Windows.Forms
    Partial Public Class BxHexeditor
        Inherits UserControl

        ''' <summary>
        ''' Order matters here: scalar defaults such as bytes per word, words per line and the fonts
        ''' are set first, then the helpers that receive Me, then the views, and only then layout
        ''' and scrollbar updates, which read the document and the views.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ContextMenuOpenedByKeyboard = False
            myBytesPerWord = 1
            m_ShowLeadingZeros = True
            m_DisplayAddressesAsHexnumbers = True
            ' Holds exactly four columns, indices 0 to 3. Layout and painting index them directly:
            ' 0 and 1 stay fixed on the left, while 2 and 3 follow them and move with the
            ' horizontal scrollbar.
            m_Views = New BxHexeditorUIColumn(3) {}
            myVerticalScrollbar = New BxVerticalScrollbar()
            m_HorizontalScrollbar = New HScrollBar()
            m_ColorOfSeparationLines = Color.FromArgb(191, 182, 163)
            m_MaximumBarValue = 255UL
            m_ShowUndoWarningMessages = True
            myModificationBackcolor = Color.Transparent
            myModificationForecolor = Color.DarkRed
            myDragStartAddress = -1
            myWordsPerLineValue = 16
            m_GutterIsVisible = True
            myAddressColor1 = Color.Teal
            myAddressColor2 = Color.FromArgb(255, 32, 32, 32)
            myFont = New System.Drawing.Font("Courier New", 10.0F)

            ' UserPaint together with AllPaintingInWmPaint and OptimizedDoubleBuffer makes the
            ' control draw everything itself inside the paint cycle, with double buffering, so no
            ' separate system erase happens.
            SetStyle(ControlStyles.Selectable, True)
            SetStyle(ControlStyles.UserPaint, True)
            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            m_ColorProvider = New BxHexeditorColorSettingsProvider(Me)
            m_UndoRedoManger = New BxUndoRedoManager()
            mySelectionManager = New BxHexeditorSelectionManager(Me)
            m_SpanCollection = New BxHexeditorSpanCollection()
            ' The document has to exist before Font_Changed and LayoutBounds run, because
            ' CalculateVisibleLineCount and UpdateScrollBars read Document.LineCount.
            m_Document = New HugeFileDocument(Me)
            myCaret = New BxHexeditorCaret(Me)
            InitializeViews()
            ' Font_Changed is called directly after assigning the font, so the font-dependent
            ' state is ready before the hotkey table and the layout are built.
            Font = New System.Drawing.Font("Courier New", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            Font_Changed(Me, EventArgs.Empty)
            m_CommandoKeyDownLookupTable = New BxHexeditorHotKeyLookupTable(Me)
            InitializeComponent()
            m_HorizontalScrollbar.SmallChange = 1
            ' The scrollbars become child controls before LayoutBounds and UpdateScrollBars set
            ' their bounds, visibility and ranges.
            Controls.AddRange(New Control() {myVerticalScrollbar, m_HorizontalScrollbar})
            myVerticalScrollbar.Minimum = 0
            LayoutBounds()
            UpdateScrollBars()
            printdocument = New System.Drawing.Printing.PrintDocument
            myZoom = New BxHexeditorZoomFeature(Me)
            myScrolling = New BxHexeditorScollFeature(Me)
            AddHandler m_HorizontalScrollbar.ValueChanged, AddressOf HScrollBarValueChanged
            AddHandler SystemEvents.DisplaySettingsChanged, AddressOf SystemEvents_DisplaySettingsChanged
            AddHandler Document.DocumentChanged, AddressOf InternalOnDcoumentChanged
            ' Each header button on both sides carries the view type it stands for in its Tag, and
            ' the left and right sides use the same six types.
            LeftSideHexButton.Tag = UIViewType.ByteEdit
            LeftSideDecimalButton.Tag = UIViewType.DecimalEdit
            LeftSideTextButton.Tag = UIViewType.TextWord
            LeftSide8BitTextButton.Tag = UIViewType.TextByte
            LeftSideDeltaButton.Tag = UIViewType.Delta
            LeftSidePercentButton.Tag = UIViewType.Procent
            RightSideHexButton.Tag = UIViewType.ByteEdit
            RightSideDecimalButton.Tag = UIViewType.DecimalEdit
            RightSideTextButton.Tag = UIViewType.TextWord
            RightSide8BitTextButton.Tag = UIViewType.TextByte
            RightSideDeltaButton.Tag = UIViewType.Delta
            RightSidePercentButton.Tag = UIViewType.Procent
            StringProvider.AddLanguageObserver(Me)
            m_TextSearcher = New BxTextSearcher()
            ' The handler for IsModifiedChanged is attached only further down, so this initial
            ' reset to unmodified never reaches DocumentModifiedFlagChanged.
            Document.SetModified(False)
            Dim renderer As New BxToolStripRenderer()
            renderer.Theme = BxSoftware.ProgExpress
            EditorContextMenu.Renderer = renderer
            AddressContextMenu.Renderer = renderer
            AddHandler Document.IsModifiedChanged, AddressOf DocumentModifiedFlagChanged
            AddressColumn.HeaderContextmenu = AddressContextMenu
        End Sub

#Region "Öffentliche Eigenschaften"

        ''' <summary>
        '''Das zu bearbeitende Dokument.
        ''' </summary>
        Public Property BinaryDocument() As BxBinaryDocument
            Get
                Return m_Document.BinaryDocument
            End Get
            Set(ByVal value As BxBinaryDocument)
                ' Assigning a document builds a fresh wrapper instead of reusing the old one. Undo
                ' history, spans and the selection are cleared, the selection collapses to address
                ' 0 with length 0, and Invalidate(True) repaints the child controls as well.
                m_Document = New HugeFileDocument(Me)
                m_Document.BinaryDocument = value
                m_UndoRedoManger.Reset()
                SelectionManager.Select(0, 0)
                m_SpanCollection.Clear()
                UpdateScrollBars()
                MyBase.Invalidate(True)
            End Set
        End Property

#End Region

#Region "Eigenschaften, die die UI betreffen"

#End Region

#Region "Kontextmenue"

        ''' <summary>
        ''' Draws feedback while the user drags the words-per-line handle. The mode picks one of two
        ''' rectangle pairs. Both zones get an almost transparent tint (alpha 5), red for decrease
        ''' and green for increase, and 3-pixel lines mark the decrease zone's left edge and the
        ''' increase zone's right edge from the header down. The decrease zone may be
        ''' Rectangle.Empty and is then skipped, while the increase zone is always drawn.
        ''' </summary>
        Private Sub DrawDraggingWordsPerLineHints(ByVal e As PaintEventArgs)
            If Mode = HexeditorMode.DraggingWordsPerLine1 OrElse Mode = HexeditorMode.DraggingWordsPerLine2 Then
                Dim deceaseRect As Rectangle
                Dim increareRect As Rectangle
                If Mode = HexeditorMode.DraggingWordsPerLine1 Then
                    deceaseRect = DragWordsPerLineDecreaseRect
                    increareRect = DragWordsPerLineIncreaseRect
                Else
                    deceaseRect = DragWordsPerLineDecreaseRect2
                    increareRect = DragWordsPerLineIncreaseRect2
                End If
                Using myBrush As New SolidBrush(Color.FromArgb(5, Color.Red))
                    If deceaseRect <> Rectangle.Empty Then
                        e.Graphics.FillRectangle(myBrush, deceaseRect)
                    End If
                    myBrush.Color = Color.FromArgb(5, Color.Green)
                    e.Graphics.FillRectangle(myBrush, increareRect)
                End Using
                Using myPen As New Pen(Color.FromArgb(30, Color.Red), 3)
                    Dim lineX As Integer
                    If deceaseRect <> Rectangle.Empty Then
                        lineX = (deceaseRect.Left)
                        e.Graphics.DrawLine(myPen, lineX, HeadlineHeightInPixel, lineX, Height)
                    End If
                    lineX = increareRect.Right
                    myPen.Color = (Color.FromArgb(30, Color.Green))
                    e.Graphics.DrawLine(myPen, lineX, HeadlineHeightInPixel, lineX, Height)
                End Using
                ' The cursor is read from the screen position at paint time and converted to
                ' client coordinates, so the 4-pixel marker line follows the mouse on every
                ' repaint during the drag.
                Dim linePos As Point = PointToClient(Control.MousePosition)
                Using myPen As New Pen(Color.FromArgb(100, 21, 143, 254), 4)
                    e.Graphics.DrawLine(myPen, linePos.X, 0, linePos.X, Height)
                End Using
            End If
        End Sub

#End Region

#Region "Zeichnen, Aktualisieren und Layouten der Steuerung"

        ''' <summary>
        ''' The vertical scrollbar takes the right edge from the header bottom down to the client
        ''' bottom. The horizontal one spans the bottom edge, stopping at the vertical bar's width.
        ''' Example: width 800 and a 17-pixel bar place the vertical bar at x = 783.
        ''' </summary>
        Protected Overrides Sub OnLayout(ByVal e As System.Windows.Forms.LayoutEventArgs)
            Dim buttonwidth As Integer = myVerticalScrollbar.Width
            Dim r As Rectangle = Bounds
            myVerticalScrollbar.Bounds = New Rectangle(r.Width - buttonwidth, HeadlineHeightInPixel, buttonwidth, ClientSize.Height - HeadlineHeightInPixel)
            m_HorizontalScrollbar.Bounds = New Rectangle(0, Height - m_HorizontalScrollbar.Height, ClientSize.Width - myVerticalScrollbar.Width, m_HorizontalScrollbar.Height)
        End Sub

        ''' <summary>
        ''' The modified buffer is always refreshed, but relayout and repaint happen only when no
        ''' update batch is open (myUpdateCounter &lt;= 0) and the control has a parent. Every view
        ''' is then invalidated over the whole byte range from 0 to ByteCount.
        ''' </summary>
        Friend Sub CompleteInvalidate()
            Document.UpdateModifiedBuffer()
            If (myUpdateCounter <= 0 AndAlso Parent IsNot Nothing) Then
                LayoutBounds()
                Dim dirtyrange As New BxLongSpan(0, Document.ByteCount)
                For Each view As BxHexeditorUIColumn In m_Views
                    view.Invalidate(dirtyrange)
                Next
                MyBase.Invalidate()
                Dim caretposition As BxPosition = FocusedEditor.OffsetToColumnLine(Caret.Offset)
                ' The caret size is recomputed after LayoutBounds, because the layout may have
                ' changed the character cells the caret covers.
                UpdateCaretSize()
            End If
        End Sub


        ''' <summary>
        ''' Repaints only the rows touched by dirtyRange. Nothing happens during an update batch or
        ''' before the window handle exists. The left editor turns the byte range into a row band,
        ''' and the band is then widened to start at x = 0 and span from the first column's left
        ''' edge to the last column's right edge. Example: columns covering 0 to 900 produce a
        ''' rectangle 900 pixels wide with the band's height.
        ''' </summary>
        Public Overloads Sub Invalidate(ByVal dirtyRange As BxLongSpan)
            If myUpdateCounter > 0 Then
                Return
            End If
            If Not IsHandleCreated Then
                Return
            End If

            ' The caret is hidden while the views are invalidated and shown again afterwards, so
            ' it is not left drawn over stale content.
            Caret.Hide()
            For Each view As BxHexeditorUIColumn In m_Views
                view.Invalidate(dirtyRange)
            Next
            Dim NewdirtyRect As Rectangle = LeftEditor.DirtyRangeToClipRectangle(dirtyRange)
            NewdirtyRect.X = 0
            NewdirtyRect.Width = m_Views(m_Views.Length - 1).OuterBounds.Right - m_Views(0).OuterBounds.Left
            MyBase.Invalidate(NewdirtyRect)
            Caret.Show()


        End Sub


        ''' <summary>
        ''' While IsUpdateing is true the Invalidated event is not raised, so listeners do not react
        ''' to each step of a batch.
        ''' </summary>
        Protected Overrides Sub OnInvalidated(e As System.Windows.Forms.InvalidateEventArgs)
            If IsUpdateing Then
                Return
            End If
            MyBase.OnInvalidated(e)
        End Sub


        Protected Overrides Sub OnBackColorChanged(e As System.EventArgs)
            MyBase.OnBackColorChanged(e)
        End Sub


        ''' <summary>
        ''' Prepares cachedimage, which OnPaint then draws into, so it must run first in every paint
        ''' cycle. During an update batch an existing bitmap is drawn as it is, which freezes the
        ''' display. Otherwise a new bitmap of Width x Height replaces the old one (the old one is
        ''' disposed), and the editor back color is filled inside the clip region only.
        ''' </summary>
        Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
            TraceLine("OnPaintBackground() - Enter (Clip: {0})", e.ClipRectangle)
            Dim start As DateTime = Now
            Try
                If myUpdateCounter > 0 AndAlso cachedimage IsNot Nothing Then
                    e.Graphics.DrawImageUnscaled(cachedimage, 0, 0)
                    Return
                End If
                If cachedimage IsNot Nothing Then
                    cachedimage.Dispose()
                    cachedimage = Nothing
                End If
                cachedimage = New Bitmap(Width, Height)
                Using g As Graphics = Graphics.FromImage(cachedimage)
                    g.Clip = New Region(e.ClipRectangle)
                    Using myBrush As New SolidBrush(ColorSettings.BackcolorOfEditor)
                        g.FillRectangle(myBrush, ClientRectangle)
                    End Using
                End Using
                e.Graphics.DrawImageUnscaled(cachedimage, 0, 0)

            Finally
                ' Being in Finally, the base call also runs on the early return that reuses the
                ' frozen bitmap.
                MyBase.OnPaintBackground(e)
                TraceLine("OnPaintBackground() - Leave")

            End Try

        End Sub


        ''' <summary>
        ''' The caret is shown when the control gains focus and hidden when it loses focus.
        ''' </summary>
        Protected Overrides Sub OnGotFocus(e As System.EventArgs)
            MyBase.OnGotFocus(e)
            Caret.Show()
        End Sub
        Protected Overrides Sub OnLostFocus(e As System.EventArgs)
            MyBase.OnLostFocus(e)
            Caret.Hide()
        End Sub


        ''' <summary>
        ''' The caret is hidden for the whole paint and restored in Finally, even when painting
        ''' throws. During an update batch only the base painting runs. Otherwise the header strip,
        ''' columns and overlays are composed into cachedimage and copied to the screen in one step.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            TraceLine("OnPaint() - Enter (Clip: {0}", e.Graphics.ClipBounds.ToString())
            Caret.Hide()
            Try
                Dim start As DateTime = Now
                If myUpdateCounter > 0 Then
                    MyBase.OnPaint(e)
                    Return
                End If
                Using g As Graphics = Graphics.FromImage(cachedimage)
                    Dim rect As Rectangle = m_Views(0).Header.Bounds
                    Dim headbottomy As Integer = rect.Height - 1
                    ' The header strip spans the full control width, and its height is one pixel
                    ' less than column 0's header.
                    Dim areaToClear As New System.Drawing.Rectangle(0, 0, Width, headbottomy)
                    ProgExpressRenderer.DrawToolStripBackgroundHorizontal(g, areaToClear)
                    Using pe As New PaintEventArgs(g, e.ClipRectangle)
                        ' Columns 2 and 3 are painted before 0 and 1. LayoutBounds can shift 2 and
                        ' 3 left under the fixed columns, so painting the fixed columns last keeps
                        ' them on top.
                        m_Views(2).Paint(pe)
                        m_Views(3).Paint(pe)
                        For i As Integer = 0 To 1
                            m_Views(i).Paint(pe)

                        Next
                        ' The scrollbars are brought up to date on each full paint, after the
                        ' columns have been drawn with their current bounds.
                        UpdateScrollBars()
                    End Using
                End Using
                e.Graphics.DrawImageUnscaled(cachedimage, 0, 0)
                If Mode = HexeditorMode.DraggingWordsPerLine1 OrElse Mode = HexeditorMode.DraggingWordsPerLine2 Then
                    DrawDraggingWordsPerLineHints(e)
                End If
                ' While the progress display is visible, the whole client area is dimmed with a
                ' black overlay at alpha 92.
                If ProgressDisplay.Visible Then
                    Dim r As Rectangle = ClientRectangle
                    Using myBrush As New SolidBrush(Color.FromArgb(92, System.Drawing.Color.Black))
                        e.Graphics.FillRectangle(myBrush, r)
                    End Using
                End If
            Finally
                Caret.Show()

                TraceLine("OnPaint() - Leave")

            End Try
            ' Reached only on the full-paint path. The update-batch path already called the base
            ' method before returning.
            MyBase.OnPaint(e)

        End Sub


#End Region

#Region "Fehler im UserInput"

        ''' <summary>
        ''' After a resize, the line count is recomputed before the layout, because the layout and
        ''' the scrollbars depend on it. The progress display is then stretched to the new width.
        ''' </summary>
        Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
            MyBase.OnResize(e)
            CalculateVisibleLineCount()

            LayoutBounds()
            ProgressDisplay.Width = Width
            MyBase.Invalidate()
            UpdateScrollBars()
        End Sub


#End Region

#Region "Bildlaufleisten"

        ''' <summary>
        ''' Routes the word length through the hotkey path: Int8, Int16, Int32 and Int64 send
        ''' Ctrl+1, Ctrl+2, Ctrl+3 and Ctrl+4 to ProcessCmdKey without a message.
        ''' </summary>
        Public Sub SetAddressBase(ByVal value As BxWordLength)
            Select Case value
                Case BxWordLength.Int8
                    ProcessCmdKey(Nothing, Keys.Control Or Keys.D1)
                Case BxWordLength.Int16
                    ProcessCmdKey(Nothing, Keys.Control Or Keys.D2)
                Case BxWordLength.Int32
                    ProcessCmdKey(Nothing, Keys.Control Or Keys.D3)
                Case BxWordLength.Int64
                    ProcessCmdKey(Nothing, Keys.Control Or Keys.D4)
                Case BxWordLength.Int24
            End Select
        End Sub

#End Region

#Region "Style-Sheet-Unterstützung"

        ''' <summary>
        ''' Looks up the color for one byte by handing both the requesting column and the offset to
        ''' the color provider, so the result can differ per column.
        ''' </summary>
        Public Function GetColorSettings(ByVal sender As BxHexeditorUIColumn, ByVal offset As Long) As BxColorSetting
            Return m_ColorProvider.GetCharacterColorSettingsAtOffset(sender, offset)
        End Function
#End Region


        ''' <summary>
        ''' These width and indent commands send Ctrl+Right/Ctrl+Left and
        ''' Ctrl+Alt+Right/Ctrl+Alt+Left to ProcessCmdKey, sharing the shortcut handling.
        ''' </summary>
        Public Sub IncreaseWidth()
            ProcessCmdKey(Nothing, Keys.Control Or Keys.Right)
        End Sub
        Public Sub DecreaseWidth()
            ProcessCmdKey(Nothing, Keys.Control Or Keys.Left)
        End Sub
        Public Sub ChangeLineIndent(ByVal increase As Boolean)
            Dim k As Keys = Keys.Control Or Keys.Alt Or Keys.Left
            If increase = True Then
                k = Keys.Control Or Keys.Alt Or Keys.Right
            End If
            ProcessCmdKey(Nothing, k)
        End Sub
        Public Sub SetCaretToFirstNotFFPos()
            ' The address of the first byte that is not FF is clamped to at least 0, so a negative
            ' result still selects address 0.
            Dim address As Long = Math.Max(OffsetToAddress(Document.FirstNFF), 0)
            SelectionManager.Select(address, 0)
            If (Caret.LineNumber < TopLine) Or (Caret.LineNumber > (TopLine + VisibleLineCount)) Then
                TopLine = Caret.LineNumber
            End If
        End Sub
        Public Sub SetCaretToNextNotFFPos()
            ' A wait cursor covers the search. The Finally block restores the default cursor even
            ' after the not-found message returns early.
            Cursor = Cursors.WaitCursor
            Try
                Dim offset As Long = Document.NextNFF
                ' -1 from NextNFF means no further byte other than FF was found. The localized
                ' not-found message is shown with "!FF", and the caret stays where it was.
                If offset = -1 Then
                    BxMsgBox.ShowDialog(String.Format(StringProvider.Strings.SearchReplaceAndFilter.XNotFound, "!FF"))
                    Return
                End If
                Dim address As Long = OffsetToAddress(offset)
                SelectionManager.Select(address, 0)
            Finally
                Cursor = Cursors.Default
            End Try
        End Sub
        Public Sub SetCaretToPreviousNotFFPos()
            Cursor = Cursors.WaitCursor
            Try
                Dim offset As Long = Document.PreviousNFF
                ' -1 means no byte other than FF was found before the current position.
                If offset = -1 Then
                    BxMsgBox.ShowDialog(String.Format(StringProvider.Strings.SearchReplaceAndFilter.XNotFound, "!FF"))
                    Return
                End If
                Dim address As Long = OffsetToAddress(offset)
                SelectionManager.Select(address, 0)
            Finally
                Cursor = Cursors.Default
            End Try
        End Sub
        Public Sub SetCaretToLastNotFFPos()
            Cursor = Cursors.WaitCursor
            Try
                ' LastNFF uses the same -1 convention. On success the word address of the found
                ' offset is selected with length 0.
                Dim offset As Long = Document.LastNFF
                If offset = -1 Then
                    BxMsgBox.ShowDialog(String.Format(StringProvider.Strings.SearchReplaceAndFilter.XNotFound, "!FF"))
                    Return
                End If
                Dim address As Long = OffsetToAddress(offset)
                SelectionManager.Select(address, 0)
            Finally
                Cursor = Cursors.Default
            End Try
        End Sub
        ''' <summary>
        ''' Schaltet zwischen der Dezimal und Hexdaddarstellung um.
        ''' </summary>
        Public Sub ToggleDecimalHexadecimalView()
            ' Switches column 2 between the byte editor and the decimal editor, and the new
            ' instance becomes the focused edit view. Layout and caret size are updated before the
            ' full repaint, because the two editors can have different widths.
            If TypeOf m_Views(2) Is UIByteEditor Then
                m_Views(2) = New UIDecimalEditor(Me)
            Else
                m_Views(2) = New UIByteEditor(Me)

            End If
            m_FocusedEditView = CType(m_Views(2), UIEditView)
            LayoutBounds()
            Dim newSize As Size = CharSize
            Caret.SetSize(newSize)
            CompleteInvalidate()
            ' Raising the focus change lets OnFocusedEditorChanged place the caret in the new
            ' editor at the same offset.
            OnFocusedEditorChanged(Me, EventArgs.Empty)

        End Sub
        Public Sub OpenProcentualView()

        End Sub

#Region "Printing"

        ''' <summary>
        ''' Druckt das Dokument aus.
        ''' </summary>
        ''' <param name="showDefaultDialog">Ist der Wert true, dann wird vorher ein Druckdialog angezeigt, 
        ''' ansonsten nicht.</param>
        Public Sub Print(ByVal showDefaultDialog As Boolean, ByVal documentName As String)
            ' myPrintSelection starts as False and can become True only through the dialog.
            ' Without a dialog the whole document is the target.
            printdocument.DocumentName = documentName

            myPrintSelection = False
            If showDefaultDialog Then
                Using PrintDocumentResolver As New PrintDialog
                    PrintDocumentResolver.Document = printdocument
                    PrintDocumentResolver.AllowSelection = True
                    ' The dialog preselects Selection when a selection of nonzero length exists,
                    ' and All Pages otherwise. The user's final choice is read back after the
                    ' dialog closes.
                    If SelectionManager.SelectionLength <> 0 Then
                        PrintDocumentResolver.PrinterSettings.PrintRange = PrintRange.Selection
                    Else
                        PrintDocumentResolver.PrinterSettings.PrintRange = PrintRange.AllPages
                    End If
                    ' A cancelled dialog returns before myDocumentName is updated and before
                    ' anything is printed.
                    If PrintDocumentResolver.ShowDialog = DialogResult.Cancel Then
                        Return
                    End If
                    myPrintSelection = (PrintDocumentResolver.PrinterSettings.PrintRange = PrintRange.Selection)
                End Using
            End If
            myDocumentName = documentName

            ' Any exception from printing is passed on to the caller.
            printdocument.Print()
        End Sub
#End Region


#Region "Positionsberechnung und Konvertierungen"
        ''' <summary>
        ''' Berechnet die Adresse zu einen Offset.
        ''' </summary>
        ''' <param name="offset">Das Offset, deren Adresse ausgerechnet werden soll.</param>
        ''' <returns>Die Adresse zu eine Offset.</returns>
        ''' <remarks>Die Adresse entspricht der Wort-Nummer zu einen Offset (vgl. auch <see cref="AddressToOffset"/>).</remarks>
        Public Function OffsetToAddress(ByVal offset As Long) As Long
            ' Integer division truncates to the word number. Example: with 4 bytes per word,
            ' offset 10 gives address 2.
            Return offset \ BytesPerWord
        End Function
        ''' <summary>
        ''' Berechnet den Offset zu einer Adresse.
        ''' </summary>
        ''' <param name="aAddress">Die Wortnummer, die das zugehörige Offset berechnet werden soll.</param>
        ''' <returns>Der Offset zur Wortnummer.</returns>
        ''' <remarks>Der Offset entspricht der Bytenummer zu einer Wortnummer (vgl. auch <see cref="OffsetToAddress"/>).</remarks>
        Public Function AddressToOffset(ByVal aAddress As Long) As Long
            ' Gives the word's first byte, so converting an offset to an address and back loses
            ' the position inside the word. Example: address 2 with 4 bytes per word gives offset
            ' 8, not 10.
            Return aAddress * BytesPerWord
        End Function

        ''' <summary>
        ''' Goes from address to first offset, then to the leftmost displayed byte for the current
        ''' byte order, then to the column and line in the focused editor.
        ''' </summary>
        Public Function AddressToLeftWordPosition(ByVal aAddress As Long) As BxPosition
            Dim offset As Long = AddressToOffset(aAddress)
            Dim leftoffset As Long = OffsetToLeftOffsetOfWord(offset)
            Return FocusedEditor.OffsetToColumnLine(leftoffset)
        End Function
        ''' <summary>
        ''' Berechnet das erste Offset eines Wortes zu einem Offset.
        ''' </summary>
        ''' <param name="aOffset">Das Offset des Bytes in der Datei, deren vorderen Offset eine Datei berechnet werden soll.</param>
        ''' <returns>Das erste Offset eines Wortes.</returns>
        ''' <remarks>Ein Wort besteht aus BytesPerWord Anzahl Bytes. Liegt ein Offset zwischen zwei Grenzen eines Wortes,
        ''' ist nicht klar welches Offset das erste Offset des Wortes ist. Dies wird mit dieser Funktion bestimmt.</remarks>
        Public Function OffsetToFirstOffsetOfWord(ByVal aOffset As Long) As Long
            ' Rounds the offset down to a multiple of BytesPerWord. Example: offset 10 with 4
            ' bytes per word gives 8.
            Return (aOffset \ BytesPerWord) * BytesPerWord
        End Function

        ''' <summary>
        ''' Berechnet das linkste Offset eines Wortes, welches durch ein Offset dargestellt wird.
        ''' </summary>
        ''' <param name="aOffset">Das Offset des Bytes in der Datei, deren Linkstes Offset eine Datei berechnet werden soll.</param>
        ''' <returns>Das linkste Offset eines Wortes.</returns>
        ''' <remarks>aOffset muss größer oder gleich Null und kleiner gleich OffsetCount sein. Eine Implementation muss dies
        ''' garantieren.</remarks>
        Public Function OffsetToLeftOffsetOfWord(ByVal aOffset As Long) As Long
            ' In little endian the leftmost displayed byte is the word's highest offset; in big
            ' endian it is the first. Example: offset 10 with 4 bytes per word gives 11 in little
            ' endian and 8 in big endian.
            Dim linksterTeil As Long = OffsetToFirstOffsetOfWord(aOffset)
            If ByteOrder = BxByteOrder.LittleEndian Then
                linksterTeil += BytesPerWord - 1
            End If
            Return linksterTeil
        End Function
        ''' <summary>
        ''' Berechnet das rechteste Offset eines Wortes, welches durch ein Offset dargestellt wird.
        ''' </summary>
        ''' <param name="aOffset">Das Offset des Bytes in der Datei, deren Rechtestes Offset eine Datei berechnet werden soll.</param>
        ''' <returns>Das Rechteste Offset eines Wortes.</returns>
        ''' <remarks>aOffset muss größer oder gleich Null und kleiner gleich OffsetCount sein. Eine Implementation muss dies
        ''' garantieren.</remarks>
        Public Function OffsetToRightOffsetOfWord(ByVal aOffset As Long) As Long
            ' Mirrors OffsetToLeftOffsetOfWord. Example: offset 10 with 4 bytes per word gives 11
            ' in big endian and 8 in little endian.
            Dim ret As Long = OffsetToFirstOffsetOfWord(aOffset)
            If ByteOrder = BxByteOrder.BigEndian Then
                ret += BytesPerWord - 1
            End If
            Return ret
        End Function


        ''' <summary>
        ''' Berechnet das linkste Offset eines Wortes, welches durch eine Adresse dargestellt wird.
        ''' </summary>
        ''' <param name="aAddress">Die Adresse des Wortes, dessen linkstes Offset berechnet werden soll.</param>
        ''' <returns>Das linkste Offset.</returns>
        Public Function AddressToLeftOffsetOfWord(ByVal aAddress As Long) As Long
            Dim Offset As Long = AddressToOffset(aAddress)
            Return OffsetToLeftOffsetOfWord(Offset)
        End Function

        ''' <summary>
        ''' Berechnet das Offset nach einem Offset.
        ''' </summary>
        ''' <param name="aOffset">Das Offset, dessen nächstes Offset berechnet werden soll.</param>
        ''' <returns>Das nächste Offset.</returns>
        ''' <remarks>aOffset muss größer oder gleich Null und kleiner gleich OffsetCount sein. Eine Implementation muss dies
        ''' garantieren.</remarks>
        Public Function NextOffsetOfOffset(ByVal aOffset As Long) As Long
            ' Returns the next byte in left-to-right display order. Big endian simply adds one.
            ' Little endian walks down within a word; from the word's lowest offset, which is
            ' shown rightmost, it jumps to the next word's highest offset.
            If ByteOrder = BxByteOrder.BigEndian Then
                Return aOffset + 1
            End If
            ' Example with 4 bytes per word: offset 8 has left offset 11, so Morethanpos = 11 - 3
            ' = 8. This matches, so the result is 8 + 7 = 15, the leftmost byte of word 12 to 15.
            ' Offset 10 gives 9. With 1 byte per word, every offset returns offset + 1.
            Dim Morethanpos As Long = OffsetToLeftOffsetOfWord(aOffset) - (BytesPerWord - 1)
            If aOffset = Morethanpos Then
                Return aOffset + 2 * BytesPerWord - 1
            End If
            Return aOffset - 1
        End Function

        ''' <summary>
        ''' These conversions go through FocusedEditor, so the same position or point can map to
        ''' different offsets depending on which column has focus.
        ''' </summary>
        Public Function PositionToOffset(ByVal aPostion As BxPosition) As Long
            Return FocusedEditor.PositionToOffset(aPostion)
        End Function

        Public Function PositionToAddress(ByVal aPosition As BxPosition) As Long
            Return OffsetToAddress(PositionToOffset(aPosition))
        End Function
        Public Function PositiontoClient(ByVal aPostition As BxPosition) As Point
            Return FocusedEditor.PositionToClient(aPostition)
        End Function
        Public Function ClientToPostition(ByVal aMouseLocation As Point) As BxPosition
            Return FocusedEditor.ClientToPostion(aMouseLocation)
        End Function
        Public Function ClientToOffset(ByVal aMouseLocation As Point) As Long
            Return PositionToOffset(ClientToPostition(aMouseLocation))
        End Function
        Public Function ClientToAddress(ByVal aMouseLocation As Point) As Long
            Return OffsetToAddress(ClientToOffset(aMouseLocation))
        End Function

        ''' <summary>
        ''' The whole view is invalidated before the caret is placed at its current offset in the
        ''' newly focused editor.
        ''' </summary>
        Protected Overridable Sub OnFocusedEditorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.FocusedEditorChanged
            CompleteInvalidate()
            FocusedEditor.SetCaret(Caret.Offset)
        End Sub

#End Region


#Region "Erweitern und Vergrößern / Verkleinern der Schrift"

        ''' <summary>
        ''' Berechnet die anzeigbare Zeilenanzahl neu.
        ''' </summary>
        ''' <remarks>Die Neuberechnung ist bei Resize, Schriftartänderung etc. sinnvoll.</remarks>
        Private Sub CalculateVisibleLineCount()
            TraceLine("CalculateVisibleLineCount: Berechne Anzahl der Zeilen neu.")
            ' LineHeight is clamped to at least 1, so the division below cannot be by zero.
            Dim effectiveLineHeight As Integer = Math.Max(1, LineHeight)
            Dim spaceForLines As Integer = Me.Height - HeadlineHeightInPixel
            If HorizontalScrollbar.Visible = True Then
                spaceForLines -= m_HorizontalScrollbar.Height
            End If
            ' The count keeps its fractional part. Example: height 500, header 24 and horizontal
            ' bar 17 leave 459 pixels, and 459 / 18 = 25.5 lines.
            myVisibleLineCount = CDbl(spaceForLines) / CDbl(effectiveLineHeight)
            TraceLine("CalculateVisibleLineCount: Es sind {0:n} Zeilen darstellbar.", VisibleLineCount)

            Dim numberoflines As Long = Document.LineCount
            TraceLine("CalculateVisibleLineCount: Das Dokument hat ingesamt {0:n0} Zeilen.", numberoflines)

            Dim newCurrentVisibleLineCount As Long = numberoflines - TopLine
            ' The drawn count is the visible count rounded up, but never more than the lines
            ' remaining from TopLine and never less than 1. Example: 25.5 visible lines with 10
            ' remaining gives 10; with 1000 remaining it gives 26.
            newCurrentVisibleLineCount = Math.Min(CLng(Math.Ceiling(VisibleLineCount)), Math.Max(CType(1, Long), newCurrentVisibleLineCount))
            TraceLine("CalculateVisibleLineCount: Derzeit werden {0:n0} Zeilen gezeichnet.", newCurrentVisibleLineCount)
            ' VisibleLineCountChanged is raised only when the drawn count actually changes.
            If CurrentVisibleLineCount <> newCurrentVisibleLineCount Then
                myCurrentVisibleLineCount = newCurrentVisibleLineCount
                RaiseEvent VisibleLineCountChanged(Me, EventArgs.Empty)
            End If
        End Sub

#End Region

#Region "Changed and Notifiy-related"

        ''' <summary>
        ''' Forwards the document's DocumentChanged notification to OnDocumentChanged.
        ''' </summary>
        Private Sub InternalOnDcoumentChanged(sender As Object, e As BxHexeditorDocumentChangedEventArgs)
            OnDocumentChanged(e)
        End Sub

        Protected Sub OnDocumentChanged(e As BxHexeditorDocumentChangedEventArgs)

        End Sub
#End Region


#Region "Completes Update"

        ''' <summary>
        ''' Passt die Bildlaufleisten an die Größe des Dokuments und der Ansichten an.
        ''' </summary>
        Friend Sub UpdateScrollBars()
            ' The vertical bar's maximum is the document's line count. The bar is shown only when
            ' there are more lines than are currently drawn, and hiding it moves its value back to
            ' the minimum.
            Dim totalWidth As Integer = 0
            For i As Integer = 0 To m_Views.Length - 1
                totalWidth += m_Views(i).OuterBounds.Width
            Next
            ' The room for the scrollable columns is the control width to the right of column 1,
            ' minus the vertical bar when it is visible. Example: width 900, column 1 ending at
            ' 300 and a 17-pixel bar leave 583 pixels, so columns 2 and 3 totalling 700 turn the
            ' horizontal bar on.
            Dim availableWidth As Integer = Width - m_Views(1).OuterBounds.Right
            Dim maximumLine As Long = Math.Min(Document.LineCount, Long.MaxValue)
            myVerticalScrollbar.Maximum = maximumLine
            If Document.LineCount > CurrentVisibleLineCount Then
                myVerticalScrollbar.Enabled = True
                myVerticalScrollbar.Visible = True
            Else
                myVerticalScrollbar.Enabled = False
                myVerticalScrollbar.Visible = False
                myVerticalScrollbar.Value = myVerticalScrollbar.Minimum
            End If
            ' A large vertical step scrolls one screen, the visible line count rounded up and at
            ' least 1.
            myVerticalScrollbar.LargeChange = Math.Max(1L, CLng(Math.Ceiling(VisibleLineCount)))
            If VerticalScrollBar.Visible Then
                availableWidth -= VerticalScrollBar.Width
            End If
            If m_Views(2).OuterBounds.Width + m_Views(3).OuterBounds.Width > availableWidth Then
                m_HorizontalScrollbar.Enabled = True
                m_HorizontalScrollbar.Visible = True
                ' The horizontal range spans the total width of all four columns, and a large step
                ' is the control width without the vertical bar.
                m_HorizontalScrollbar.Maximum = totalWidth
                If VerticalScrollBar.Visible Then
                    m_HorizontalScrollbar.LargeChange = Math.Max(0, Size.Width - myVerticalScrollbar.Width)
                Else
                    m_HorizontalScrollbar.LargeChange = Math.Max(0, Size.Width)
                End If
                m_HorizontalScrollbar.SmallChange = 1
                Return
            End If
            m_HorizontalScrollbar.Enabled = False
            m_HorizontalScrollbar.Visible = False
            ' Resetting the value when the bar is hidden matters: LayoutBounds applies the offset
            ' only while the bar is enabled, and a stale value would shift the columns again once
            ' the bar returns.
            m_HorizontalScrollbar.Value = m_HorizontalScrollbar.Minimum
        End Sub

        ''' <summary>
        ''' Aktualisiert die Anzeige und die Position der Einfügemarke nach einem Bildlauf.
        ''' </summary>
        Private Sub DoScroll()
            ' After the full repaint, the caret's client point is recomputed from its stored
            ' position, because the rows under it have moved. Focus is not taken during an update
            ' batch.
            CompleteInvalidate()
            If Not IsUpdateing Then
                Focus()
            End If
            Caret.UpdateCaretPosition(PositiontoClient(Caret.Position), Caret.LineNumber, Caret.ColumnNumber)
        End Sub

        ''' <summary>
        '''   Handles the VerticalScrollbars ValueChanged event and 
        '''   - do a scroll
        ''' </summary>
        Private Sub VScrollBarValueChanged(ByVal sender As [Object], ByVal [e] As EventArgs) Handles myVerticalScrollbar.ValueChanged
            TraceLine("VScrollbar changed Value to: {0:n0}", myVerticalScrollbar.Value)
            ' TopLineChanged is raised before the repaint.
            RaiseEvent TopLineChanged(Me, EventArgs.Empty)
            DoScroll()
        End Sub

        ''' <summary>
        '''   Determines whether the user has opened the context menu using the keyboard.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            ' WM_CONTEXTMENU carries signed 16-bit screen x and y in the low and high words of
            ' lParam. Both are -1 when the menu was requested from the keyboard, and that case
            ' sets ContextMenuOpenedByKeyboard.
            If m.Msg = SafeNativeMethods.WindowMessage.WM_CONTEXTMENU Then
                Dim lowWord As Int16 = BitConverter.ToInt16(BitConverter.GetBytes(m.LParam.ToInt64), 0)
                Dim highWord As Int16 = BitConverter.ToInt16(BitConverter.GetBytes(m.LParam.ToInt64), 2)
                Dim pos As Point = PointToClient(New Point(lowWord, highWord))
                ContextMenuOpenedByKeyboard = (lowWord = -1 AndAlso highWord = -1)
            End If
            MyBase.WndProc(m)
            ' After the base handling, the result for WM_MOUSEACTIVATE is set to 1 (MA_ACTIVATE),
            ' so a click both activates the window and reaches the control.
            If m.Msg = SafeNativeMethods.WindowMessage.WM_MOUSEACTIVATE Then
                m.Result = New IntPtr(1)
            End If
        End Sub


        ''' <summary>
        '''   Handles the HorizontalScrollbars ValueChanged event and do a scroll
        ''' </summary>
        Private Sub HScrollBarValueChanged(ByVal sender As [Object], ByVal [e] As EventArgs)
            ' A horizontal scroll only moves the columns. LayoutBounds applies the new offset to
            ' columns 2 and 3, the whole control is repainted, and the caret is placed again in
            ' the focused editor.
            LayoutBounds()
            MyBase.Invalidate()
            FocusedEditor.SetCaret(Caret.Position)

        End Sub

#End Region

#Region "Berechnen und Layouten der Position"
        ''' <summary>
        ''' Berechnet die Höhe des Kopfes.
        ''' </summary>
        Private Sub CalculateHeadlineHeight()
            ' The header is one and a half character heights. CInt rounds halves to even, so a
            ' height of 15 gives 22 and a height of 16 gives 24.
            m_HeadlineHeightInPixel = CInt(CharSize.Height * 1.5)
        End Sub


        Public Sub LayoutBounds()
            ' Header height comes first because the line count uses it, and the line count comes
            ' before the scrollbars. The scrollbars come before the columns are placed, because
            ' the horizontal bar's enabled state and value decide the shift.
            CalculateHeadlineHeight()
            CalculateVisibleLineCount()
            UpdateScrollBars()
            Dim defaultSize As Size = ClientSizeOfViews
            Dim newSize As New Rectangle
            ' Each column gets its preferred size for ClientSizeOfViews and is placed at the
            ' running x, with y staying 0. After column 1 the running x moves back by the
            ' horizontal scroll value. Example: widths 80, 20, 400 and 200 with scroll 50 put the
            ' columns at x = 0, 80, 50 and 450.
            For i As Integer = 0 To m_Views.Length - 1
                newSize.Size = m_Views(i).GetPreferredSize(defaultSize)
                m_Views(i).Bounds = newSize
                newSize.Offset(newSize.Width, 0)
                If i = 1 Then
                    If m_HorizontalScrollbar.Enabled = True Then
                        newSize.Offset(-m_HorizontalScrollbar.Value, 0)
                    End If
                End If
            Next

            Dim totalWidth As Integer = 0
            For Each v As BxHexeditorUIColumn In m_Views
                totalWidth += v.Bounds.Width
            Next
            ' The drag helper rectangles are updated last, once the final column bounds are known.
            UpdateDragWordsPerlineHelperRect()
        End Sub


        ''' <summary>
        ''' Ermittelt die maximale Ausdehnung einer Schrift.
        ''' </summary>
        ''' <returns>Die maximale Ausdehnung einer Schrift.</returns>
        Private Function GetMaximumCharSize() As System.Drawing.Size

            ' Each sample character is measured on its own with GenericTypographic, so no layout
            ' padding is added. Width and height are maximized independently and rounded up, so
            ' the result can combine the width of one character with the height of another.
            Dim s As New System.Drawing.Size(4, 4)
            Const BeispielThat As String = "@abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ1234567890!§$%&/()=?+#<>"
            Using g As Graphics = CreateGraphics()
                Dim maxw, maxh As Single
                For Each c As Char In BeispielThat
                    Dim mysize As SizeF = g.MeasureString(c, Font, 0, System.Drawing.StringFormat.GenericTypographic)
                    If mysize.Height > maxh Then
                        maxh = mysize.Height
                    End If
                    If mysize.Width > maxw Then
                        maxw = mysize.Width
                    End If
                Next

                s.Height = CInt(Math.Ceiling(maxh))
                s.Width = CInt(Math.Ceiling(maxw))
            End Using
            Return s
        End Function
#End Region


    End Class

End Namespace
