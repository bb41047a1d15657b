Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace Windows.Forms.Cells
''' <summary>
''' Summary description for TextCell.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)>
Public Class FastTextCell
	Inherits AbstractCell
	Implements ICloneable


	Public Event TextChanged As EventHandler
	Public Event DoubleClick As EventHandler

	''' <summary>
	''' the cache for our images
	''' </summary>
	Private Shared imageCache As Image()

	''' <summary>
	''' true if we have read our images
	''' </summary>
	Private Shared ImageCacheInitilized As Boolean

	''' <summary>
	''' the image list the cache was filled from
	''' </summary>
	Private Shared imageCacheList As ImageList

	''' <summary>
	''' Set only when the mouse goes down on a row that is already selected. The first click on a
	''' row selects it, and only a later click opens the editor.
	''' </summary>
	Private myMouseDownWhenSelectedFlag As Boolean


	''' <summary>our font style</summary>
	Private myFontTextStyle As FontStyle

	''' <summary>
	''' Gets or sets the font text style of this cell
	''' </summary>
	Public Property FontTextStyle() As FontStyle
		Get
			Return myFontTextStyle
		End Get
		Set(ByVal value As FontStyle)
			If Not myFontTextStyle = value Then
				myFontTextStyle = value
				Me.Draw()
			End If
		End Set
	End Property

	''' <summary>the bounds of the text</summary>
	Protected myTextBounds As Rectangle
	''' <summary>
	''' Gets the bounds of the text
	''' </summary>
	Public ReadOnly Property TextBounds() As Rectangle
		<System.Diagnostics.DebuggerStepThrough()>
		Get
			Return myTextBounds
		End Get
	End Property


	''' <summary>
	''' the actual Text in the TextCell aka the displayed Text
	''' </summary>
	Dim myText As String
	''' <summary>
	''' Gets or sets the text to be displayed
	''' </summary>
	Public Overrides Property Text() As String
		Get
			Return myText
		End Get
		Set(value As String)
			' VB string comparison treats Nothing and "" as equal, so switching between them
			' raises no TextChanged.
			If value <> myText Then
				myText = value
				' Every real change redraws the cell, raises TextChanged and then raises the
				' grid-level cell value change.
				Me.OnTextChanged(EventArgs.Empty)
			End If
		End Set
	End Property

	''' <summary>
	''' the Index of the Image within the Imagelist that will be used
	''' </summary>
	Dim mImageIndex As Int32 = -1
	''' <summary>
	''' Gets or sets the Image index
	''' </summary>
	Public Property ImageIndex() As Int32
		<System.Diagnostics.DebuggerStepThrough()>
		Get
			Return Me.mImageIndex
		End Get
		<System.Diagnostics.DebuggerStepThrough()>
		Set(ByVal value As Int32)
			If mImageIndex <> value Then
				'ensure visual update
				Me.mImageIndex = value
				Me.Draw()
			End If
		End Set
	End Property

	''' <summary>
	''' the Key to of the Image within the Imagelist that will be used
	''' </summary>
	Dim myImageKey As String
	''' <summary>
	''' Summary of ImageKey.
	''' </summary>
	Public Property ImageKey() As String
		Get
			Return myImageKey
		End Get
		Set(ByVal value As String)
			' Is compares references, so an equal key held in a different string instance still
			' causes a redraw.
			If value Is myImageKey Then Return

			'ensure visual update
			myImageKey = value
			Me.Draw()
		End Set
	End Property

	''' <summary>
	''' the gyph bounds aka the image bounds
	''' </summary>
	Protected myGlyphBounds As Rectangle
	''' <summary>
	''' Gets the bounds of the Image
	''' </summary>
	Public ReadOnly Property GyphBounds() As Rectangle
		<System.Diagnostics.DebuggerStepThrough()>
		Get
			Return myGlyphBounds
		End Get
	End Property


	''' <summary>
	''' the complete cell bounds
	''' </summary>
	Protected myCellbounds As Rectangle
	''' <summary>
	''' Gets the bounds of the cell
	''' </summary>
	Public ReadOnly Property CellBounds() As Rectangle
		<System.Diagnostics.DebuggerStepThrough()>
		Get
			Return myCellbounds
		End Get
	End Property

	''' <summary>
	''' the bounds of the inherited selection
	''' </summary>
	Protected mySelectionBounds As Rectangle
	''' <summary>
	''' Gets the bounds of the selection
	''' </summary>
	Public ReadOnly Property SelectionBounds() As Rectangle
		<System.Diagnostics.DebuggerStepThrough()>
		Get
			Return mySelectionBounds
		End Get
	End Property

	''' <summary>
	''' Draw the Cell
	''' </summary>
	''' <param name="context">Our Renderingcontext</param>
	''' <param name="bounds">The Bounds of this cell</param>
	''' <param name="translation">The translation that is needed for the correct transform of this cell</param>
	Public Overrides Sub Draw(context As RenderingContext, bounds As Rectangle, translation As Point)
		'generate transformation matrix
		Dim state As GraphicsContainer = context.Graphics.BeginContainer()
		' The translation is applied inside the container, so EndContainer restores the caller's
		' transform.
		context.Graphics.TranslateTransform(CType(translation.X, Single), CType(translation.Y, Single))

		' Nothing is laid out or drawn while the grid is updating or the row is hidden.
		If Me.Grid IsNot Nothing AndAlso Not Me.Grid.IsUpdating Then
			If Me.Row IsNot Nothing AndAlso Me.Row.IsVisible Then
				' Layout first runs against the passed bounds, so glyph and text rectangles match
				' the area being painted.
				Me.LayoutCore(context.Graphics, bounds)

				'draw cells
				Me.OnDrawBackground(context, bounds)
				Me.OnDrawGlygh(context, Me.GyphBounds)
				Me.OnDrawCell(context, Me.CellBounds)

				'on a row the masterdetail-cell has a virtual size over more cells. the own cell draws itself. therefor it layout it self to the size of the own cell
				Me.LayoutCore(context.Graphics, Me.Bounds)
			End If
		End If

		'reset transformation matrix
		context.Graphics.EndContainer(state)
	End Sub

	''' <summary>
	''' Only the image index, read-only flag and text are copied. ImageKey and FontTextStyle start
	''' at their defaults in the copy.
	''' </summary>
	Public Overridable Function Clone() As Object Implements ICloneable.Clone
		Dim result = New FastTextCell()
		result.ImageIndex = Me.ImageIndex
		result.Readonly = Me.Readonly
		result.Text = Me.Text
		Return result
	End Function

	''' <summary>
	''' Layout of a cell
	''' </summary>
	''' <param name="g">your Graphics context</param>
	''' <param name="bounds">the cell bounds</param>
	''' <remarks>Calculates the Bounds for all elements (image/glyph and text)</remarks>
	Protected Overridable Sub LayoutCore(g As Graphics, bounds As Rectangle)
		Me.myCellbounds = bounds

		'Caclulate rectangle for image and the startposition for the seperator
		If Not Me.Grid.ImageList Is Nothing AndAlso ((Me.ImageIndex >= 0 AndAlso Me.ImageIndex < Me.Grid.ImageList.Images.Count) OrElse Not String.IsNullOrEmpty(Me.ImageKey)) Then
			' The glyph is 16 px wide and its top sits 8 px above the vertical centre, so a 16 px
			' icon is centred. For example, a height of 20 gives Y + 10 - 8 = Y + 2.
			Me.myGlyphBounds = New Rectangle(bounds.X, bounds.Y + (bounds.Height \ 2) - 8, 16, bounds.Height)
		Else
			' A zero-size glyph makes the text start at the left edge and stops OnDrawGlygh from
			' drawing.
			Me.myGlyphBounds = New Rectangle(bounds.X, bounds.Y + (bounds.Height \ 2) - 8, 0, 0)
		End If

		'Calculate Rectangle for Text
		Me.myTextBounds = New Rectangle(Me.myGlyphBounds.Right, bounds.Top, bounds.Right - Me.myGlyphBounds.Right, bounds.Height)

		'Measure how wide the text is
		Dim f As New StringFormat(StringFormatFlags.NoWrap)
		f.Trimming = StringTrimming.EllipsisCharacter
		f.LineAlignment = StringAlignment.Center
		Dim maxFieldsize As New Size(1000, 200)
		Dim fieldSize As Size
		' Empty text is measured as "-". This keeps the text width above zero, so OnDrawCell still
		' runs for an empty cell.
		If Not String.IsNullOrEmpty(Me.Text) Then
			fieldSize = TextRenderer.MeasureText(Me.Text, Me.Grid.Font, maxFieldsize, TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter)
		Else
			fieldSize = TextRenderer.MeasureText("-", Grid.Font, maxFieldsize, TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter)
		End If
		' The width is the measured text width, capped by the 1000 x 200 limit, not the space left
		' in the cell.
		Me.myTextBounds.Width = fieldSize.Width
		f.Dispose()

		'Calculate selection boundrs
		Me.mySelectionBounds = bounds
		' This centres the selection on the cell's own Bounds. With Bounds.Height 20 and a passed
		' height of 40, Y moves by 10 - 20 = -10. CType rounds halves to even.
		Me.mySelectionBounds.Y = Me.mySelectionBounds.Y + CType((Me.Bounds.Height / 2), Int32) - CType((Me.mySelectionBounds.Height / 2), Int32)

	End Sub


	''' <summary>
	''' Draw the real Glyph.
	''' </summary>
	''' <param name="context">The renderingcontext. All graphics operations are performed on the graphics content context of this object</param>
	''' <param name="bounds">The bounds (in rendering coordinate space) of the glyph to draw</param>
	Protected Overridable Sub OnDrawGlygh(context As RenderingContext, bounds As Rectangle)
		Dim imageIndexToDraw As Int32
		If Not Me.Grid.ImageList Is Nothing Then
			If Me.ImageIndex >= 0 OrElse Not String.IsNullOrEmpty(Me.ImageKey) Then
				' The cache is Shared. It is refilled whenever the drawing grid's image list or its
				' image count differs from the cached one. New Image(n) {} gives
				' n + 1 slots.
				If Not FastTextCell.ImageCacheInitilized OrElse FastTextCell.imageCacheList IsNot Me.Grid.ImageList OrElse FastTextCell.imageCache.Length <> Me.Grid.ImageList.Images.Count + 1 Then
					FastTextCell.imageCacheList = Me.Grid.ImageList
					FastTextCell.imageCache = New Image(Me.Grid.ImageList.Images.Count) {}
					imageIndexToDraw = 0
					While imageIndexToDraw < Me.Grid.ImageList.Images.Count
						FastTextCell.imageCache(imageIndexToDraw) = Me.Grid.ImageList.Images(imageIndexToDraw)
						imageIndexToDraw += 1
					End While
					FastTextCell.ImageCacheInitilized = True
				End If
				' A zero-width glyph rectangle means no usable image, so nothing is drawn.
				If bounds.Width > 0 Then
					imageIndexToDraw = Me.ImageIndex
					' ImageKey takes precedence over ImageIndex. IndexOfKey returns -1 for an
					' unknown key, and that case is skipped below.
					If (Not String.IsNullOrEmpty(Me.ImageKey)) Then
						imageIndexToDraw = Me.Grid.ImageList.Images.IndexOfKey(Me.ImageKey)
					End If
					If (imageIndexToDraw >= 0) Then
						' Draw the image and offset it
						context.Graphics.DrawImageUnscaled(FastTextCell.imageCache(imageIndexToDraw), bounds)
					End If
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Draws the different parts of a cell
	''' </summary>
	''' <param name="context">The renderingcontext. All graphics operations are performed on the graphics content context of this object</param>
	''' <remarks>Draws the Text,Background and Glyph of a cell</remarks>
	Private Sub DrawText(context As RenderingContext, f As Font, aFontstyle As FontStyle)
		'Draw Cell RichText
		'define NET-GDI-Font
		Using aFont As Font = New Font(f, aFontstyle)
			Dim drawRect As Rectangle = Me.TextBounds
			drawRect.Height -= 1
			'correction for bold style italic and bolditalic
			If (aFontstyle And FontStyle.Bold) = FontStyle.Bold Then
				' Bold text is allowed 20% more width, so 100 becomes 120 for the size check
				' below.
				drawRect.Width = CType(drawRect.Width * 1.2, Int32)
			End If

			' Text is not drawn when the area is 4 px or less in either direction.
			If drawRect.Width > 4 AndAlso drawRect.Height > 4 Then
				' The text rectangle starts 16 px in for the glyph column whether or not an image
				' exists. Y is 0 because the vertical offset already comes from the translation
				' set in Draw.
				Dim drawRect2 As Rectangle = Me.Bounds
				drawRect2.X += 16
				drawRect2.Y = 0
				drawRect2.Width -= 16

				context.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

				'Use The GDI+ drawstring routine to draw the entire cell
				Using stringFormat As New StringFormat()
					stringFormat.Alignment = StringAlignment.Near
					stringFormat.LineAlignment = StringAlignment.Center
					stringFormat.FormatFlags = StringFormatFlags.NoWrap
					stringFormat.Trimming = StringTrimming.EllipsisCharacter
					' Draw text
					context.Graphics.DrawString(Me.Text, aFont, If(Me.Readonly, Brushes.DimGray, Brushes.Black), drawRect2, stringFormat)
				End Using
			End If
		End Using
	End Sub

	''' <summary>
	''' Draws the different parts of a cell
	''' </summary>
	''' <param name="context">The renderingcontext. All graphics operations are performed on the graphics content context of this object</param>
	''' <param name="bounds">border rectangle of a cell</param>
	''' <remarks>Draws the Text,Background and Glyph of a cell</remarks>
	Protected Overridable Sub OnDrawCell(context As RenderingContext, bounds As Rectangle)
		Dim textColor As Color = SystemColors.WindowText
		If Me.Readonly Then
			textColor = Color.DimGray
		End If

		' Rendering settings changed below stay inside this container and do not leak into later
		' drawing.
		Dim state As Drawing2D.GraphicsContainer = context.Graphics.BeginContainer()

		If Me.TextBounds.Width > 0 Then
			context.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
			context.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
			context.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
			context.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
			'First of all: try font with chosen style
			Dim chosenStyle As FontStyle = Me.FontTextStyle
			'fonts mit nicht unterstützten style sorgen hier somit nicht mehr für exceptions, sondern für standardfonts

			If Me.Grid.Font.FontFamily.IsStyleAvailable(chosenStyle) Then
				DrawText(context, Me.Grid.Font, chosenStyle)
			ElseIf (FontFamily.GenericSerif.IsStyleAvailable(Me.FontTextStyle)) Then
				'try default serif font
				Using aFont As Font = New Font(FontFamily.GenericSerif, Me.Grid.Font.Size, Me.FontTextStyle)
					DrawText(context, aFont, chosenStyle)
				End Using
			ElseIf (Me.Grid.Font.FontFamily.IsStyleAvailable(FontStyle.Regular)) Then
				'fallback: try font with regular style
				Using aFont As Font = New Font(Me.Grid.Font, FontStyle.Regular)
					DrawText(context, aFont, FontStyle.Regular)
				End Using
			ElseIf FontFamily.GenericSerif.IsStyleAvailable(FontStyle.Regular) Then
				'fallback default serif font with regular style
				Using aFont As Font = New Font(FontFamily.GenericSerif, Me.Grid.Font.Size, FontStyle.Regular)
					DrawText(context, aFont, FontStyle.Regular)
				End Using
			Else
				Throw New NotSupportedException("Used unsupported style for the drawing of a TextCell")
			End If
		End If

		context.Graphics.EndContainer(state)
	End Sub

	''' <summary>
	''' Draws the background
	''' </summary>
	''' <param name="context">The renderingcontext. All graphics operations are performed on the graphics content context of this object</param>
	''' <param name="bounds">border rectangle of a cell</param>
	''' <remarks>Calculates the Bounds for colorbegin and colorend of the Background</remarks>
	Protected Overridable Sub OnDrawBackground(context As RenderingContext, bounds As Rectangle)
		'Not used in Basecell
	End Sub


	Friend Overrides Sub OnMouseDown(e As CellMouseEventargs)
		If Me.Row.IsSelected Then
			Me.myMouseDownWhenSelectedFlag = True
		End If
	End Sub

	Friend Overrides Sub OnMouseUp(e As CellMouseEventargs)
		MyBase.OnMouseUp(e)
		'Should we edit this Cell?
		If Me.myMouseDownWhenSelectedFlag AndAlso Not Me.Grid.Readonly AndAlso Not Me.Readonly Then
			Me.Grid.OnStartTextEditorTimer(Me)
		End If
		' The flag is cleared on every mouse-up, so each edit needs a fresh press on a selected
		' row.
		Me.myMouseDownWhenSelectedFlag = False
	End Sub

	Friend Overrides Sub OnMouseDoubleClick(e As CellMouseEventargs)
		RaiseEvent DoubleClick(Me, e)
	End Sub

	''' <summary>
	''' Initializes a new instance of the <see cref="FastTextCell"/> class.
	''' </summary>
	Public Sub New()
		' The default text is a single space.
		Me.New(" ")
	End Sub 'New

	''' <summary>Initializes a new instance of the <see cref="FastTextCell"/> class.</summary>
	''' <param name="text">The text.</param>
	Public Sub New(text As String)
		' Setting Text here runs OnTextChanged during construction, including overrides in
		' subclasses.
		Me.Text = text
	End Sub 'New

	''' <summary>
	''' The order is: redraw, then TextChanged, then the grid-level value change.
	''' </summary>
	Protected Overridable Sub OnTextChanged(e As EventArgs)
		Me.Draw()
		RaiseEvent TextChanged(Me, e)
		Me.RaiseCellValueChangedEvent()
	End Sub 'OnTextChanged

	''' <summary>
	''' Compares the current cell object with a cell textcell using a string and returns an integer that
	''' indicates whether the current object is less than, equal to, or greater than
	''' the object.
	''' </summary>
	''' <returns>
	''' a value less than zero means this is less than obj a value of zero means
	''' this is equal to obj a value greater than zero means this is greater than
	''' obj.
	''' </returns>
	''' <param name="obj">The obj.</param>
	Private paintCount As Int32 = 0

	Private Shared CellCache As New Hashtable()

	''' <summary>
	''' The comparison is culture-sensitive string comparison. Any object that is not a FastTextCell
	''' compares as equal (0). Descending sort order flips the sign.
	''' </summary>
	Public Overrides Function CompareTo(obj As Object) As Integer
		Dim cmpCell As FastTextCell = TryCast(obj, FastTextCell)
		Dim result As Integer
		If cmpCell IsNot Nothing Then
			result = String.Compare(myText, cmpCell.myText)
			If Me.Grid.SortingOrder = System.Windows.Forms.SortOrder.Descending Then
				result *= -1
			End If
		End If
		Return result
	End Function

	''' <summary>
	''' Handles editing of a cell
	''' </summary>
	Public Overrides Sub Edit()
		'Show a textbox
		If Me.Grid IsNot Nothing Then
			Dim tb As FastTextBox = New FastTextBox()
			tb.Font = Me.Grid.Font
			tb.Cell = Me
			Dim cellReadOnlyBounds As Rectangle = Me.TextBounds
			' The editor is centred vertically on the grid font height and then raised 3 px. For
			' TextBounds Y 0, height 20 and font height 13: 10 - 6.5 = 3.5, CInt rounds to 4,
			' minus 3 gives 1.
			cellReadOnlyBounds.Y = CInt(cellReadOnlyBounds.Y + (cellReadOnlyBounds.Height / 2) - (Me.Grid.Font.Height / 2))
			cellReadOnlyBounds.Width = Me.TextBounds.Width - 5
			cellReadOnlyBounds.Y -= 3
			tb.Bounds = cellReadOnlyBounds
			' Equal minimum and maximum sizes pin the editor to exactly the text area, 5 px
			' narrower.
			tb.MinimumSize = cellReadOnlyBounds.Size
			tb.MaximumSize = cellReadOnlyBounds.Size
			tb.Size = tb.MaximumSize
			tb.Text = Me.Text
			' The text box is parented to the grid before the selection and focus calls below.
			Me.Grid.Controls.Add(tb)

			If Me.Text IsNot Nothing Then
				tb.Text = Me.Text
				tb.SelectAll()
			Else
				tb.SelectAll()
			End If

			' Starting text from the grid replaces the cell text and puts the caret at the end,
			' instead of selecting everything.
			If Not String.IsNullOrEmpty(Me.Grid.EditStartingText) Then
				tb.Text = Me.Grid.EditStartingText
				tb.SelectionLength = 0
				tb.SelectionStart = tb.Text.Length
			End If
			tb.Invalidate()
			tb.Focus()

			AddHandler tb.KeyDown, AddressOf mFastEditor_KeyDown

			' The grid keeps track of the open editors.
			Me.Grid.mFastTextEditors.Add(tb)
		End If
	End Sub

	Private Sub mFastEditor_KeyDown(sender As Object, e As KeyEventArgs)
		Dim editor As FastTextBox = TryCast(sender, FastTextBox)
		' This column index picks the cell in the same column of the row above or below.
		Dim cellIndex As Integer = editor.Cell.Row.Cells.IndexOf(editor.Cell)
		Dim cell As AbstractCell
		If editor IsNot Nothing Then
			Select Case e.KeyCode
				Case Keys.Left
					' Left leaves the editor only when the caret is at position 0 with no
					' selection. Read-only cells are skipped, and if every cell to the left is
					' read-only the editor stays open.
					If editor.SelectionStart = 0 And editor.SelectionLength = 0 Then
						cell = editor.Cell
						While cell.PreviousCell IsNot Nothing
							cell = cell.PreviousCell
							If cell IsNot Nothing AndAlso Not cell.Readonly Then
								'close editor
								Me.Grid.CloseTextEditor(editor, False, True)

								'go to next cell
								Me.Grid.ShowEditor(cell, Nothing)
								Return
							End If
						End While
					End If
				Case Keys.Right
					' Right leaves only when the caret is at the end with no selection, skipping
					' read-only cells the same way.
					If editor.SelectionStart = editor.TextLength And editor.SelectionLength = 0 Then
						cell = editor.Cell
						While cell.NextCell IsNot Nothing
							cell = cell.NextCell
							If cell IsNot Nothing AndAlso Not cell.Readonly Then
								'close editor
								Me.Grid.CloseTextEditor(editor, False, True)

								'go to next cell
								Me.Grid.ShowEditor(cell, Nothing)
								Return
							End If
						End While
					End If
				Case Keys.Up
					' Up and Down move only when the same column in the adjacent visible row holds
					' a FastTextCell. Read-only is not checked for that cell.
					If editor.Cell.Row.PreviousVisibleRow IsNot Nothing AndAlso TypeOf (editor.Cell.Row.PreviousVisibleRow.Cells(cellIndex)) Is FastTextCell Then
						cell = CType(editor.Cell.Row.PreviousVisibleRow.Cells(cellIndex), FastTextCell)
						'close editor
						Me.Grid.CloseTextEditor(editor, False, True)

						'Make sure editor is focused by ensuring selection
						Me.Grid.SelectedRows.SetSingleSelectionOn(cell.Row)

						'go to next cell
						Me.Grid.ShowEditor(cell, Nothing)
					End If
					Exit Select
				Case Keys.Down
					If editor.Cell.Row.NextVisibleRow IsNot Nothing AndAlso TypeOf (editor.Cell.Row.NextVisibleRow.Cells(cellIndex)) Is FastTextCell Then
						cell = CType(editor.Cell.Row.NextVisibleRow.Cells(cellIndex), FastTextCell)
						'close editor
						Me.Grid.CloseTextEditor(editor, False, True)

						'Make sure editor is focused by ensuring selection
						Me.Grid.SelectedRows.SetSingleSelectionOn(cell.Row)

						'go to next cell
						Me.Grid.ShowEditor(cell, Nothing)
					End If
					Exit Select

			End Select
		End If
	End Sub

	Public Overrides Sub SetValue(newValue As Object)
		' newValue must not be Nothing.
		Me.Text = newValue.ToString()
	End Sub
End Class
End Namespace
