' Paints grid column headers and expand/collapse glyphs. When visual styles are available, header
' backgrounds come from two shared VisualStyleRenderer objects for the normal and hot header item,
' which the constructor creates. Otherwise a gradient with hand-drawn edge lines is used.
' DrawColumnHeader paints the background first, then draws the column text, an optional ImageList
' image and a sort arrow on top. The renderer fields are Shared, so each new instance replaces
' them for every instance.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Bridalio.Windows.Forms.Rows

Namespace Windows.Forms
	<ComVisible(True)>  _
	Public Class FastRenderer
		Implements IFastRenderer


#Region "Static Members"
		''' <summary>
		''' These are assigned only in the constructor, and only when visual styles are supported;
		''' the visual-style branch of DrawColumnHeaderBackground depends on them having been set.
		''' </summary>
		Private Shared NormalRenderer As VisualStyles.VisualStyleRenderer
		Private Shared HotRenderer As VisualStyles.VisualStyleRenderer
#End Region

#Region "Members"
		Private mExpandImage As Image
#End Region

#Region "Static Properties"
		''' <summary>
		''' These shared glyphs are drawn at their native size by DrawExpandButton, so replacing
		''' them changes every renderer.
		''' </summary>
		Public Shared ExpandedGlyph As Image = My.Resources.Expanded
		Public Shared CollapsedGlyph As Image = My.Resources.Collapsed
#End Region

#Region "Methods"
		''' <summary>
		''' prevSep and nextSep add the vertical separator lines at the left and right edges, but
		''' only in the fallback path, because the visual-style path returns before reaching them.
		''' </summary>
		Public Sub DrawColumnHeaderBackground(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal state As BxState, ByVal prevSep As Boolean, ByVal nextSep As Boolean) Implements IFastRenderer.DrawColumnHeaderBackground
			If VisualStyles.VisualStyleRenderer.IsSupported Then
				If (state And BxState.Hot) = BxState.Hot Then
					HotRenderer.DrawBackground(graphics, bounds)
				Else
					NormalRenderer.DrawBackground(graphics, bounds)
				End If
				Return

			End If

			Dim grayLevel As Single
			' A pressed header fades to a colour only 40% of the way from WhiteSmoke to
			' ControlDark, and any other header to 90%, so pressed headers end lighter.
			grayLevel = CSng(IIf((state And BxState.Pressed) = BxState.Pressed, 0.4F, 0.9F))
			Using brush As LinearGradientBrush = New LinearGradientBrush(New Point(bounds.Left, bounds.Top - 1), New Point(bounds.Left, bounds.Bottom), Color.WhiteSmoke, DrawingMethods.InterpolateColors(Color.WhiteSmoke, SystemColors.ControlDark, grayLevel))
				' The blend keeps the start colour (factor 0) over the top three quarters of the
				' height, then ramps to 90% of the end colour at the bottom edge.
				Dim blend As Blend = New Blend(3)
				blend.Positions(0) = 0.0F
				blend.Factors(0) = 0.0F
				blend.Positions(1) = 0.75F
				blend.Factors(1) = 0.0F
				blend.Positions(2) = 1.0F
				blend.Factors(2) = 0.9F
				brush.Blend = blend
				graphics.FillRectangle(brush, bounds)
			End Using

			If (state And BxState.Hot) = BxState.Hot Then
				' The hot state adds a light wash with alpha 150 and two orange lines just above
				' the bottom border line.
				Using brush As SolidBrush = New SolidBrush(Color.FromArgb(150, SystemColors.ControlLightLight))
					graphics.FillRectangle(brush, bounds)
				End Using

				graphics.DrawLine(Pens.DarkOrange, bounds.X, bounds.Bottom - 2, bounds.Right - 1, bounds.Bottom - 2)
				graphics.DrawLine(Pens.Orange, bounds.X, bounds.Bottom - 3, bounds.Right - 1, bounds.Bottom - 3)
			End If

			' Bottom line
			graphics.DrawLine(SystemPens.ControlDark, bounds.X, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1)

			' Left bright line
			If prevSep Then
				graphics.DrawLine(SystemPens.ControlLightLight, bounds.Left, bounds.Top + 2, bounds.Left, bounds.Bottom - 5)
			End If


			' Right dark line
			If nextSep Then
				graphics.DrawLine(SystemPens.ControlDark, bounds.Right - 1, bounds.Top + 2, bounds.Right - 1, bounds.Bottom - 5)
			End If

			' Top line
			graphics.DrawLine(SystemPens.ControlLightLight, bounds.Left, bounds.Top, bounds.Right - 1, bounds.Top)
		End Sub

		''' <summary>
		''' bounds is reused: it is first the whole header for the background, then the text bounds,
		''' then the image bounds when ImageIndex is above -1. The sort arrow is placed against
		''' whichever of these was assigned last.
		''' </summary>
		Public Sub DrawColumnHeader(ByVal graphics As Graphics, ByVal column As FastColumn, ByVal bounds As Rectangle, ByVal state As BxState, ByVal aSortOrder As SortOrder) Implements IFastRenderer.DrawColumnHeader
			DrawColumnHeaderBackground(graphics, bounds, state, column.PreviousColumn IsNot Nothing, True)

			bounds = column.TextBounds

			If (column.State And BxState.Pressed) = BxState.Pressed Then
				bounds.Offset(1, 1)
			End If

			Dim format As StringFormat = New StringFormat(StringFormatFlags.NoWrap)
			format.Trimming = StringTrimming.EllipsisCharacter
			format.Alignment = StringAlignment.Near
			format.LineAlignment = StringAlignment.Center
			format.Dispose()

			Dim boldFont As Font = column.Grid.Font
			graphics.SmoothingMode = SmoothingMode.AntiAlias
			graphics.CompositingQuality = CompositingQuality.GammaCorrected
			graphics.InterpolationMode = InterpolationMode.High

			Dim y As Integer = CInt(bounds.Y + bounds.Height - boldFont.Height / 2)
			' The x comes from the text bounds, but the y centres the font on the column height:
			' height 24 with font height 13 gives 12 - 6.5 = 5.5, which CInt rounds to 6.
			TextRenderer.DrawText(graphics, column.Text, boldFont, New Point(bounds.X, CInt(column.Height / 2 - boldFont.Height / 2)), Color.Black)

			If column.ImageIndex > -1 Then
				bounds = column.ImageBounds
				If (column.State And BxState.Pressed) = BxState.Pressed Then
					bounds.Offset(1, 1)
				End If
				If column.Grid.ImageList IsNot Nothing Then
					graphics.DrawImage(column.Grid.ImageList.Images(column.ImageIndex), bounds)
				End If
			End If


			'Draw SortOrder
			Dim ptSortOrderImage As Point
			' Subtracting 8 centres a 16-pixel arrow on the bounds: X 10 and width 50 give 10 + 25
			' - 8 = 27.
			ptSortOrderImage.X = CInt(bounds.X + (bounds.Width / 2) - 8)
			ptSortOrderImage.Y = bounds.Y + 2
			Dim sortOrderImage As Image = Nothing
			If aSortOrder <> SortOrder.None Then
				Select Case aSortOrder
					Case SortOrder.Ascending
						If (state And BxState.Hot) = BxState.Hot Then
							sortOrderImage = My.Resources.ColumnHeader_SortAsc_Hot_16x16
						Else
							sortOrderImage = My.Resources.ColumnHeader_SortAsc_16x16
						End If
					Case SortOrder.Descending
						If (state And BxState.Hot) = BxState.Hot Then
							sortOrderImage = My.Resources.ColumnHeader_SortDesc_Hot_16x16
						Else
							sortOrderImage = My.Resources.ColumnHeader_SortDesc_16x16
						End If
				End Select
				graphics.DrawImageUnscaled(sortOrderImage, ptSortOrderImage)
				sortOrderImage.Dispose()
			End If

		End Sub

		''' <summary>
		''' The bounds supply only the top-left corner, since the glyph is drawn unscaled; the
		''' method is Overridable so a derived renderer can paint its own button.
		''' </summary>
		Public Overridable Sub DrawExpandButton(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal expanded As Boolean) Implements IFastRenderer.DrawExpandButton
			If expanded Then
				graphics.DrawImageUnscaled(ExpandedGlyph, bounds.Left, bounds.Top)
			Else
				graphics.DrawImageUnscaled(CollapsedGlyph, bounds.Left, bounds.Top)
			End If
		End Sub
#End Region

		''' <summary>
		''' This runs for every instance and overwrites the shared renderers each time visual styles
		''' are supported.
		''' </summary>
		Public Sub New()
			If VisualStyles.VisualStyleRenderer.IsSupported Then
				NormalRenderer = New VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.Header.Item.Normal)
				HotRenderer = New VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.Header.Item.Hot)
			End If
		End Sub
	End Class
End Namespace
