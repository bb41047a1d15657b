' Gives the SandBar Office 2007 renderer a beige-and-gold palette and custom drawing for button
' and menu highlights, menu backgrounds and separators, and toolbar grab handles, separators and
' actions buttons. The constructors only set palette properties. Several drawing overrides read
' BackgroundGradientColor1/2, BorderColor and GrabHandleColor back, so changing the palette also
' changes menus, separators and handles. The highlight drawing uses fixed colors that do not
' follow the palette.
Imports TD
Namespace Windows.Forms
	<Runtime.InteropServices.ComVisible(True)> _
	Public Class BxSandbarRenderer
		Inherits SOLNOZO.SandBar.Office2007Renderer
		''' <summary>
		''' Starts from the base silver scheme, then replaces its gradients, borders and caption
		''' colors with beige tones; these later assignments override whatever ApplySilverColors
		''' set.
		''' </summary>
		<Diagnostics.DebuggerStepThrough> Public Sub New()
			MyBase.New()

			Me.ApplySilverColors()

			ToolBarGradientColor1 = Color.FromArgb(252, 249, 243)
			ToolBarGradientColor2 = Color.FromArgb(236, 225, 201)
			BackgroundGradientColor1 = Color.FromArgb(252, 249, 243)
			BackgroundGradientColor2 = Color.FromArgb(236, 225, 201)

			BorderColor = Color.FromArgb(146, 145, 142)
			ContainerBarBackgroundColor1 = Color.FromArgb(252, 249, 243)
			ContainerBarBackgroundColor2 = Color.FromArgb(236, 225, 201)
			ContainerBarBorderColor = Color.Black
			FormCaptionBackColor = Color.Black
			FormCaptionForeColor = Color.Gold
			GrabHandleColor = Color.FromArgb(81, 81, 79)
			MenuBackgroundColor = Color.FromArgb(236, 225, 201)

			ActionsButtonColor1 = Color.FromArgb(252, 249, 243)
			ActionsButtonColor2 = Color.FromArgb(236, 225, 201)
		End Sub
		Public Sub New(aProduct As BxSoftware)
			' ProgStudio gets a gray second gradient color, a gold border and a gray menu
			' background, without applying the silver scheme first. Every other product gets the
			' same palette as the parameterless constructor.
			If aProduct = BxSoftware.ProgStudio Then

				ToolBarGradientColor1 = Color.FromArgb(252, 249, 243)
				ToolBarGradientColor2 = Color.FromArgb(213, 212, 209)
				BackgroundGradientColor1 = Color.FromArgb(252, 249, 243)
				BackgroundGradientColor2 = Color.FromArgb(213, 212, 209)

				BorderColor = Color.FromArgb(229, 195, 101)
				ContainerBarBackgroundColor1 = Color.FromArgb(252, 249, 243)
				ContainerBarBackgroundColor2 = Color.FromArgb(213, 212, 209)
				ContainerBarBorderColor = Color.Black
				FormCaptionBackColor = Color.Black
				FormCaptionForeColor = Color.Gold
				GrabHandleColor = Color.FromArgb(81, 81, 79)
				MenuBackgroundColor = Color.FromArgb(146, 145, 142)

				ActionsButtonColor1 = Color.FromArgb(252, 249, 243)
				ActionsButtonColor2 = Color.FromArgb(213, 212, 209)
			Else

				Me.ApplySilverColors()

				ToolBarGradientColor1 = Color.FromArgb(252, 249, 243)
				ToolBarGradientColor2 = Color.FromArgb(236, 225, 201)
				BackgroundGradientColor1 = Color.FromArgb(252, 249, 243)
				BackgroundGradientColor2 = Color.FromArgb(236, 225, 201)

				BorderColor = Color.FromArgb(146, 145, 142)
				ContainerBarBackgroundColor1 = Color.FromArgb(252, 249, 243)
				ContainerBarBackgroundColor2 = Color.FromArgb(236, 225, 201)
				ContainerBarBorderColor = Color.Black
				FormCaptionBackColor = Color.Black
				FormCaptionForeColor = Color.Gold
				GrabHandleColor = Color.FromArgb(81, 81, 79)
				MenuBackgroundColor = Color.FromArgb(236, 225, 201)

				ActionsButtonColor1 = Color.FromArgb(252, 249, 243)
				ActionsButtonColor2 = Color.FromArgb(236, 225, 201)
			End If
		End Sub

		''' <summary>
		''' A hot or checked button gets a two-tone fill with a gold outline; every other state
		''' falls back to the base renderer.
		''' </summary>
		Public Overrides Sub DrawButtonHighlight(graphics As Graphics, bounds As Rectangle, state As DrawItemState, dropDown As Boolean)
			If (state And DrawItemState.HotLight) = DrawItemState.HotLight OrElse (state And DrawItemState.Checked) = DrawItemState.Checked Then
				Using brush As New SolidBrush(Color.FromArgb(255, 245, 215))
					graphics.FillRectangle(brush, bounds)
				End Using

				Using brush As New SolidBrush(Color.FromArgb(255, 236, 181))
					' Darker lower half: for a 22 px high button it starts at Y+11 and is 11 px
					' high.
					graphics.FillRectangle(brush, New Rectangle(bounds.X, CInt(bounds.Y + bounds.Height / 2), bounds.Width, CInt(bounds.Height / 2)))
				End Using

				' The outline is drawn after both fills so it stays on top.
				Using pen As New Pen(Color.FromArgb(229, 195, 101))
					graphics.DrawRectangle(pen, bounds)
				End Using
			Else
				MyBase.DrawButtonHighlight(graphics, bounds, state, dropDown)
			End If
		End Sub

		''' <summary>
		''' Draws the same two-tone highlight as a hot button for every menu item it is called for,
		''' without looking at any state.
		''' </summary>
		Public Overrides Sub DrawMenuItemHighlight(graphics As Graphics, item As SandBar.MenuButtonItem, bounds As Rectangle)
			Using brush As New SolidBrush(Color.FromArgb(255, 245, 215))
				graphics.FillRectangle(brush, bounds)
			End Using

			Using brush As New SolidBrush(Color.FromArgb(255, 236, 181))
				graphics.FillRectangle(brush, New Rectangle(bounds.X, CInt(bounds.Y + bounds.Height / 2), bounds.Width, CInt(bounds.Height / 2)))
			End Using

			Using pen As New Pen(Color.FromArgb(229, 195, 101))
				graphics.DrawRectangle(pen, bounds)
			End Using
		End Sub

		Public Overrides Sub DrawMenuSeparator(graphics As Graphics, bounds As Rectangle, marginWidth As Integer, rightToLeft As Boolean)
			' A pen built from a horizontal gradient brush makes the separator shade between the
			' two background colors along its length.
			Using gradientBrush As New Drawing2D.LinearGradientBrush(bounds, BackgroundGradientColor2, BackgroundGradientColor1, Drawing2D.LinearGradientMode.Horizontal), pen As New Pen(gradientBrush)
				' Right-to-left menus keep the margin on the right, so the line stops
				' marginWidth+1 px short of the right edge. Otherwise the line starts just past
				' marginWidth, taken as an absolute x rather than measured from bounds.Left.
				If rightToLeft Then
					graphics.DrawLine(pen, bounds.Left, bounds.Y + 1, bounds.Right - marginWidth - 1, bounds.Y + 1)
				Else
					graphics.DrawLine(pen, marginWidth + 1, bounds.Y + 1, bounds.Right - 1, bounds.Y + 1)
				End If
			End Using
		End Sub

		Public Overrides Sub DrawMenuBackground(graphics As Graphics, bounds As Rectangle, marginWidth As Integer, breakOffset As Integer, breakSize As Integer, menuDirection As SandBar.MenuProjection, _
			rightToLeft As Boolean, rightAligned As Boolean)

			Dim contentArea As Rectangle = bounds
			' The content area begins 4 px before the margin width ends and meets the margin strip
			' marginArea exactly, e.g. marginWidth 24 gives marginArea 20 px wide and contentArea starting 20 px in.
			contentArea.Offset(marginWidth - 4, 0)
			contentArea.Width -= (marginWidth - 4)
			Using brush As New Drawing2D.LinearGradientBrush(contentArea, BackgroundGradientColor1, BackgroundGradientColor2, Drawing2D.LinearGradientMode.Horizontal)
				graphics.FillRectangle(brush, contentArea)
			End Using

			' The margin strip gets the same horizontal gradient as the content area, restarted
			' over its own narrower width.
			Dim marginArea As Rectangle = bounds
			marginArea.Width = marginWidth - 4
			Dim cRight As Color = Color.FromArgb(&HFFFFF4D9)
			Dim cLeft As Color = Color.FromArgb(&HFFFFE9B2)

			Using brush As New Drawing2D.LinearGradientBrush(marginArea, BackgroundGradientColor1, BackgroundGradientColor2, Drawing2D.LinearGradientMode.Horizontal)
				graphics.FillRectangle(brush, marginArea)
			End Using

			' The outline and silver lines come after both fills. The silver lines run down the
			' left edge and along marginArea.Right, dividing margin from content.
			Using pen As New Pen(BorderColor)
				graphics.DrawRectangle(pen, bounds)
			End Using

			Using pen = New Pen(Color.Silver)
				pen.Width = 1
				graphics.DrawLine(pen, bounds.Location, New Point(bounds.Left, bounds.Bottom))
				graphics.DrawLine(pen, marginArea.Right, bounds.Top, marginArea.Right, bounds.Bottom)
			End Using
		End Sub

		Public Overrides Sub DrawToolBarGrabHandle(graphics As Graphics, bounds As Rectangle, vertical As Boolean)


			Using brush As New SolidBrush(GrabHandleColor)
				Dim handleLength, handleMiddle, handleStart As Integer

				' In the vertical case the dots run across the width, otherwise down the height.
				' The length is rounded to a multiple of 4 less 2: width 30 gives (28/4)*4-2 = 26
				' and a start at X+15-13-1 = X+1, so the loop draws 14 dots from X+1 to X+27.
				If vertical Then
					handleLength = CInt((bounds.Width - 2) / 4) * 4 - 2
					handleMiddle = CInt(bounds.Y + bounds.Height / 2 - 1)
					handleStart = CInt(bounds.X + bounds.Width / 2 - handleLength / 2 - 1)

					For i As Integer = handleStart To handleStart + handleLength Step 2
						' A light pixel pair offset one pixel down and right is drawn under each
						' dark dot, giving it a raised look.
						graphics.FillRectangle(SystemBrushes.ControlLightLight, New Rectangle(i + 1, handleMiddle + 1, 1, 2))
						graphics.FillRectangle(brush, New Rectangle(i, handleMiddle, 1, 2))
					Next
				Else
					' Same rule along the height: height 26 gives (24/4)*4-2 = 22, so 12 dots
					' spaced two pixels apart.
					handleLength = CInt((bounds.Height - 2) / 4) * 4 - 2
					handleMiddle = CInt(bounds.X + bounds.Width / 2 - 1)
					handleStart = CInt(bounds.Y + bounds.Height / 2 - handleLength / 2)

					For i As Integer = handleStart To handleStart + handleLength Step 2
						graphics.FillRectangle(SystemBrushes.ControlLightLight, New Rectangle(handleMiddle + 1, i + 1, 2, 1))
						graphics.FillRectangle(brush, New Rectangle(handleMiddle, i, 2, 1))
					Next
				End If
			End Using
		End Sub

		Public Overrides Sub DrawMenuActionsButton(graphics As Graphics, bounds As Rectangle, marginWidth As Integer, state As DrawItemState, designMode As Boolean)
			' The base drawing runs first and is then fully covered by a solid red fill over the
			' whole bounds.
			MyBase.DrawMenuActionsButton(graphics, bounds, marginWidth, state, designMode)

			graphics.FillRectangle(Brushes.Red, bounds)
		End Sub

		Public Overrides Sub DrawToolBarActionsButton(graphics As Graphics, bounds As Rectangle, vertical As Boolean, chevron As Boolean, state As DrawItemState, designMode As Boolean)
			' Only the HotLight flag picks the image. Both images are drawn at native size from
			' bounds.Location, so the bounds size does not scale them.
			If (state And DrawItemState.HotLight) = DrawItemState.HotLight Then
				graphics.DrawImageUnscaled(My.Resources.Resources.ToolbarActionButton_hover, bounds.Location)
			Else
				graphics.DrawImageUnscaled(My.Resources.Resources.ToolbarActionButton, bounds.Location)
			End If
		End Sub

		''' <summary>
		''' A dark line followed by a light line offset by one pixel produce an etched groove.
		''' Vertical toolbars get a horizontal groove inset 4 to 5 px from the sides; horizontal
		''' toolbars get a vertical one inset from top and bottom.
		''' </summary>
		Public Overrides Sub DrawToolBarSeparator(graphics As Graphics, bounds As Rectangle, vertical As Boolean)
			Using whitePen As New Pen(BackgroundGradientColor1)
				Using darkPen As New Pen(BackgroundGradientColor2)
					If vertical Then
						graphics.DrawLine(darkPen, bounds.Left + 4, bounds.Top + 1, bounds.Right - 5, bounds.Top + 1)
						graphics.DrawLine(whitePen, bounds.Left + 5, bounds.Top + 2, bounds.Right - 4, bounds.Top + 2)
					Else
						graphics.DrawLine(darkPen, bounds.Left + 1, bounds.Top + 4, bounds.Left + 1, bounds.Bottom - 5)
						graphics.DrawLine(whitePen, bounds.Left + 2, bounds.Top + 5, bounds.Left + 2, bounds.Bottom - 4)
					End If
				End Using
			End Using

		End Sub
	End Class
End Namespace
