' Base for one column of the hex editor, drawn on the editor's surface: a header strip holding the
' caption and an optional drop-down menu, and a body of line elements, one per visible editor
' line. When the bounds change, the column derives InnerBounds and sizes the header. It then
' clones the subclass's line prototype until the line count matches, lays out each line and
' refreshes the caption. Painting restricts the body work to the column, then draws the header.
' Editor mouse and focus events drive the Hot and Pressed state bits, and each state change
' invalidates the column.
Option Infer Off
Option Strict On
Imports System.Math
Imports Bridalio.Windows.Forms.BxState
Imports System.Drawing
Imports Bridalio.Shared.BxTypes

Namespace Windows.Forms
	<System.Runtime.InteropServices.ComVisible(True)> Public MustInherit Class BxHexeditorUIColumn
		Inherits BxUIPlaceableElement

#Disable Warning IDE1006 ' Naming Styles

		Public Event StateChanged As EventHandler
		Public Event ShowOriginalDataChanged As EventHandler
		Protected WithEvents m_Hexeditor As BxHexeditor

#Enable Warning IDE1006 ' Naming Styles

        Private UIHeader As BxHexeditorUIColumnHeader
        Private UIBody As BxUIPlaceableElement
        Private useOriginalDataSource As Boolean

        Private mLines As UILineCollection

        '-- Für PaintEventArgs.ClipRectangle
        Protected myInnerBounds As Rectangle
        '-- Für Zeichenoperationen verwendetes StringFormat
        Private m_StringFormat As StringFormat

        Private m_SharedBrush As SolidBrush

        Private m_CaptionFactory As UICaptionFactory

        Private m_linePrototype As UILine

        ''' <summary>
        ''' Called from the constructor before m_Hexeditor and Lines are assigned, so an override
        ''' cannot use Hexeditor or Lines; returning Nothing leaves FixLineCount able only to remove
        ''' lines.
        ''' </summary>
        Protected MustOverride Function CreateLinePrototype() As UILine

        ''' <summary>
        ''' WithEvents, so the Closing and Closed handlers below follow whatever menu is assigned
        ''' through HeaderContextmenu.
        ''' </summary>
        Private WithEvents myContextMenu As ContextMenuStrip
        Private myShowDropArrow As Boolean
        Private myState As BxState

		Public Property HeaderContextmenu() As ContextMenuStrip
			Get
				Return myContextMenu
			End Get
			Set(ByVal value As ContextMenuStrip)
				myContextMenu = value
            End Set
        End Property

        Public Property ShowDropArrowOnHover() As Boolean
            Get
                Return myShowDropArrow
            End Get
            Set(ByVal value As Boolean)
                myShowDropArrow = value
            End Set
        End Property

        Public Property State() As BxState
            Get
                Return myState
            End Get
            Private Set(ByVal value As BxState)
                ' Only a real change invalidates the column's bounds on the editor and raises
                ' StateChanged, so setting Hot again on every mouse move does nothing.
                If (myState <> value) Then
                    myState = value
                    If (m_Hexeditor IsNot Nothing) Then
                        m_Hexeditor.Invalidate(Bounds)
                    End If
                    RaiseEvent StateChanged(Me, EventArgs.Empty)
                End If

            End Set
        End Property

		Public ReadOnly Property Header() As BxHexeditorUIColumnHeader
			Get
				Return UIHeader
			End Get
		End Property

		Public Overridable ReadOnly Property ViewType() As UIViewType
			Get
				Return UIViewType.None
			End Get
		End Property

		Public Property ShowOriginalData() As Boolean
			Get
				Return useOriginalDataSource
			End Get
			Set(ByVal value As Boolean)
				' Handlers of ShowOriginalDataChanged run before the editor's CompleteInvalidate
				' is called.
				If (value <> useOriginalDataSource) Then
                    useOriginalDataSource = value
                    OnShowOriginalDataChanged(EventArgs.Empty)
                    Hexeditor.CompleteInvalidate()
                End If
			End Set
		End Property

		Public ReadOnly Property Backcolor() As Color
			Get
                Dim result As Color

                result = m_Hexeditor.ColorSettings.BackcolorOfEditor
                ' The focused-editor colour replaces the default only while the editor reports
                ' this column as its FocusedEditor.
                If (m_Hexeditor.FocusedEditor Is Me) Then
                    result = m_Hexeditor.ColorSettings.BackcolorOfFocusedEditor
                End If

                Return result

            End Get
        End Property

        '-- Öffentliche Eigenschaften
		Public ReadOnly Property Hexeditor() As BxHexeditor
			Get
				Return m_Hexeditor
			End Get
		End Property

        '-- Geteilter Brush
		Public ReadOnly Property ViewBrush() As SolidBrush
            Get
                Return m_SharedBrush
            End Get
        End Property

        '-- Bereich um den "HexEditor" herum, für den Default gibt es keinen Rand
        '   ACHTUNG!
        '   Die Veränderung dieses Parameters wirkt sich auf die Zoomfunktion des HexEditors
        '   aus, da zu seiner Berechnung ein "Zoomfaktor" ins Spiel kommt, der zusammen
        '   mit der gewünschten Zeichenbreite den Rand ergibt. Der Rand muss also unbedingt
        '   in die Berechnung aufgenommen werden, damit die Anzahl der maximal in eine
        '   Zeile passenden Zeichen korrekt berechnet wird.
		Public ReadOnly Property InnerBounds() As Rectangle
			Get
				Return myInnerBounds
			End Get
		End Property

		Public ReadOnly Property [HeadLineBounds]() As Rectangle
			Get
				Return UIHeader.Bounds
			End Get
		End Property

		'-- Öffentliche Properties *******************************************************************
		Public ReadOnly Property StringFormat() As StringFormat
			Get
				Return m_StringFormat
			End Get
		End Property

        Public ReadOnly Property OuterBounds() As Rectangle

            Get
                Return Bounds
            End Get
        End Property

        '-- Öffentlicher Font
        Public ReadOnly Property DefaultFont() As Font
            Get
                Return m_Hexeditor.Font
            End Get
        End Property

		Public ReadOnly Property Lines() As UILineCollection
			Get
				Return mLines
			End Get
		End Property

		''' <summary>
		''' Marks for repaint only the lines whose Span intersects dirtyRange; lines outside it are
		''' left as they are.
		''' </summary>
		Public Overridable Overloads Sub Invalidate(ByVal dirtyRange As BxLongSpan)

			Using g As Graphics = Hexeditor.CreateGraphics()

				For Each line As UILine In Lines

					If (line.Span.Intersects(dirtyRange)) Then
						line.Invalidate()
					End If

				Next

			End Using

		End Sub

        ''' <summary>
        ''' Ignores proposedSize and reports the column's current size.
        ''' </summary>
        Public Overridable Function GetPreferredSize(ByVal proposedSize As Size) As System.Drawing.Size
			Return OuterBounds.Size
		End Function

		Protected Overrides Sub OnBoundsChanged(ByVal e As EventArgs)

			Dim headerheight As Integer = m_Hexeditor.HeadlineHeightInPixel

			' Worked example: Bounds (100, 0, 200, 300), character width 8 and header height 20
			' give InnerBounds (108, 20, 184, 280), which is one character of margin on the left
			' and on the right; Y is the header height itself, not Bounds.Y plus it, matching the
			' body rectangle in PaintBackground.
			myInnerBounds = Bounds
			myInnerBounds.X += m_Hexeditor.CharSize.Width
            myInnerBounds.Y = headerheight
            myInnerBounds.Width -= CInt(Decimal.Multiply(2, Math.Floor(m_Hexeditor.CharSize.Width)))
            myInnerBounds.Height -= headerheight

            Dim headerBounds As Rectangle = Bounds
            headerBounds.Height = headerheight
            UIHeader.Bounds = headerBounds

            ' Lines must exist before the loop below lays them out, and the caption is refreshed
            ' last, once the new layout is in place.
            FixLineCount()

			For Each line As UILine In Lines
				line.LayoutBounds()
			Next

			UpdateCaption()

		End Sub

        Protected Overridable Sub PaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

            Dim bodyBounds As Rectangle
            Dim HeadlineHeightInPx As Integer = UIHeader.Bounds.Height
            ' The body starts below the header at y = header height and spans the full column
            ' width, margins included.
            bodyBounds = New Rectangle(Bounds.X, HeadlineHeightInPx, Bounds.Width, Bounds.Height - HeadlineHeightInPx)

            Using brush As New SolidBrush(Backcolor)
                e.Graphics.FillRectangle(brush, bodyBounds)
            End Using

        End Sub

        Protected Overridable Sub PaintForeground(ByVal e As PaintEventArgs)

            For Each line As UILine In Lines
                line.Paint(e)
            Next

            If Hexeditor.PaintContentAreas Then

                Dim r As Rectangle = InnerBounds
                ' DrawRectangle covers one pixel more than the given height, so shrinking it keeps
                ' the outline's bottom edge inside InnerBounds.
                r.Height -= 1

                Dim markColor As Color = Color.FromArgb(50, Color.Blue)
                Using hatch As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkDownwardDiagonal, markColor, Color.Transparent)
                    e.Graphics.FillRectangle(hatch, r)
                End Using

                markColor = Color.FromArgb(200, Color.Red)
                Using pen As New Pen(markColor)
                    e.Graphics.DrawRectangle(pen, r)
                End Using

            End If

        End Sub

        Protected Overridable Sub PaintCaptionBackground(ByVal e As PaintEventArgs)

            Header.PaintHeadlineBackground(e)

        End Sub

        Protected Overridable Sub PaintCaptionForeground(ByVal e As PaintEventArgs)

            Header.PaintHeadlineText(e)

        End Sub

        Protected Overrides Sub PaintUIElement(ByVal e As System.Windows.Forms.PaintEventArgs)

            If (e Is Nothing) Then Throw New ArgumentNullException("e")

            ' Background, border and lines run only when the clip touches the column, and they
            ' receive the clip cut down to OuterBounds; the header is painted in every case, after
            ' the body, with the caller's unmodified arguments.
            If (e.ClipRectangle.IntersectsWith(OuterBounds)) Then
                Dim cliprect As Rectangle = e.ClipRectangle
                cliprect.Intersect(OuterBounds)
                Dim ePaint As New PaintEventArgs(e.Graphics, cliprect)

                PaintBackground(ePaint)

                PaintBorder(ePaint)
                PaintForeground(ePaint)

            End If

            PaintCaptionBackground(e)
            PaintCaptionForeground(e)

        End Sub

        Public Overridable Sub PaintBorder(ByVal e As PaintEventArgs)

            Using Pen As New Pen(m_Hexeditor.SeparationLineColor)
                Pen.DashStyle = Drawing2D.DashStyle.Solid
                Pen.Color = Color.FromArgb(100, Pen.Color)
                ' A single separator on the column's right-most pixel, running from the top of the
                ' body area to the bottom, in the separation colour at alpha 100.
                e.Graphics.DrawLine(Pen, OuterBounds.Right - 1, InnerBounds.Top, OuterBounds.Right - 1, OuterBounds.Bottom)

            End Using
        End Sub

        Public Sub PaintLine(ByVal index As Integer)

            ' Accepts 0 to Lines.Count - 1; the line paints on a fresh Graphics of the editor with
            ' OuterBounds as its clip rectangle.
            If index < 0 OrElse index >= Lines.Count Then Throw New ArgumentOutOfRangeException("index", "tim says: Index of Line to Paint is out of Range")

            Using g As Graphics = m_Hexeditor.CreateGraphics()
                Lines(index).Paint(New PaintEventArgs(g, Rectangle.Truncate(OuterBounds)))
            End Using

        End Sub

        '-- Diese Mehode stellt sicher, dass sich immer die genaue
        '   Liniennummer in der BxUIColumns/BxUIColumn befindet
        Private Sub FixLineCount()

            ' A partly visible last line counts as a whole one: 12.3 visible lines gives 13 line
            ' elements.
            Dim linecount As Integer = CInt(Ceiling(Hexeditor.VisibleLineCount))

            If (m_linePrototype IsNot Nothing) Then
                ' New lines are clones of the prototype; without a prototype the count can only
                ' shrink.
                Do While (Lines.Count < linecount)
                    Lines.Add(m_linePrototype.Clone())
                Loop
            End If

            ' Max with 0 makes a negative visible-line count empty the collection, instead of
            ' removing toward a target below zero.
            Do While (Lines.Count > Max(linecount, 0))
                Lines.RemoveAt(Lines.Count() - 1)
            Loop

        End Sub

        Public Sub UpdateCaption()

            Dim displayCaption As String
            ' Without a caption factory the header shows an empty caption; the header text is
            ' assigned only when it differs.
            If (m_CaptionFactory IsNot Nothing) Then
                displayCaption = m_CaptionFactory.BuildCaption()
            Else
                displayCaption = String.Empty
            End If

            If UIHeader.Text <> displayCaption Then UIHeader.Text = displayCaption

        End Sub

        ''' <summary>
        ''' Subclasses call this to install their caption source; the caption is rebuilt at once and
        ''' again after each bounds change.
        ''' </summary>
        Protected Sub SetCaptionFactory(ByVal factory As UICaptionFactory)

            m_CaptionFactory = factory
            UpdateCaption()

        End Sub

		Public Sub New(ByVal theHexeditor As BxHexeditor)
			MyBase.New(Point.Empty)

            If (theHexeditor Is Nothing) Then Throw New ArgumentNullException("owner")

            m_linePrototype = CreateLinePrototype()
            UIHeader = New BxHexeditorUIColumnHeader(theHexeditor)
            m_Hexeditor = theHexeditor

            mLines = New UILineCollection

            ' Shared format for drawing text: one line, left-aligned, vertically centred, and cut
            ' with an ellipsis when too wide.
            m_StringFormat = New StringFormat(StringFormatFlags.NoWrap)
            m_StringFormat.Alignment = StringAlignment.Near
            m_StringFormat.LineAlignment = StringAlignment.Center
            m_StringFormat.Trimming = StringTrimming.EllipsisCharacter

            m_SharedBrush = New SolidBrush(Color.White)

            ' These events come from the whole editor, so each handler tests the pointer position
            ' against the header bounds itself.
            AddHandler theHexeditor.MouseMove, AddressOf HexeditorMouseMove
            AddHandler theHexeditor.MouseLeave, AddressOf HexeditorMouseLeave
            AddHandler theHexeditor.MouseDown, AddressOf HexeditorMouseDown
            AddHandler theHexeditor.MouseUp, AddressOf HexeditorMouseUp
            AddHandler theHexeditor.Leave, AddressOf HexeditorLeave

        End Sub

        Protected Overridable Sub OnShowOriginalDataChanged(ByVal e As EventArgs)
            RaiseEvent ShowOriginalDataChanged(Me, e)
        End Sub

#Region "user interaction"
        Private Sub HexeditorMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)

            ' Hot is set while the pointer is over the header; away from it, Hot is cleared only
            ' while the menu is hidden, so the header stays highlighted during the drop-down.
            If Not Me.HeaderContextmenu Is Nothing Then

                If Me.HeadLineBounds.Contains(e.Location) Then
                    Me.State = Me.State Or BxState.Hot
                ElseIf Me.HeaderContextmenu Is Nothing OrElse Not Me.HeaderContextmenu.Visible Then
                    Me.State = Me.State And (Not BxState.Hot)
                End If

            End If

        End Sub

        Private Sub HexeditorMouseLeave(ByVal sender As Object, ByVal e As EventArgs)

            If Not Me.HeaderContextmenu Is Nothing Then
                Me.State = Me.State And Not BxState.Hot
            End If

        End Sub

        Private Sub HexeditorMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

            If Not Me.HeaderContextmenu Is Nothing Then
                If Not Me.HeaderContextmenu Is Nothing Then

                    ' A press on the header toggles the menu; a press anywhere else clears the
                    ' menu's Tag.
                    If Me.HeadLineBounds.Contains(e.Location) Then
                        ' toggle dropdown
                        If Me.HeaderContextmenu.Visible Then
                            Me.HeaderContextmenu.Close()
                        Else
                            Me.ShowHeaderDropDown()
                        End If
                    Else
                        Me.HeaderContextmenu.Tag = Nothing
                    End If

                End If
            End If

        End Sub

        Private Sub HexeditorMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)

            Dim dropMenu As ContextMenuStrip = HeaderContextmenu

        End Sub

        Public Sub ShowHeaderDropDown()

            If Not Me.HeaderContextmenu Is Nothing Then
                If Not Me.HeaderContextmenu Is Nothing Then
                    ' Pressed marks the header while the menu is open, and Tag names this column
                    ' as the one that opened it. The menu appears at the column's left edge
                    ' directly below the header, in editor client coordinates.
                    Me.State = Me.State Or BxState.Pressed
                    Me.HeaderContextmenu.Tag = Me
                    Me.HeaderContextmenu.Show(Me.Hexeditor, New Point(Me.Bounds.X, Me.Hexeditor.HeadlineHeightInPixel))
                End If
            End If

        End Sub

        Private Sub HexeditorLeave(ByVal sender As Object, ByVal e As EventArgs)
            If Not Me.HeaderContextmenu Is Nothing Then
                ' Losing focus drops both Hot and Pressed at once.
                Me.State = BxState.Normal
            End If
        End Sub
#End Region

#Region "contextmenu handling"
        Private Sub myContextMenu_Closed(ByVal sender As Object, ByVal e As ToolStripDropDownClosedEventArgs) Handles myContextMenu.Closed
            ' Whatever closed the menu, Pressed and the owner Tag are cleared here.
            Me.State = Me.State And Not BxState.Pressed
            Me.HeaderContextmenu.Tag = Nothing
        End Sub

        Private Sub myContextMenu_Closing(ByVal sender As Object, ByVal e As ToolStripDropDownClosingEventArgs) Handles myContextMenu.Closing

            Dim mousePt As Point = Hexeditor.PointToClient(Control.MousePosition)

            ' Closes that did not come from Close() are cancelled while the pointer is on the
            ' header, so a header click is handled only by the toggle in HexeditorMouseDown, whose
            ' Close call passes here with reason CloseCalled.
            If Me.HeadLineBounds.Contains(mousePt) Then
                If e.CloseReason <> ToolStripDropDownCloseReason.CloseCalled Then
                    ' cancel when user clicked
                    e.Cancel = True
                End If
            End If

        End Sub
#End Region

    End Class

End Namespace
