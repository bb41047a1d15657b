' Provides the public and internal property surface of a hex editor control. It covers layout,
' appearance, document access and interaction state. Most setters act only when the value actually
' changes. They then re-layout, repaint or raise the matching change event, and the order of those
' steps is deliberate in several places. The four display columns live in m_Views at fixed
' indices, so LeftEditor, RightEditor, AddressColumn and FocusedEditor depend on InitializeViews
' having filled that array. TopLine is backed directly by the vertical scrollbar's value, and
' TopOffset, LastVisibleOffset and the per-page counts are derived from it together with
' WordsPerLine, BytesPerWord and the absolute line indent.
Imports System.ComponentModel
Imports System.Drawing.Printing

Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes

Namespace Windows.Forms
    Partial Public Class BxHexeditor
        Inherits System.Windows.Forms.UserControl
        Implements ISupportsEdit, ISupportTextSearch, IEditor
        Implements ILanguageObserver

        ''' <summary>
        ''' Raised only from the setters below when a value changes: WordsPerLine, ShowLeadingZeros,
        ''' ByteOrder, Readonly and GutterIsVisible raise their own events.
        ''' DisplayAddressesAsHexnumbersChanged is raised by both DisplayAddressesAsHexnumbers and
        ''' ShowLeadingZeros.
        ''' </summary>
        Public Event WordsPerLineChanged As EventHandler
        Public Event DisplayAddressesAsHexnumbersChanged As EventHandler
        Public Event GutterIsVisibleChanged As EventHandler
        Public Event LineIndentChanged As EventHandler
        Public Event FocusedEditorChanged As EventHandler
        Public Event ByteOrderChanged As EventHandler
        Public Event ShowLeadingZerosChanged As EventHandler
        Public Event ReadonlyChanged As EventHandler
        Public Event EditorTypeChanged As EventHandler
        Public Event SelectionChanged As EventHandler(Of BxHexeditorSelectionChangedArgs)

        Public Property Mode() As HexeditorMode
            Get
                Return Me.myMode
            End Get
            Set(ByVal value As HexeditorMode)
                ' Re-assigning the current mode does nothing, so the drag snapshot below is
                ' captured once, on entering the dragging state, and not refreshed while the mode
                ' stays the same.
                If Me.myMode <> value Then
                    Me.myMode = value

                    Select Case Me.myMode
                        Case HexeditorMode.Normal
                            Me.Cursor = Cursors.Default
                            Me.Invalidate()
                        Case HexeditorMode.DraggingSelection
                            ' Records the selection start and whether the selection ran backwards
                            ' at the moment dragging begins. Later changes to the selection leave
                            ' these two fields untouched until the mode is entered again.
                            Me.myDragStartAddress = Me.SelectionManager.SelectionStart
                            Me.myWasNegativeSelectedAtDraggingStart = (Me.SelectionManager.SelectionLength < 0)
                            Me.Cursor = Cursors.IBeam
                        Case HexeditorMode.ReadyToDragSelection
                            Me.Cursor = Cursors.IBeam
                        Case HexeditorMode.ReadyToDragWordsPerLine
                            Me.Cursor = Cursors.VSplit
                        ' Both words-per-line drag states share the split cursor and request a
                        ' repaint. The ready state only changes the cursor.
                        Case HexeditorMode.DraggingWordsPerLine1, HexeditorMode.DraggingWordsPerLine2
                            Me.Cursor = Cursors.VSplit
                            Me.Invalidate()
                        Case Else
                            Me.Cursor = Cursors.Default
                    End Select
                End If
            End Set
        End Property

        <DefaultValue(False)>
        Public Property AllowBitEditor() As Boolean
            Get
                Return Me.myAllowBitEditor
            End Get
            Set(ByVal value As Boolean)
                ' Both bit buttons always follow this flag together. With the default of False,
                ' neither button is shown.
                If Me.myAllowBitEditor <> value Then
                    Me.myAllowBitEditor = value
                    Me.LeftSideBitButton.Visible = Me.myAllowBitEditor
                    Me.RightSideBitButton.Visible = Me.myAllowBitEditor
                End If
            End Set
        End Property

        Public ReadOnly Property IsUpdateing() As Boolean
            Get
                ' Counter-based, so nested update sections keep this True until every one of them
                ' has ended and the counter is back to zero.
                Return (Me.myUpdateCounter > 0)
            End Get
        End Property

        ''' <summary>
        ''' Zugriff auf das untere Scrollbar-Steuerelement
        ''' </summary>
        Public ReadOnly Property HorizontalScrollbar() As HScrollBar
            Get
                Return Me.m_HorizontalScrollbar
            End Get
        End Property

        ''' <summary>
        ''' Hintergrundfarbe von modifizierten und hinzugefügten Daten
        ''' </summary>
        <Category("Appearance"), DefaultValue(GetType(Color), "DarkGray"), Description("Hintergrundfarbe von modifizierten und hinzugefügten Daten")>
        Public Property ModificationBackcolor() As Color
            Get
                Return Me.myModificationBackcolor
            End Get
            Set(ByVal value As Color)
                ' Both modification colours trigger CompleteInvalidate, whereas PaintContentAreas
                ' and SeparationLineColor only call Invalidate.
                If Me.myModificationBackcolor <> value Then
                    Me.myModificationBackcolor = value
                    Me.CompleteInvalidate()
                End If
            End Set
        End Property

        Public Property PaintContentAreas() As Boolean
            Get
                Return Me.myPaintContentAreas
            End Get
            Set(ByVal value As Boolean)
                If Me.myPaintContentAreas <> value Then
                    Me.myPaintContentAreas = value
                    Me.Invalidate()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Textfarbe von modifizierten und hinzugefügten Daten
        ''' </summary>
        <Category("Appearance"), DefaultValue(GetType(Color), "Green"), Description("Textfarbe von modifizierten und hinzugefügten Daten")>
        Public Property ModificationForecolor() As Color
            Get
                Return Me.myModificationForecolor
            End Get
            Set(ByVal value As Color)
                If Me.myModificationForecolor <> value Then
                    Me.myModificationForecolor = value
                    Me.CompleteInvalidate()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Kleinste darstellbare Zahl
        ''' </summary>
        <CLSCompliant(False)>
        Public Property MinimumBarValue() As ULong
            Get
                Return Me.m_MiniumBarValue
            End Get
            Set(ByVal value As ULong)
                ' Minimum and maximum are stored independently, and neither setter compares the
                ' new value against the other bound.
                If Me.m_MiniumBarValue <> value Then
                    Me.m_MiniumBarValue = value
                    Me.CompleteInvalidate()
                End If
            End Set
        End Property

        <DefaultValue(True)>
        Public Property ShowUndoWarningMessages() As Boolean
            Get
                Return Me.m_ShowUndoWarningMessages
            End Get
            Set(ByVal value As Boolean)
                ' Assigned unconditionally, with no change check, event or repaint.
                Me.m_ShowUndoWarningMessages = value
            End Set
        End Property

        ''' <summary>
        ''' Größte darstellbare Zahl
        ''' </summary>
        <CLSCompliant(False)>
        Public Property MaximumBarValue() As ULong
            Get
                Return Me.m_MaximumBarValue
            End Get
            Set(ByVal value As ULong)
                If Me.m_MaximumBarValue <> value Then
                    Me.m_MaximumBarValue = value
                    Me.CompleteInvalidate()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Legt fest, ob führende Nullen in Addressen und Bytewerten angezeigt werden sollen
        ''' </summary>
        Public Property ShowLeadingZeros() As Boolean
            Get
                Return Me.m_ShowLeadingZeros
            End Get
            Set(ByVal value As Boolean)
                If Me.m_ShowLeadingZeros <> value Then
                    Me.m_ShowLeadingZeros = value
                    ' Both events fire before the column captions are rebuilt. Each entry in
                    ' m_Views then recomputes its caption, and only after that is the control
                    ' repainted.
                    RaiseEvent ShowLeadingZerosChanged(Me, EventArgs.Empty)
                    RaiseEvent DisplayAddressesAsHexnumbersChanged(Me, EventArgs.Empty)

                    For Each column As BxHexeditorUIColumn In Me.m_Views
                        column.UpdateCaption()
                    Next

                    Me.Invalidate()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Gibt an in welcher Reihenfolge mehrere Bytes pro Wort interpretiert werden sollen.
        ''' </summary>
        Public Property ByteOrder() As BxTypes.BxByteOrder
            Get
                ' With one byte per word there is nothing to reorder, so BigEndian is reported
                ' whatever is stored. For example, BytesPerWord = 1 with a stored LittleEndian
                ' order still returns BigEndian.
                If Me.BytesPerWord = 1 Then
                    Return BxByteOrder.BigEndian
                Else
                    Return Me.m_ByteOrder
                End If
            End Get
            Set(ByVal value As BxTypes.BxByteOrder)
                ' Compares against the stored field, not the getter. Setting an order while
                ' BytesPerWord is 1 therefore still updates the field and runs the caret
                ' adjustment.
                If Me.m_ByteOrder <> value Then
                    Me.m_ByteOrder = value

                    ' Runs after the new order is stored, so the caret's screen position is mapped
                    ' to a byte offset through the new order and then to its address.
                    Dim offset As Long = Me.FocusedEditor.PositionToOffset(Me.Caret.Position)
                    Dim address As Long = Me.OffsetToAddress(offset)

                    ' Collapses any selection to zero length at that address.
                    Me.SelectionManager.Select(address, 0)

                    ' The caret's offset is replaced only when its address already equals the
                    ' recomputed one.
                    If address = Me.Caret.Address Then
                        Me.Caret.Offset = offset
                    End If

                    Me.UpdateCaptions()
                    Me.CompleteInvalidate()

                    RaiseEvent ByteOrderChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property

        Public ReadOnly Property UndoRedoManager() As BxUndoRedoManager
            Get
                Return Me.m_UndoRedoManger
            End Get
        End Property

        ''' <summary>
        ''' Damit lassen sich Stellen im Text speziell formatieren. So kann eine Textstelle z.B. mit einer roten
        ''' Hintergrundfarbe markiert werden. Der Span erhält sein Koordinaten in Addressen.
        ''' Diese bleiben auch bei Veränderung der TopLine und anderen Parametern erhalten.
        ''' </summary>
        Public ReadOnly Property Spans() As BxHexeditorSpanCollection
            Get
                Return Me.m_SpanCollection
            End Get
        End Property

        ''' <summary>
        ''' Anzahl der Wörtern pro Seite.
        ''' </summary>
        Public ReadOnly Property WordsPerPage() As Long
            Get
                ' Partially visible lines count as whole lines. For example, VisibleLineCount 12.3
                ' and WordsPerLine 16 give 13 * 16 = 208 words.
                Return CLng(Math.Ceiling(Me.VisibleLineCount)) * Me.WordsPerLine
            End Get
        End Property

        Public ReadOnly Property FocusedEditor() As UIEditView
            Get
                Return Me.m_FocusedEditView
            End Get
        End Property

        Public ReadOnly Property LeftEditor() As UIEditView
            Get
                ' Index 2 is filled with a UIByteEditor and index 3 with a UITextEditor in
                ' InitializeViews. The casts depend on that order.
                Return DirectCast(Me.m_Views(2), UIEditView)
            End Get
        End Property

        Public ReadOnly Property RightEditor() As UIEditView
            Get
                Return DirectCast(Me.m_Views(3), UIEditView)
            End Get
        End Property

        Public ReadOnly Property HeadlineHeightInPixel() As Integer
            Get
                Return Me.m_HeadlineHeightInPixel
            End Get
        End Property

        Public ReadOnly Property LineIndent() As Integer
            Get
                Return Me.myLineIndentInWords
            End Get
        End Property

        Public ReadOnly Property ColorSettings() As BxHexeditorColorSettingsProvider
            Get
                Return Me.m_ColorProvider
            End Get
        End Property

        ''' <summary>
        ''' Maximum Bytecount that can be displayed.
        ''' </summary>
        Public ReadOnly Property MaximumVisibleByteCount() As Long
            Get
                ' Same rounding as WordsPerPage but in bytes. For example, 12.3 visible lines with
                ' 16 words of 2 bytes give 13 * 32 = 416.
                Return CLng(Math.Ceiling(Me.VisibleLineCount)) * Me.BytesPerLine
            End Get
        End Property

        Friend ReadOnly Property AbsolutLineIndent() As Integer
            Get
                Return Me.m_AbsLineIndent
            End Get
        End Property

        'Zeigt statt Addressen die Offsets an
        Public Property ShowOffsetInsteadOfAddresses() As Boolean
            Get
                Return Me.m_PreferDisplayOfOffsets
            End Get
            Set(ByVal value As Boolean)
                ' Captions are rebuilt before LayoutBounds runs, and the repaint comes last.
                If value <> Me.m_PreferDisplayOfOffsets Then
                    Me.m_PreferDisplayOfOffsets = value

                    Me.UpdateCaptions()
                    Me.LayoutBounds()
                    Me.Invalidate()
                End If
            End Set
        End Property

        Public ReadOnly Property AddressColumn() As UIAddress
            Get
                Return DirectCast(Me.m_Views(1), UIAddress)
            End Get
        End Property

        Public ReadOnly Property CharSize() As Size
            <System.Diagnostics.DebuggerStepThrough()>
            Get
                Return Me.m_Charsize
            End Get
        End Property

        ''' <summary>
        ''' Gibt den Client Bereich zurück in den angezeigt wird.
        ''' Ohne Scrollbar bereich.
        ''' </summary>
        Public ReadOnly Property ClientSizeOfViews() As Size
            Get
                Dim size As Size = Me.ClientSize
                ' Each visible scrollbar's thickness is removed, clamped at zero. For example, a
                ' client height of 10 with a 17-pixel horizontal scrollbar yields 0, not -7.
                If Me.m_HorizontalScrollbar.Visible Then
                    size.Height = Math.Max(0, size.Height - Me.m_HorizontalScrollbar.Height)
                End If
                If Me.myVerticalScrollbar.Visible Then
                    size.Width = Math.Max(0, size.Width - Me.myVerticalScrollbar.Width)
                End If
                Return size
            End Get
        End Property

        <DefaultValue(GetType(Boolean), "False")>
        Public Property DefaultContextMenu() As Boolean
            Get
                Return Me.m_UseDefaultContextMenu
            End Get
            Set(ByVal value As Boolean)
                ' Turning this off sets ContextMenuStrip to Nothing, which also clears any menu
                ' that was assigned to the control directly.
                If value <> Me.m_UseDefaultContextMenu Then
                    Me.m_UseDefaultContextMenu = value
                    If value Then
                        Me.ContextMenuStrip = Me.EditorContextMenu
                    Else
                        Me.ContextMenuStrip = Nothing
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' True wenn keine Änderung am Dokument vorgenommen werden können.
        ''' </summary>
        <Category("Dokument")>
        Public Property [Readonly]() As Boolean Implements IEditor.ReadOnly
            Get
                Return Me.m_Readonly
            End Get
            Set(ByVal value As Boolean)
                ' Only stores the flag and raises ReadonlyChanged. No repaint is requested here.
                If value <> Me.m_Readonly Then
                    Me.m_Readonly = value
                    RaiseEvent ReadonlyChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Bytes pro Wort
        ''' </summary>
        <Category("Dokument")>
        Public ReadOnly Property BytesPerWord() As Integer
            Get
                Return Me.myBytesPerWord
            End Get
        End Property

        ''' <summary>
        ''' Stellt die Dokument dar die im Binäreditor geladen ist.
        ''' </summary>
        <Category("Dokument"), CLSCompliant(False)>
        Public ReadOnly Property Document() As HugeFileDocument
            <System.Diagnostics.DebuggerStepThrough()>
            Get
                Return Me.m_Document
            End Get
        End Property

        ''' <summary>
        ''' Returns the same instance as Document, for use inside the assembly.
        ''' </summary>
        Friend ReadOnly Property InternalDocument() As HugeFileDocument
            Get
                Return Me.m_Document
            End Get
        End Property

        ''' <summary>
        ''' Wörter pro Zeile
        ''' </summary>
        Public Property WordsPerLine() As Integer
            Get
                Return Me.myWordsPerLineValue
            End Get
            Set(ByVal value As Integer)
                ' The field and the WordsPerLineChanged event are updated before the caret and
                ' scroll position are recalculated.
                If Me.myWordsPerLineValue <> value Then
                    Me.myWordsPerLineValue = value
                    RaiseEvent WordsPerLineChanged(Me, EventArgs.Empty)

                    'Bewahrt die physikalische Cursorposition der fokusierten Seite wo nur möglich
                    Dim absOldLine As Long = Me.Caret.LineNumber - Me.TopLine
                    ' Keeps the caret on the same screen row. The caret's distance below TopLine
                    ' is taken, its offset is converted to a column/line using the new width, and
                    ' TopLine is moved back by that distance. For example, a distance of 4 with
                    ' the caret's new line at 12 sets TopLine to 8.
                    Dim oldCaret As Long = Me.Caret.Offset
                    Dim oldCaretPos As BxPosition = Me.FocusedEditor.OffsetToColumnLine(oldCaret)

                    ' Goes through the TopLine setter, which clamps the result to between 0 and
                    ' Document.LineCount. A caret near the top whose new line is smaller than the
                    ' old distance therefore ends with TopLine 0.
                    Me.TopLine = oldCaretPos.Line - absOldLine

                    ' Layout is recalculated before the caret is placed, so SetCaret works against
                    ' the new line width.
                    Me.LayoutBounds()

                    Me.FocusedEditor.SetCaret(oldCaretPos)

                    Me.CompleteInvalidate()
                End If
            End Set
        End Property

        Public Sub UpdateBuffer()

        End Sub

        ''' <summary>
        ''' Nur lesbar. Gibt die Anzahl der Bytes pro Zeile an
        ''' </summary>
        <Category("Dokument")>
        Public ReadOnly Property BytesPerLine() As Integer
            <System.Diagnostics.DebuggerStepThrough()>
            Get
                ' For example, 16 words of 2 bytes give 32 bytes per line.
                Return Me.WordsPerLine * Me.BytesPerWord
            End Get
        End Property

        ''' <summary>
        ''' Die erste Zeile die angezeigt werden soll.
        ''' </summary>
        ''' <value>Zeile</value>
        <Browsable(False)>
        Public Property TopLine() As Long
            Get
                ' Reads the scrollbar value directly and never reports a negative line.
                Return Math.Max(Me.myVerticalScrollbar.Value, 0L)
            End Get
            Set(ByVal value As Long)
                ' Compares against the clamped getter. The requested value is then limited to
                ' between 0 and Document.LineCount. For example, with 500 lines, 620 becomes 500
                ' and -3 becomes 0.
                If value <> Me.TopLine Then
                    TraceLine("TopLine: Der Wert soll von {0:n0} auf {1:n0} gesetzt werden.", Me.TopLine, value)
                    If Me.myVerticalScrollbar.Value <> value Then
                        Dim oldNewValue As Long = Math.Max(0L, Math.Min(Me.Document.LineCount, value))
                        TraceLine("TopLine: Wird auf {0:n0} gesetzt.", oldNewValue)
                        Me.myVerticalScrollbar.Value = oldNewValue
                        ' The scrollbar may keep a different value than the one assigned. The
                        ' mismatch is only traced, and the repaint below still happens.
                        If Me.myVerticalScrollbar.Value <> oldNewValue Then
                            TraceLine("TopLine: Wurde aber auf {0:n0} gesetzt.", Me.myVerticalScrollbar.Value)
                        End If
                        Me.Invalidate(True)
                        Me.myVerticalScrollbar.ForceInvalidate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Gibt den Offset zurück der Zeile an der oberen Kante.
        ''' </summary>
        Public ReadOnly Property TopOffset() As Long
            Get
                ' The absolute line indent shifts every line start backwards. For example, TopLine
                ' 3 with 32 bytes per line and an indent of 5 gives 91. TopLine 0 with the same
                ' indent gives -5.
                Return Me.TopLine * Me.BytesPerLine - Me.AbsolutLineIndent
            End Get
        End Property

        ''' <summary>
        ''' Gibt den Offset zurück der Zeile an der Unteren Kante.
        ''' </summary>
        Public ReadOnly Property LastVisibleOffset() As Long
            Get
                ' Capped at the document length. For example, TopOffset 91 with 13 rounded-up
                ' lines of 32 bytes gives 507, but a 400-byte document returns 400.
                Return Math.Min(Me.TopOffset + CLng(Math.Ceiling(Me.VisibleLineCount)) * Me.BytesPerLine, Me.Document.ByteCount)
            End Get
        End Property

        ''' <summary>
        ''' Anzahl der Zeilen die zurzeit angezeigt werden.
        ''' </summary>
        <Browsable(False)>
        Public ReadOnly Property VisibleLineCount() As Double
            <System.Diagnostics.DebuggerStepThrough()>
            Get
                ' Fractional, so a partly shown bottom line contributes less than 1. Callers above
                ' round it up with Math.Ceiling.
                Return Me.myVisibleLineCount
            End Get
        End Property

        Public ReadOnly Property CurrentVisibleLineCount() As Double
            <System.Diagnostics.DebuggerStepThrough()>
            Get
                Return Me.myCurrentVisibleLineCount
            End Get
        End Property

        ''' <summary>
        ''' Farbe die um die einzwlnen Spalten/Zeilen gezogen wird.
        ''' </summary>
        <Category("Appearance"), DefaultValue(GetType(Color), "191, 182, 163")>
        Public Property SeparationLineColor() As Color
            Get
                Return Me.m_ColorOfSeparationLines
            End Get
            Set(ByVal value As Color)
                ' Only a plain Invalidate follows, with no event.
                If value <> Me.m_ColorOfSeparationLines Then
                    Me.m_ColorOfSeparationLines = value
                    Me.Invalidate()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Der Wert gibt an ob alle Addressen hexadezimal dargestellt werden
        ''' sollen (True) oder ob eine Mischung aus Hex und Bin verwendet werden
        ''' soll (False). Gefragt sind Adressen.
        ''' </summary>
        <Category("Darstellung")>
        Public Property DisplayAddressesAsHexnumbers() As Boolean
            Get
                Return Me.m_DisplayAddressesAsHexnumbers
            End Get
            Set(ByVal value As Boolean)
                ' Unlike ShowLeadingZeros, column captions are not rebuilt here. Only the event
                ' and a repaint follow.
                If value <> Me.m_DisplayAddressesAsHexnumbers Then
                    Me.m_DisplayAddressesAsHexnumbers = value
                    RaiseEvent DisplayAddressesAsHexnumbersChanged(Me, EventArgs.Empty)
                    Me.Invalidate()
                End If
            End Set
        End Property

        <Browsable(False)>
        Public Property Caret() As BxHexeditorCaret
            Get
                Return Me.myCaret
            End Get
            Set(ByVal value As BxHexeditorCaret)
                ' Replaces the caret object without a change check or event.
                Me.myCaret = value
            End Set
        End Property

        ''' <summary>
        ''' Legt fest, ob die Zeilenummer der Überschrift angezeigt werden soll.
        ''' </summary>
        <Category("Darstellung"), DefaultValue(True)>
        Public Property GutterIsVisible() As Boolean
            Get
                Return Me.m_GutterIsVisible
            End Get
            Set(ByVal value As Boolean)
                ' LayoutBounds runs before GutterIsVisibleChanged, so handlers already see the new
                ' layout.
                If value <> Me.m_GutterIsVisible Then
                    Me.m_GutterIsVisible = value
                    Me.LayoutBounds()
                    RaiseEvent GutterIsVisibleChanged(Me, EventArgs.Empty)
                    Me.Invalidate()
                End If
            End Set
        End Property

        ''' <summary>
        ''' This class represents a currently selected area with a from and to position. For Example a file with contents 0123345678
        ''' has a selection start ( fromOffset ) at 5 and an EndPos (ToOffset) at 8. When SelectionStart is smaller than
        ''' SelectionEnd the SelectionLength is a negative number. It is a positive value for the opposite. A bypassing oft the center
        ''' line is not possible. All changes automatically update the Caret.
        ''' </summary>
        <Browsable(False)>
        Public ReadOnly Property SelectionManager() As BxHexeditorSelectionManager
            Get
                Return Me.mySelectionManager
            End Get
        End Property

        'Für die Formularsprache Addresse Ja / Nein benötigt
        Public ReadOnly Property IsMouseDown() As Boolean
            Get
                Return Me.myMouseDownFlag
            End Get
        End Property

        ''' <summary>
        ''' Fills the four fixed column slots: gutter 0, address 1, byte editor 2 and text editor 3.
        ''' It then gives focus to the byte editor. LeftEditor, RightEditor, AddressColumn and
        ''' FocusedEditor all rely on this having run.
        ''' </summary>
        Private Sub InitializeViews()


            Me.m_Views(0) = New UIGutter(Me)
            Me.m_Views(1) = New UIAddress(Me)
            Me.m_Views(2) = New UIByteEditor(Me)
            Me.m_Views(3) = New UITextEditor(Me)

            Me.m_FocusedEditView = Me.LeftEditor
        End Sub

        Public ReadOnly Property LineHeight() As Integer
            Get
                ' One text line is exactly one character cell high, so line geometry follows the
                ' measured character size.
                Return Me.CharSize.Height
            End Get
        End Property

        Public ReadOnly Property CharWidth() As Integer
            Get
                Return Me.CharSize.Width
            End Get
        End Property

    End Class
End Namespace
