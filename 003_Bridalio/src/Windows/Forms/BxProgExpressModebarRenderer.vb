' Paints a ToolStrip used as a mode bar: a left-to-right beige gradient background with a thin
' divider on its right edge, and no separators. A hovered button gets a Vista-style background,
' and the first checked button gets an enlarged highlight panel. The panel's base gradient comes
' from a table filled in the constructor. The table is indexed by how many visible unchecked
' buttons come before the checked one, so buttons further along get lighter tones. The panel is
' drawn during the background pass, which runs before the items paint, so the button content
' appears on top of it.
Imports System.Drawing.Drawing2D

Namespace Windows.Forms
	<Runtime.InteropServices.ComVisible(True)> _
	Public Class BxProgExpressModebarRenderer
		Inherits BxToolStripRenderer

		''' <summary>
		''' Start and end color of one highlight gradient; drawn at angle 90, Color1 sits at the
		''' top.
		''' </summary>
		Private Class colorPair
			Public Property Color1() As Color
			Public Property Color2() As Color

			Public Sub New(aColor1 As Color, aColor2 As Color)
				Color1 = aColor1
				Color2 = aColor2
			End Sub
		End Class

		''' <summary>
		''' Eleven gradients indexed by the checked button's position. Entries 0 to 4 step from the
		''' darkest beige toward the near-white that entries 5 to 10 hold flat, and a position past
		''' 10 gets no gradient fill.
		''' </summary>
		Private colorArray As List(Of colorPair)

		Public Sub New()
			MyBase.New()


			colorArray = New List(Of colorPair)()
			colorArray.Add(New colorPair(Color.FromArgb(237, 226, 203), Color.FromArgb(238, 228, 206)))
			colorArray.Add(New colorPair(Color.FromArgb(238, 228, 206), Color.FromArgb(242, 234, 216)))
			colorArray.Add(New colorPair(Color.FromArgb(242, 234, 216), Color.FromArgb(246, 240, 226)))
			colorArray.Add(New colorPair(Color.FromArgb(246, 240, 226), Color.FromArgb(249, 245, 236)))
			colorArray.Add(New colorPair(Color.FromArgb(249, 245, 236), Color.FromArgb(252, 249, 243)))
			colorArray.Add(New colorPair(Color.FromArgb(252, 249, 243), Color.FromArgb(252, 249, 243)))
			colorArray.Add(New colorPair(Color.FromArgb(252, 249, 243), Color.FromArgb(252, 249, 243)))
			colorArray.Add(New colorPair(Color.FromArgb(252, 249, 243), Color.FromArgb(252, 249, 243)))
			colorArray.Add(New colorPair(Color.FromArgb(252, 249, 243), Color.FromArgb(252, 249, 243)))
			colorArray.Add(New colorPair(Color.FromArgb(252, 249, 243), Color.FromArgb(252, 249, 243)))
			colorArray.Add(New colorPair(Color.FromArgb(252, 249, 243), Color.FromArgb(252, 249, 243)))
		End Sub

		Protected Overrides Sub OnRenderButtonBackground(e As ToolStripItemRenderEventArgs)
			' Bounds are moved to the origin so the background is painted in the item's own
			' coordinates.
			Dim r As Rectangle = e.Item.Bounds
			r.Location = Point.Empty
			Dim buttonItem As BxToolStripButton = TryCast(e.Item, BxToolStripButton)
			Dim mouseLocationInTSControl As Point = e.ToolStrip.PointToClient(Control.MousePosition)

			' Only a hovered BxToolStripButton gets a background here; every other item leaves the
			' strip background showing through.
			If buttonItem IsNot Nothing AndAlso buttonItem.Selected Then
				VistaRenderer.PaintCoolButtonBackground(e.Graphics, r)
			End If
		End Sub

		Protected Overrides Sub OnRenderSeparator(e As ToolStripSeparatorRenderEventArgs)
			' alles überschreiben, nichts zeichnen
		End Sub

		Protected Overrides Sub OnRenderToolStripBackground(e As ToolStripRenderEventArgs)
			Dim r As Rectangle = e.ToolStrip.ClientRectangle

			' Angle 0 runs the gradient left to right, from the near-white to the darker beige.
			Using m_ItemHiliteBrush As New LinearGradientBrush(r, Color.FromArgb(252, 249, 243), Color.FromArgb(236, 225, 201), 0)
				e.Graphics.FillRectangle(m_ItemHiliteBrush, r)
			End Using

			' A faint dark line at Right-2 followed by a faint light line at Right-1 form an
			' etched divider on the right edge.
			Using blackPen As New Pen(Color.FromArgb(30, 0, 0, 0), 1)
				Dim x As Integer = r.Right - 2
				Dim y As Integer = 0
				Dim h As Integer = r.Height

				e.Graphics.DrawLine(blackPen, x, y, x, h)
				x += 1

				blackPen.Color = Color.FromArgb(80, 255, 255, 255)
				e.Graphics.DrawLine(blackPen, x, y, x, h)
			End Using

			Dim button As ToolStripButton = Nothing
			Dim idx As Integer = 0

			Dim item As ToolStripItem
			Dim sbtn As ToolStripButton
			' Counts visible BxToolStripButton items until the first checked one; other item types
			' and hidden buttons do not move the index. Visible buttons A, B (checked), C give idx
			' 1.
			For Each item In e.ToolStrip.Items
				sbtn = TryCast(TryCast(item, BxToolStripButton), ToolStripButton)

				If sbtn IsNot Nothing AndAlso sbtn.Visible Then
					If sbtn.Checked Then
						button = sbtn
						Exit For
					Else
						idx += 1
					End If
				End If
			Next

			If button IsNot Nothing Then
				Dim bounds As Rectangle = button.Bounds

				' On Linux or macOS the panel is one pixel narrower.
				If ([Shared].Utitilities.BxOSInfo.IsLinuxOrMacOS = True) Then
					bounds.Width = bounds.Width - 1
				End If

				' Grows the panel 4 px upward, 4 px to the right and 6 px below, so a 40x30 button
				' at (0,10) becomes a 44x40 panel at (0,6).
				bounds.Y = bounds.Y - 4
				bounds.Width = bounds.Width + 4
				bounds.Height = bounds.Height + 10

				Dim highlightBounds As Rectangle = bounds

				If idx >= 0 AndAlso idx < colorArray.Count Then
					Using selectionHiliteBrush As New LinearGradientBrush(highlightBounds, colorArray(idx).Color1, colorArray(idx).Color2, 90)
						e.Graphics.FillRectangle(selectionHiliteBrush, highlightBounds)
					End Using
				End If

				' Paints the left half solid white, then a white-to-transparent fade of the same
				' width that starts one pixel before that half ends. With a width of 44, the white
				' covers 22 px and the fade runs from X+21 to X+43.
				Dim leftHalf As Rectangle = highlightBounds
				leftHalf.Width = leftHalf.Width \ 2
				Dim fadeBounds As Rectangle = leftHalf
				fadeBounds.X = fadeBounds.X + (leftHalf.Width - 1)

				e.Graphics.FillRectangle(Brushes.White, leftHalf)
				Using source As New LinearGradientBrush(fadeBounds, Color.White, Color.Transparent, 0)
					e.Graphics.FillRectangle(source, fadeBounds)
				End Using

				' A faint blue tint across the whole panel, fading out toward the right.
				Using hilitBrush As New LinearGradientBrush(highlightBounds, Color.FromArgb(10, 7, 110, 209), Color.Transparent, 0)
					e.Graphics.FillRectangle(hilitBrush, highlightBounds)
				End Using

				' Light lines sit just inside the top and bottom edges and gray lines on the edges
				' themselves. All of them end at X+Width-4, which off Linux/macOS is the button's
				' own right edge, so the 4 px extension stays unlined.
				Using gradientPen As New Pen(Color.FromArgb(200, 255, 255, 255), 1)
					gradientPen.DashStyle = Drawing2D.DashStyle.Solid
					e.Graphics.DrawLine(gradientPen, bounds.X, bounds.Y + 1, bounds.X + bounds.Width - 4, bounds.Y + 1)
					e.Graphics.DrawLine(gradientPen, bounds.X, bounds.Bottom - 2, bounds.X + bounds.Width - 4, bounds.Bottom - 2)
				End Using


				Using grayPen As New Pen(Color.FromArgb(50, 0, 0, 0), 1)
					e.Graphics.DrawLine(grayPen, bounds.X, bounds.Y, bounds.X + bounds.Width - 4, bounds.Y)
					e.Graphics.DrawLine(grayPen, bounds.X, bounds.Bottom - 1, bounds.X + bounds.Width - 4, bounds.Bottom - 1)

				End Using
			End If

		End Sub

	End Class
End Namespace
