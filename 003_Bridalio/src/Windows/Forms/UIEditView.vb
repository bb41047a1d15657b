Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Resources
Imports Bridalio.Shared.BxDrawing
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Namespace Windows.Forms
    ''' <summary>
    ''' Base for editor views. Keyboard commands come from a command collection, and all position
    ''' conversions go through the positioning strategy set by the subclass.
    ''' </summary>
    <ComVisible(True)> Public MustInherit Class UIEditView
        Inherits BxHexeditorUIColumn

        Private m_Positioning As UIPositioningStrategy

        ''' <summary>
        ''' ber diese Factory können Commands angefordert werden
        ''' </summary>
        ''' <remarks>Key-Daten müssen im Prozess von der konkreten Klasse
        ''' ermittelt werden, Für den DecimalView ist für MediaView ganz
        ''' andere keys nötig als für die Hex oder Character View</remarks>
        Private m_KeyboardCommandFactory As UIEditViewBaseCommandCollection

        ''' <summary>
        ''' unterstützt die konkrete View das gesamte Word als Caret-Position? Käme hier nicht in frage
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public MustOverride ReadOnly Property FullWordCaretSelection() As Boolean
        Public MustOverride ReadOnly Property ColumnsPerLine() As Integer

        Public MustOverride ReadOnly Property CharsPerWord() As Integer

        ''' <summary>
        ''' returns the Size of this View that will be used to Display hex-Words
        ''' with <paramref name="aWordsPerLineValue"/> WordsPerLine 
        ''' </summary>
        ''' <param name="aWordsPerLineValue">value of WordsPerLine</param>
        ''' <returns>the size of this View with <paramref name="aWordsPerLineValue"/> WordsPerLine</returns>
        ''' <remarks></remarks>
        Public MustOverride Overloads Function GetPreferredSize(ByVal aWordsPerLineValue As Integer) As Size

        Protected ReadOnly Property KeyCommands() As UIEditViewBaseCommandCollection
            Get
                Return Me.m_KeyboardCommandFactory
            End Get
        End Property

        Public Overridable ReadOnly Property CaretMovementIsBasedUpon() As BxCaretMovementBaseUnit
            Get
                Return BxCaretMovementBaseUnit.Address
            End Get
        End Property

        Public ReadOnly Property OtherEditor() As UIEditView
            Get
                ' Views come in a left/right pair. This returns the partner, or Nothing if this
                ' view is in neither slot.
                Dim partner As UIEditView = Nothing
                If Me.Hexeditor IsNot Nothing Then
                    If Me.Hexeditor.LeftEditor Is Me Then
                        partner = Me.Hexeditor.RightEditor
                    ElseIf Me.Hexeditor.RightEditor Is Me Then
                        partner = Me.Hexeditor.LeftEditor
                    Else
                        partner = Nothing
                    End If
                End If
                Return partner
            End Get
        End Property

        Public ReadOnly Property HasFocus() As Boolean
            Get
                Return Hexeditor.FocusedEditor Is Me
            End Get
        End Property

        ''' <summary>
        ''' Rejects Nothing, so a strategy, once set, cannot be cleared.
        ''' </summary>
        Protected Sub SetPositioningStrategy(ByVal value As UIPositioningStrategy)
            If value Is Nothing Then Throw New System.ArgumentNullException("value")
            Me.m_Positioning = value
        End Sub
        Protected Sub SetKeyboardCommandFactory(ByVal value As UIEditViewBaseCommandCollection)
            If value Is Nothing Then Throw New System.ArgumentNullException("value")
            Me.m_KeyboardCommandFactory = value
        End Sub

        Public Sub New(ByVal owner As BxHexeditor)
            MyBase.New(owner)
            ' Every view starts with the base command collection; subclasses may replace it
            ' through SetKeyboardCommandFactory.
            Me.SetKeyboardCommandFactory(New UIEditViewBaseCommandCollection(Me))
        End Sub

        Public Overridable ReadOnly Property IsCaretAtWordBeginning() As Boolean
            Get
                ' True when the caret sits on a first digit cell, e.g. columns 0, 3 and 6 with 3
                ' chars per word.
                Return Me.Hexeditor.Caret.ColumnNumber Mod Me.CharsPerWord = 0
            End Get
        End Property

        Public Overridable ReadOnly Property OffsetOfCurrentWord() As Long
            Get
                Dim hed As BxHexeditor = Me.Hexeditor
                Dim ofs As Long = Me.PositionToOffset(hed.Caret.Position)
                ' Rounds the caret's offset down to its word start; offset 7 with 4 bytes per word
                ' gives 4.
                Dim offsetInWord As Long = ofs Mod hed.BytesPerWord
                ofs -= offsetInWord
                Return ofs
            End Get
        End Property

        Public Function ClientToPostion(ByVal pt As System.Drawing.Point) As BxTypes.BxPosition
            ' SetPositioningStrategy must have run before any of these conversions, because the
            ' field is Nothing until then.
            Return Me.m_Positioning.ClientMouseCoordsToColumnLine(pt)
        End Function

        Public Function PositionToClient(ByVal pos As BxPosition) As System.Drawing.Point
            Return Me.m_Positioning.ColumnLineToClientMouseCoords(pos)
        End Function

        Public Function PositionToOffset(ByVal pos As BxPosition) As Long
            Return Me.m_Positioning.ColumnLineToOffset(pos)
        End Function

        Public Function OffsetToColumnLine(ByVal offset As Long) As BxPosition
            Return Me.m_Positioning.OffsetToColumnLine(offset)
        End Function

        Public Function OffsetToMouseCoords(ByVal aOffset As Long) As System.Drawing.Point
            Dim colLine As BxPosition = Me.m_Positioning.OffsetToColumnLine(aOffset)
            Return Me.m_Positioning.ColumnLineToClientMouseCoords(colLine)
        End Function

        Public Function AddressToMouseCoords(ByVal aAddress As Long) As Point
            Return Me.OffsetToMouseCoords(Me.Hexeditor.AddressToOffset(aAddress))
        End Function

        Public Overridable Function DirtyRangeToClipRectangle(ByVal dirtyRange As BxLongSpan) As Rectangle
            Dim roi As Rectangle = Rectangle.Empty
            ' Unions the bounds of every line that touches the range, rounded up to whole pixels.
            ' Returns Rectangle.Empty when no line does.
            For i As Integer = 0 To Me.Lines.Count - 1
                If Me.Lines(i).Span.Intersects(dirtyRange) Then
                    If roi = Rectangle.Empty Then
                        'am anfang (i=0) noch zufügen, kann aber auch dann
                        'noch vorkommen, wenn alles im clientrect weiter unten beginnt
                        roi = Rectangle.Ceiling(Lines(i).Bounds)
                    Else
                        'die jeweils nächste Fläche zufügen
                        roi = Rectangle.Union(Rectangle.Ceiling(Lines(i).Bounds), roi)
                    End If
                End If
            Next
            Return roi
        End Function

        Public ReadOnly Property IsCaretVisible() As Boolean
            Get
                ' Rounding the visible count up lets a partly shown bottom line count as visible.
                Dim LineSpan As New BxTypes.BxLongSpan(m_Hexeditor.TopLine, CType(Math.Ceiling(m_Hexeditor.VisibleLineCount), Long))
                Return LineSpan.Intersects(m_Hexeditor.Caret.LineNumber)
            End Get
        End Property


        Public Overridable Sub ProcessKeyDown(ByVal args As KeyEventArgs)
            ' Suche Commands
            If m_KeyboardCommandFactory.Contains(args.KeyData) Then
                m_KeyboardCommandFactory.Item(args.KeyData).Execute()
                Return
            End If
        End Sub

        ''' <summary>
        ''' The keypress and mouse hooks do nothing unless a subclass overrides them.
        ''' </summary>
        Public Overridable Sub ProcessKeyPress(ByVal args As KeyPressEventArgs)
        End Sub

        Public Overridable Sub ProcessMouseDown(ByVal args As MouseEventArgs)
        End Sub

        Public Overridable Sub ProcessMouseMove(ByVal args As MouseEventArgs)
        End Sub

        Public Overridable Sub ProcessMouseUp(ByVal args As MouseEventArgs)
        End Sub

        ''' <summary>
        ''' if Document.ByteCount = 0 then (0) othewise aOffset will be wordaligned
        ''' </summary>
        ''' <param name="aOffset">the Offset to validate</param>
        ''' <returns>validated offset depending on document.bytecount</returns>
        ''' <remarks></remarks>
        Public Function ValidateOffset(ByVal aOffset As Long) As Long
            Dim ret As Long
            ' An empty document always yields the word-left offset of 0.
            If Me.Hexeditor.Document.ByteCount = 0 Then
                ret = Me.Hexeditor.OffsetToLeftOffsetOfWord(0)
            Else
                ret = aOffset
            End If

            ' Past the end, the offset clamps to the last word start, or to one word after it
            ' while the caret's current word still lies inside the document.
            If aOffset > Me.Hexeditor.Document.ByteCount Then
                Dim lowLast As Long = Me.Hexeditor.OffsetToFirstOffsetOfWord(Me.Hexeditor.Document.ByteCount)
                If (Me.OffsetOfCurrentWord < Me.Hexeditor.Document.ByteCount) Then
                    ret = Me.Hexeditor.OffsetToLeftOffsetOfWord(lowLast + Me.Hexeditor.BytesPerWord)
                Else
                    ret = Me.Hexeditor.OffsetToLeftOffsetOfWord(lowLast)
                End If
            End If
            Return ret
        End Function

        ''' <summary>
        ''' returns the <paramref name="columnLine"/> validated, depending on Document.ByteCount
        ''' </summary>
        ''' <param name="columnLine">the ColumnLine to validate</param>
        ''' <returns>the validated ColumnLine</returns>
        ''' <remarks></remarks>
        Public Function ValidatePosition(ByVal columnLine As BxPosition) As BxPosition
            Return Me.ValidatePosition(columnLine.Line, columnLine.Column)
        End Function

        Friend Function ValidatePosition(ByVal line As Long, ByVal column As Long) As BxPosition
            Return New BxPosition(line, column)
        End Function

        ''' <summary>
        ''' aligns the active Caret of this Paint object 
        ''' </summary>
        ''' <param name="pos">the Position to align to</param>
        ''' <remarks></remarks>
        Public Sub SetCaret(ByVal pos As BxPosition)
            Dim nPos As BxPosition = Me.ValidatePosition(pos)
            Dim caretLocation As Point = PositionToClient(nPos)
            Dim offset As Long = PositionToOffset(nPos)
            Hexeditor.Caret.UpdateCaretPosition(caretLocation, nPos.Line, nPos.Column)
        End Sub

        ''' <summary>
        ''' aligns the active Caret of this Paint object not to move out of the Document
        ''' </summary>
        ''' <param name="offset"></param>
        ''' <remarks>only reposition <paramref name="offset">aOffset</paramref> to valid value</remarks>
        Public Sub SetCaret(ByVal offset As Long)
            Dim pos As BxPosition = Me.OffsetToColumnLine(offset)
            pos = Me.ValidatePosition(pos)
            Dim caretLocation As Point = PositionToClient(pos)
            Hexeditor.Caret.UpdateCaretPosition(caretLocation, pos.Line, pos.Column)
        End Sub

    End Class


    ''' <summary>
    ''' Converts between client points, line/column positions and byte offsets. Subclasses supply
    ''' the four mappings for their own layout.
    ''' </summary>
    <ComVisible(True)> Public MustInherit Class UIPositioningStrategy

        Public MustOverride Function ClientMouseCoordsToColumnLine(ByVal location As Point) As BxTypes.BxPosition
        Public MustOverride Function OffsetToColumnLine(ByVal offset As Long) As BxTypes.BxPosition
        Public MustOverride Function ColumnLineToOffset(ByVal colLine As BxTypes.BxPosition) As Long
        Public MustOverride Function ColumnLineToClientMouseCoords(ByVal colLine As BxTypes.BxPosition) As Point

        Private myHexeditor As BxHexeditor
        Public ReadOnly Property Hexeditor() As BxHexeditor
            Get
                Return Me.myHexeditor
            End Get
        End Property

        ''' <summary>
        ''' calculates the "least" XY position of a line depending on his number, and
        ''' a given <paramref name="aViewOrigin">Origin</paramref>
        ''' </summary>
        ''' <param name="aLineNumber"> Number of the Line,Start at 1</param>
        ''' <param name="aViewOrigin">View Origin</param>
        ''' <returns>the LineXYPos</returns>
        ''' <remarks></remarks>
        Public Function LineNumberToLineXYPos(ByVal aLineNumber As Long, ByVal aViewOrigin As Point) As Point
            Dim bpt As Point
            ' X sits one character width to the right of the origin.
            bpt.X = aViewOrigin.X + Me.Hexeditor.CharWidth

            Try
                bpt.Y = Me.Hexeditor.HeadlineHeightInPixel

                ' Narrowing a far-off line to Integer throws. The catch places that line at
                ' Integer.MaxValue, below any visible area.
                bpt.Y = bpt.Y + CType(aViewOrigin.Y + ((aLineNumber - Me.Hexeditor.TopLine) * Me.Hexeditor.LineHeight), Integer)
            Catch ex As Exception
                bpt.Y = Integer.MaxValue
            End Try
            Return bpt
        End Function

        Public Function OffsetToLineNumber(ByVal aOffset As Long) As Long
            If aOffset < (Me.Hexeditor.BytesPerLine - Me.Hexeditor.AbsolutLineIndent) Then
                Return Math.Max(Fix((aOffset - Me.Hexeditor.AbsolutLineIndent) \ Me.Hexeditor.BytesPerLine), 0)
            Else
                Return Math.Max(Fix((aOffset + Me.Hexeditor.AbsolutLineIndent) \ Me.Hexeditor.BytesPerLine), 0)
            End If
        End Function

        Public Function LineNumberToOffset(ByVal aLineNumber As Long) As Long
            'postive Indent   (av=12,bpl=16): hier:    34  - normal: -4
            'negative Indent  (av=-4,bpl=16): hier:    28  - normal: 36
            Dim lInd As Long = Me.Hexeditor.AbsolutLineIndent

            If aLineNumber = 0 Then
                Return 0
            Else
                Return (aLineNumber * Me.Hexeditor.BytesPerLine) - lInd
            End If
        End Function

        Public Sub New(ByVal aHexeditor As BxHexeditor)
            ' Every mapping reads its sizes from the editor, so a strategy cannot be built without
            ' one.
            If aHexeditor Is Nothing Then Throw New ArgumentNullException("aHexeditor")
            Me.myHexeditor = aHexeditor
        End Sub
    End Class
End Namespace
