' Paints the document tabs, title bars, splitters and document strip background of a docking
' layout by overriding hooks of the inherited renderer, mostly with fixed light gradient colours.
' DrawDocumentStripTab picks the selected or unselected style and hands each tab to the shared
' DrawTabStrip routine. DrawTabStrip traces a slanted tab outline with three pens, fills it with a
' vertical gradient, then lays out an optional 16-pixel icon, the text and a focus rectangle from
' left to right. The size properties widen the base metrics by fixed pixel amounts, and
' TitleBarMetrics reuses DocumentTabStripSize, so title bars grow with the tab strip. The
' constructor sets the border colours that tab drawing later reads.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Namespace Windows.Forms
<ComVisible(True)> _
Public Class BxSanddockRenderer
	Inherits SOLNOZO.SandDock.Rendering.WhidbeyRenderer
	#Region "Private Members"
	Private BackgroundGradientColor1 As Color = Color.FromArgb(252, 249, 243)
	Private BackgroundGradientColor2 As Color = Color.FromArgb(213, 212, 209)
	''' <summary>
	''' Draws one tab whose left edge slants from the bottom-left corner up to xOffsetTop pixels in,
	''' while the right edge bevels by only two pixels. The gradient and outer-shadow colours passed
	''' in are replaced inside the method, so only documentBorderColor, innerShadowColor,
	''' isTabActive, the offsets and the content arguments change the result. Example: bounds
	''' (0,0,100,20) with xOffsetTop 10 give the fill polygon (2,19), (7,4), (11,2), (98,2),
	''' (98,19).
	''' </summary>
	<DebuggerStepThrough()> _
	Private Shared Sub DrawTabStrip(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal image As Image, ByVal text As String, ByVal font As Font, ByVal gradientStartColor As Color, ByVal gradientEndColor As Color, ByVal documentBorderColor As Color, ByVal innerShadowColor As Color, ByVal outerShadowBorderColor As Color, ByVal isTabActive As Boolean, ByVal xOffsetTop As Integer, ByVal xOffsetBottom As Integer, ByVal flags As TextFormatFlags, ByVal drawFocusRect As Boolean)
		' The container keeps antialiasing from reaching the caller; it is closed after the If
		' below.
		Dim state As GraphicsContainer = graphics.BeginContainer()
		graphics.SmoothingMode = SmoothingMode.AntiAlias


		' Zero or negative sizes skip all drawing, but the container is still ended after the If,
		' so the caller's graphics state is always restored.
		If (bounds.Width > 0) AndAlso (bounds.Height > 0) Then


			' Inner shadow
			Using shadowPen As New Pen(documentBorderColor)

				' Left line
				' Diagonal line tab is left line.
				' Diagonal line draws instead of normal border line.
				graphics.DrawLine(shadowPen, bounds.Left, _
				bounds.Bottom - 2, bounds.Left + 1, bounds.Bottom - 2)
				' Diagonal line.
				graphics.DrawLine(shadowPen, bounds.Left + 1, bounds.Bottom - 2, bounds.Left + xOffsetTop - 3, _
				bounds.Top + 2)
				' Diagonal line ends.
				graphics.DrawLine(shadowPen, bounds.Left + xOffsetTop - 3, bounds.Top + 2, bounds.Left + xOffsetTop - 2, _
				bounds.Top + 2)

				' Left line ends
				' Top line
				graphics.DrawLine(shadowPen, bounds.Left + xOffsetTop - 1, bounds.Top + 1, bounds.Left + xOffsetTop, _
				bounds.Top + 1)
				' The top border runs from just right of the slant peak to three pixels short of
				' the right edge, where the two-pixel bevel segment takes over.
				graphics.DrawLine(shadowPen, bounds.Left + xOffsetTop + 1, bounds.Top, bounds.Right - 3, _
				bounds.Top)
				' Top line ends
				' Right line
				' Diagonal line tab is right line.
				' Diagonal line draws instead of normal border line.
				graphics.DrawLine(shadowPen, bounds.Right - 3, bounds.Top, bounds.Right - 1, _
				bounds.Top + 2)
				' Diagonal line.
				graphics.DrawLine(shadowPen, bounds.Right - 1, bounds.Top + 2, bounds.Right - 1, _
				bounds.Bottom - 2)
				' Right line ends.
			End Using

			' A second outline one pixel inside the border on the slant and the top gives the edge
			' an inset look; it stops at Right-4 so it does not meet the bevel segment.
			Using shadowPen As New Pen(innerShadowColor)
				' Left line
				' Diagonal line tab is left line.
				graphics.DrawLine(shadowPen, bounds.Left + 2, _
				bounds.Bottom - 2, bounds.Left + xOffsetTop - 3, bounds.Top + 3)
				' Diagonal line.
				graphics.DrawLine(shadowPen, bounds.Left + xOffsetTop - 3, bounds.Top + 3, bounds.Left + xOffsetTop - 2, _
				bounds.Top + 3)
				' Diagonal line ends.
				' Left line ends
				' Top line
				graphics.DrawLine(shadowPen, bounds.Left + xOffsetTop - 1, bounds.Top + 2, bounds.Left + xOffsetTop, _
				bounds.Top + 2)
				graphics.DrawLine(shadowPen, bounds.Left + xOffsetTop + 1, bounds.Top + 1, bounds.Right - 4, _
				bounds.Top + 1)
				' Top line ends
			End Using

			' Outer Shadow
			outerShadowBorderColor = Color.FromArgb(100, Color.White)
			' light reflection
			Using shadowPen As New Pen(outerShadowBorderColor)
				' Right line
				' Diagonal line tab is right line.
				' Diagonal line draws instead of normal border line.
				graphics.DrawLine(shadowPen, bounds.Right - 3, bounds.Top + 1, bounds.Right - 2, _
				bounds.Top + 2)
				' Diagonal line.
				graphics.DrawLine(shadowPen, bounds.Right - 2, bounds.Top + 2, bounds.Right - 2, _
				bounds.Bottom - 2)
				' Right line ends.
			End Using

			Dim shape As Point()

			' The polygon starts two pixels in and two pixels down, inside most of the outlines
			' drawn above, so the fill leaves those border pixels visible.
			shape = New Point() {New Point(bounds.Left + 2, bounds.Bottom - 1), New Point(bounds.Left + xOffsetTop - 3, _
			bounds.Top + 4), New Point(bounds.Left + xOffsetTop + 1, bounds.Top + 2), New Point(bounds.Right - 2, _
			bounds.Top + 2), New Point(bounds.Right - 2, bounds.Bottom - 1)}

			Dim foreColor As Color
			Dim fontStyle As FontStyle

			' Client
			If isTabActive Then
				' The active tab gets a near-white fill with bold, almost opaque text, while
				' inactive tabs get a darker gradient and regular text at alpha 140, which makes
				' the selected tab stand out.
				gradientStartColor = Color.White
				gradientEndColor = Color.FromArgb(252, 250, 250)
				foreColor = Color.FromArgb(240, Color.Black)
				fontStyle = FontStyle.Bold
			Else
				gradientStartColor = Color.FromArgb(252, 249, 243)
				gradientEndColor = Color.FromArgb(236, 226, 202)
				foreColor = Color.FromArgb(140, Color.Black)
				fontStyle = FontStyle.Regular
			End If

			' The brush spans the whole bounds while the polygon starts two pixels down, so the
			' fill shows slightly less than the full gradient range.
			Using fillBrush As New LinearGradientBrush(bounds, gradientStartColor, gradientEndColor, LinearGradientMode.Vertical)
				graphics.FillPolygon(fillBrush, shape)
			End Using

			' Drawn after the fill, this line overwrites the polygon's bottom row across the full
			' tab width, and only for the active tab.
			If isTabActive Then
				gradientEndColor = Color.FromArgb(236, 226, 202)
				Using bottomLine As New Pen(gradientEndColor)
					graphics.DrawLine(bottomLine, bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1)
				End Using
			End If
			' Client ends
			' Content
			bounds.X += xOffsetBottom
			' DrawDocumentStripTab passes DocumentTabExtra here, so the content starts that many
			' pixels in, clear of the slanted edge.
			bounds.Width -= xOffsetBottom

			' The image is always scaled to 16x16, placed 4 pixels in and 2 down, and the text
			' area then moves 20 pixels right.
			If Not (image Is Nothing) Then
				graphics.DrawImage(image, bounds.X + 4, bounds.Y + 2, 16, 16)
				bounds.X += 20
				bounds.Width -= 20
			End If


			' For example, a 40-pixel tab with xOffsetBottom 14 and an icon leaves 40-14-20 = 6
			' pixels, so only the icon is shown.
			If bounds.Width > 8 Then ' Check width so that the text won't reach documentBorderColor line.

				' The text moves 5 right and 1 up in a copy, so the focus rectangle below still
				' starts from the unshifted content bounds.
				Dim textBounds As Rectangle = bounds
				textBounds.Y -= 1
				textBounds.X += 5

				' Cloning lets LineAlignment be changed without altering the shared
				' GenericTypographic instance.
				Using textFormat As StringFormat = CType(StringFormat.GenericTypographic.Clone, StringFormat)
				textFormat.LineAlignment = StringAlignment.Center

				' The bold or regular style is applied to a new font built from the caller's font,
				' and only that new font is disposed.
				Using drawFont As New Font(font, fontStyle)
					Using foreBrush As Brush = New SolidBrush(foreColor)
						graphics.DrawString(text, drawFont, foreBrush, textBounds, textFormat)
					End Using
				End Using
				End Using
				' Content ends

			End If
			' Shrinks the content area by 2 on each side, then grows it 2 in height and trims 1 on
			' the left: content (20,0,80,20) gives (22,2,76,16), then (23,2,75,18).
			If drawFocusRect Then
				Dim rc As Rectangle = bounds
				rc.Inflate(-2, -2)
				rc.Height += 2
				rc.X += 1
				rc.Width -= 1

				ControlPaint.DrawFocusRectangle(graphics, rc)
			End If
		End If
		graphics.EndContainer(state)
	End Sub
	#End Region
	#Region "Protected Internal Methods Overridden"
	''' <summary>
	''' The Selected bit chooses the active border colour and active look, and the Checked bit, not
	''' Focus, turns on the focus rectangle. DocumentTabSize sets where the slant peaks and
	''' DocumentTabExtra sets the content inset. Any exception while drawing is caught and dropped,
	''' so that tab may be left partly or wholly unpainted.
	''' </summary>
	Protected Friend Overrides Sub DrawDocumentStripTab(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal contentBounds As Rectangle, ByVal image As Image, ByVal text As String, ByVal font As Font, ByVal backColor As Color, ByVal foreColor As Color, ByVal state As DrawItemState, ByVal drawSeparator As Boolean)

		Try

			Dim drawFocusRect As Boolean = (state And DrawItemState.Checked) = DrawItemState.Checked

			Dim inactiveTabNormalShadowColor As Color = SystemColors.Window
			Dim inactiveTabNormalBorderColor As Color = SystemColors.Window
			Dim textFlags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter


			If (state And DrawItemState.Selected) = DrawItemState.Selected Then
				DrawTabStrip(graphics, bounds, image, text, font, CType((IIf(SystemInformation.HighContrast, inactiveTabNormalBorderColor, SystemColors.ControlLightLight)), Color), CType((IIf(SystemInformation.HighContrast, inactiveTabNormalBorderColor, SystemColors.ControlLightLight)), Color), ActiveDocumentBorderColor, inactiveTabNormalShadowColor, inactiveTabNormalBorderColor, True, DocumentTabSize, DocumentTabExtra, _
								textFlags, drawFocusRect)
			Else
				DrawTabStrip(graphics, bounds, image, text, font, CType((IIf(SystemInformation.HighContrast, inactiveTabNormalBorderColor, SystemColors.ControlLightLight)), Color), CType((IIf(SystemInformation.HighContrast, inactiveTabNormalBorderColor, backColor)), Color), InactiveDocumentBorderColor, inactiveTabNormalShadowColor, inactiveTabNormalBorderColor, False, DocumentTabSize, DocumentTabExtra, _
								textFlags, drawFocusRect)
			End If
		Catch ex As Exception
		End Try
	End Sub
	''' <summary>
	''' Each tab is measured 4 pixels wider than the base would make it, for example 60x18 becomes
	''' 64x18; the height is unchanged.
	''' </summary>
	<DebuggerStepThrough()> _
	Protected Friend Overrides Function MeasureDocumentStripTab(ByVal graphics As Graphics, ByVal image As Image, ByVal text As String, ByVal font As Font, ByVal state As DrawItemState) As Size
		Dim sz As Size = MyBase.MeasureDocumentStripTab(graphics, image, text, font, state)
		sz.Width += 4
		Return sz
	End Function
	''' <summary>
	''' Read by DrawDocumentStripTab as the left inset of the tab content; the added 8 pixels push
	''' the icon and text further right.
	''' </summary>
	Protected Friend Overrides ReadOnly Property DocumentTabExtra() As Integer
		<DebuggerStepThrough()> _
		Get
			Return MyBase.DocumentTabExtra + 8
		End Get
	End Property
	''' <summary>
	''' Makes the strip 6 pixels taller than the base. TitleBarMetrics reads this value too, so
	''' changing it also resizes title bars.
	''' </summary>
	Protected Friend Overrides ReadOnly Property DocumentTabStripSize() As Integer
		<DebuggerStepThrough()> _
		Get
			Return MyBase.DocumentTabStripSize + 6
		End Get
	End Property

	''' <summary>
	''' Passed to DrawTabStrip as xOffsetTop, so this sets how far right the slant peaks; the added
	''' 4 pixels widen the slant.
	''' </summary>
	Protected Friend Overrides ReadOnly Property DocumentTabSize() As Integer
		<DebuggerStepThrough()> _
		Get
			Return MyBase.DocumentTabSize + 4
		End Get
	End Property
	''' <summary>
	''' Antialiasing applies only to the base button drawing; ending the container restores the
	''' caller's smoothing mode.
	''' </summary>
	Protected Friend Overrides Sub DrawTitleBarButton(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal buttonType As SOLNOZO.SandDock.Rendering.SandDockButtonType, ByVal state As DrawItemState, ByVal focused As Boolean, ByVal toggled As Boolean)

		Dim cont As GraphicsContainer = graphics.BeginContainer()
		graphics.SmoothingMode = SmoothingMode.AntiAlias

		MyBase.DrawTitleBarButton(graphics, bounds, buttonType, state, focused, toggled)

		graphics.EndContainer(cont)

	End Sub
	Public Overrides Sub DrawTabControlButton(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal buttonType As SOLNOZO.SandDock.Rendering.SandDockButtonType, ByVal state As DrawItemState)
		MyBase.DrawTabControlButton(graphics, bounds, buttonType, state)
	End Sub
	''' <summary>
	''' Fills the title bar with a top-to-bottom gradient (90 degrees) in fixed colours. The focused
	''' flag is not read, so focused and unfocused bars look the same.
	''' </summary>
	Protected Friend Overrides Sub DrawTitleBarBackground(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal focused As Boolean)
		Using gradientBrush As New LinearGradientBrush(bounds, Color.FromArgb(255, 252, 249, 243), Color.FromArgb(255, 236, 225, 201), 90.0F)
			graphics.FillRectangle(gradientBrush, bounds)
		End Using
	End Sub
	''' <summary>
	''' A new box model is built on each read, with its second argument tied to
	''' DocumentTabStripSize.
	''' </summary>
	Protected Friend Overrides ReadOnly Property TitleBarMetrics() As SOLNOZO.SandDock.Rendering.BoxModel
		<DebuggerStepThrough()> _
		Get
			Return New SOLNOZO.SandDock.Rendering.BoxModel(500, DocumentTabStripSize, 2, 2, 2, 0, 2, 2, 2, _
			0)
		End Get
	End Property
	''' <summary>
	''' Fills the splitter with a flat colour, and only vertical splitters get a grip and edge
	''' lines. The grip is six dark and light line pairs 3 pixels apart near the middle: for Y 0 and
	''' height 200, top starts at 100-12-10 = 78, so dark lines fall at 81, 84, …, 96, each with a
	''' light line one pixel below.
	''' </summary>
	<DebuggerStepThrough()> _
	Protected Friend Overrides Sub DrawSplitter(ByVal container As Control, ByVal control As Control, ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal orientation As Orientation)
		Using aBrush As New SolidBrush(Color.FromArgb(255, 252, 249, 243))
			graphics.FillRectangle(aBrush, bounds)
		End Using

		If orientation = orientation.Vertical Then

			Using darkpen As New Pen(Color.FromArgb(190, 181, 162), 1)
				Using lightPen As New Pen(Color.FromArgb(236, 225, 201))
					Dim top As Integer = bounds.Y + (bounds.Height \ 2) - 12
					Dim x As Integer
					top -= 10
					For x = 0 To 5
						top += 3
						graphics.DrawLine(darkpen, bounds.Left, top, bounds.Right - 1, _
						top)
						graphics.DrawLine(lightPen, bounds.Left, top + 1, bounds.Right - 1, _
						top + 1)
					Next x

					' Dark lines down both outer edges frame the splitter; using Right-1 keeps the
					' right line inside bounds.
					graphics.DrawLine(darkpen, bounds.Left, bounds.Top, bounds.Left, _
					bounds.Bottom)
					graphics.DrawLine(darkpen, bounds.Right - 1, bounds.Top, bounds.Right - 1, _
					bounds.Bottom)

				End Using
			End Using
		End If
	End Sub
	Protected Friend Overrides Sub DrawDocumentStripBackground(ByVal graphics As Graphics, ByVal bounds As Rectangle)
		' A LinearGradientBrush cannot be built from a rectangle with zero width or height, so
		' empty bounds are skipped.
		If bounds.Width > 0 AndAlso bounds.Height > 0 Then
			Using gradientBrush As New LinearGradientBrush(bounds, Color.FromArgb(255, 252, 249, 243), Color.FromArgb(255, 236, 225, 201), 90.0F)
				graphics.FillRectangle(gradientBrush, bounds)
			End Using
		End If
	End Sub
	#End Region
	#Region "Constructor"
	''' <summary>
	''' Sets inherited colour properties. The two document border colours reach DrawTabStrip through
	''' DrawDocumentStripTab; the inactive one is the same shade at alpha 100.
	''' </summary>
	Public Sub New()
		Me.InactiveTitleBarForegroundColor = Color.Black
		Me.ActiveTitleBarForegroundColor = Color.Black
		Me.ActiveDocumentBorderColor = Color.FromArgb(191, 182, 163)
		Me.InactiveDocumentBorderColor = Color.FromArgb(100, 191, 182, 163)
		Me.ActiveDocumentShadowColor = Color.FromArgb(50, 191, 182, 163)
		Me.InactiveDocumentShadowColor = Color.FromArgb(20, 191, 182, 163)
		Me.InactiveDocumentHighlightColor = Color.Green
		Me.ActiveDocumentHighlightColor = Color.Red
	End Sub
	#End Region
End Class
End Namespace
