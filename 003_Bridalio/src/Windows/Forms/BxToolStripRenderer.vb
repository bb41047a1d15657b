' Renders tool strips and menus by overriding ToolStripRenderer paint hooks with fixed colours,
' bundled resource images and shared painters from VistaRenderer and ProgExpressRenderer. Theme
' switches between two colour sets held in private fields, and the drop-down button selection is
' drawn from those fields. Menu, button and split-button highlights go through
' VistaRenderer.PaintCoolButtonBackground in item-local coordinates. Tool strip backgrounds depend
' on the layout style and on whether the strip is a drop-down. Checked items draw a checkbox image
' instead of the base check.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Namespace Windows.Forms
<ComVisible(True)> _
Public Class BxToolStripRenderer
	Inherits ToolStripRenderer


#Region "Private Members"

	'Menu values
	Private myBorderColor As Color = Color.FromArgb(255, 192, 192, 192)

	''' <summary>
	''' These initial values equal the ones the Theme setter assigns for the default theme, which
	''' matters because the setter does nothing when the value is unchanged.
	''' </summary>
	Private myGradientStartColor As Color = Color.FromArgb(255, 255, 243, 216)
	Private myGradientEndColor As Color = Color.FromArgb(255, 255, 234, 179)

	Private myBackgroundGradientStart As Color = Color.FromArgb(255, 252, 249, 243)
	Private myBackgroundGradientEnd As Color = Color.FromArgb(255, 213, 212, 209)

	Private mySelectionBorderColor As Color = Color.FromArgb(255, 192, 192, 192)
	Private mySelectionGradientBackStartColor As Color = Color.FromArgb(10, 192, 192, 192)
	Private mySelectionGradientBackEndColor As Color = Color.FromArgb(150, 192, 192, 192)

	''' <summary>
	''' Because the field starts at the default theme, assigning that same value later leaves all
	''' colours as initialised.
	''' </summary>
	Private myTheme As BxSoftware = BxSoftware.ProgStudio
#End Region


#Region "Public Properties"

	Public Property Theme() As BxSoftware
		Get
			Return Me.myTheme
		End Get
		Set(ByVal value As BxSoftware)
			' Colours are reassigned only on an actual change. A value matching neither branch
			' updates myTheme but keeps the previous colours.
			If value <> Me.myTheme Then
				Me.myTheme = value

                If Me.myTheme = BxSoftware.ProgStudio Then
                    myBorderColor = Color.FromArgb(255, 192, 192, 192)

                    myGradientStartColor = Color.FromArgb(255, 255, 243, 216)
                    myGradientEndColor = Color.FromArgb(255, 255, 234, 179)

                    myBackgroundGradientStart = Color.FromArgb(255, 252, 249, 243)
                    myBackgroundGradientEnd = Color.FromArgb(255, 213, 212, 209)
                    mySelectionBorderColor = Color.FromArgb(255, 192, 192, 192)
                    mySelectionGradientBackStartColor = Color.FromArgb(10, 192, 192, 192)
                    mySelectionGradientBackEndColor = Color.FromArgb(150, 192, 192, 192)
                ElseIf Me.myTheme = BxSoftware.ProgExpress Then
                    myBorderColor = Color.FromArgb(255, 212, 202, 181)

                    myGradientStartColor = Color.FromArgb(255, 239, 239, 239)
                    myGradientEndColor = Color.FromArgb(255, 239, 239, 239)

                    myBackgroundGradientStart = Color.FromArgb(255, 236, 225, 201)
                    myBackgroundGradientEnd = Color.FromArgb(255, 236, 225, 201)
                    mySelectionBorderColor = Color.FromArgb(255, 255, 189, 105)
                    mySelectionGradientBackStartColor = Color.FromArgb(255, 255, 231, 162)
                    mySelectionGradientBackEndColor = Color.FromArgb(255, 255, 231, 162)
                End If
			End If
		End Set
	End Property

#End Region

#Region "Protected Functions overrides"

	''' <summary>
	''' Vertical separators keep the base drawing and add a dark then a light one-pixel line, inset
	''' 6 pixels at the top and 7 at the bottom. Horizontal separators draw three lines from x 25: a
	''' beige line at y 3 between two translucent white lines.
	''' </summary>
	Protected Overrides Sub OnRenderSeparator(ByVal e As System.Windows.Forms.ToolStripSeparatorRenderEventArgs)
		If e.Vertical Then
			MyBase.OnRenderSeparator(e)

			Using aPen As New Pen(Color.FromArgb(30, 0, 0, 0))
				e.Graphics.DrawLine(aPen, 0, 6, 0, e.Item.Height - 7)
				aPen.Color = Color.FromArgb(150, 255, 255, 255)
				e.Graphics.DrawLine(aPen, 1, 6, 1, e.Item.Height - 7)
			End Using
		Else
			Dim bounds As Rectangle = e.Item.Bounds

			Using aPen As New Pen(Color.FromArgb(236, 225, 201))
				e.Graphics.DrawLine(aPen, 25, 3, e.Item.Width, 3)

				aPen.Color = Color.FromArgb(150, 255, 255, 255)
				e.Graphics.DrawLine(aPen, 25, 2, e.Item.Width, 2)
				e.Graphics.DrawLine(aPen, 25, 4, e.Item.Width, 4)
			End Using
		End If
	End Sub


	''' <summary>
	''' Only selected, enabled items are highlighted, inset 2 pixels on the left and right, after
	''' the base background.
	''' </summary>
	Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
		MyBase.OnRenderMenuItemBackground(e)

		Dim closeRectangle As Rectangle = New Rectangle(2, 0, e.Item.Width - 4, e.Item.Height)
		If e.Item.Selected AndAlso e.Item.Enabled Then

			Dim controlPoint As Point = Control.MousePosition
			Dim menuPoint As Point = e.ToolStrip.PointToScreen(Point.Empty)
			Dim relativeMenuPoint As Point
			relativeMenuPoint.X = controlPoint.X - menuPoint.X
			relativeMenuPoint.Y = controlPoint.Y - menuPoint.Y
			relativeMenuPoint.Y = System.Math.Abs(relativeMenuPoint.Y)

			Dim menuItem As ToolStripMenuItem = TryCast(e.Item, ToolStripMenuItem)

			' A missing OwnerItem and an owner that is not a context menu identify a top-level
			' menu-bar item. When its drop-down is open it loses its bottom row, so a 60x22 item
			' paints (2,0,56,21).
			If menuItem IsNot Nothing AndAlso menuItem.DropDown.Visible AndAlso menuItem.OwnerItem Is Nothing AndAlso Not (TypeOf menuItem.Owner Is ContextMenuStrip) Then
				closeRectangle.Height = closeRectangle.Height - 1
			End If

			VistaRenderer.PaintCoolButtonBackground(e.Graphics, closeRectangle)
		End If
	End Sub

	''' <summary>
	''' Draws the checkbox resource at the image rectangle's top-left unless the item's Tag text is
	''' exactly NOIMG. The base is never called, so that tag leaves the check area empty.
	''' </summary>
	Protected Overrides Sub OnRenderItemCheck(ByVal e As System.Windows.Forms.ToolStripItemImageRenderEventArgs)
		Dim themeColorBegin As Color = Color.FromArgb(100, mySelectionGradientBackStartColor)
		Dim themeColorEnd As Color = Color.FromArgb(100, mySelectionGradientBackEndColor)

		Dim bounds As Rectangle = e.ImageRectangle

		bounds.Offset(-3, -3)
		bounds.Width += 5
		bounds.Height += 5

		If (e.Item.Tag Is Nothing) OrElse (e.Item.Tag.ToString() <> "NOIMG") Then
			Using checkImage As Image = My.Resources.checkbox_16x16_32
				e.Graphics.DrawImage(checkImage, e.ImageRectangle.Location)
			End Using
		End If
	End Sub

	''' <summary>
	''' Bounds are in parent coordinates while the graphics is item-local, so Location is reset to
	''' 0,0 before checked or hovered buttons get the highlight.
	''' </summary>
	Protected Overrides Sub OnRenderButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
		MyBase.OnRenderButtonBackground(e)
		Dim button As ToolStripButton = TryCast(e.Item, ToolStripButton)

		If button IsNot Nothing Then
			Dim toolTip As String = button.ToolTipText
			If button.Checked OrElse button.Selected Then
				Dim closeRectangle As Rectangle = e.Item.Bounds
				closeRectangle.Location = Point.Empty
				VistaRenderer.PaintCoolButtonBackground(e.Graphics, closeRectangle)
			End If

		End If
	End Sub
	''' <summary>
	''' The base background is not drawn here. The arrow image is drawn only when IsLinuxOrMacOS
	''' returns false.
	''' </summary>
	Protected Overrides Sub OnRenderSplitButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
		If e.Item.Selected Then

			Dim closeRectangle As Rectangle = e.Item.Bounds
			closeRectangle.Location = Point.Empty
			VistaRenderer.PaintCoolButtonBackground(e.Graphics, closeRectangle)
		End If
		If Not [Shared].Utitilities.BxOSInfo.IsLinuxOrMacOS() Then
			Dim arrowX As Integer = e.Item.Width - 10
			' Height / 2 is computed as a Double and CInt rounds halves to even: a 21-pixel item
			' gives 9.5, which becomes 10, and a 40x22 item puts the arrow at (30,10).
			Dim arrowY As Integer = CInt(e.Item.Height / 2 - 1)
			Using arrowImage As Image = My.Resources.toolbar_dropdown_arrow
				e.Graphics.DrawImage(arrowImage, arrowX, arrowY, 5, _
				3)
			End Using
		End If
	End Sub

	Protected Overrides Sub OnRenderToolStripBackground(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
		' Static locals in an instance method persist per renderer instance, so each image is
		' loaded on the first paint and then reused.
		Static myToolbarBackground_h As Image
		Static myToolbarBackground_v As Image

		MyBase.OnRenderToolStripBackground(e)

		If myToolbarBackground_h Is Nothing Then
			myToolbarBackground_h = My.Resources.pe_toolbar_background_h
		End If
		If myToolbarBackground_v Is Nothing Then
			myToolbarBackground_v = My.Resources.pe_toolbar_background_v
		End If
		' Top-level strips are painted by layout style: horizontal overflow strips use the shared
		' horizontal painter, flow, stack and table layouts stretch the horizontal image to the
		' strip size, and vertical strips get a left-to-right gradient with a faint dark line on
		' the right edge.
		If Not e.ToolStrip.IsDropDown Then
			Select Case e.ToolStrip.LayoutStyle
				Case ToolStripLayoutStyle.HorizontalStackWithOverflow
					ProgExpressRenderer.DrawToolStripBackgroundHorizontal(e.Graphics, e.ToolStrip.ClientRectangle)
					Exit Select
				Case ToolStripLayoutStyle.Flow
					e.Graphics.DrawImage(myToolbarBackground_h, 0, 0, e.ToolStrip.Width, e.ToolStrip.Height)

					Exit Select
				Case ToolStripLayoutStyle.StackWithOverflow
					e.Graphics.DrawImage(myToolbarBackground_h, 0, 0, e.ToolStrip.Width, e.ToolStrip.Height)
					Exit Select
				Case ToolStripLayoutStyle.Table
					e.Graphics.DrawImage(myToolbarBackground_h, 0, 0, e.ToolStrip.Width, e.ToolStrip.Height)
					Exit Select
				Case ToolStripLayoutStyle.VerticalStackWithOverflow
					Using gradientBrush As New LinearGradientBrush(e.ToolStrip.ClientRectangle, Color.FromArgb(255, 252, 249, 243), Color.FromArgb(255, 236, 225, 201), 0.0F)
						e.Graphics.FillRectangle(gradientBrush, e.ToolStrip.ClientRectangle)
					End Using
					Using pen As New Pen(Color.FromArgb(50, 0, 0, 0), 1)
						e.Graphics.DrawLine(pen, e.ToolStrip.ClientRectangle.Right - 1, 0, e.ToolStrip.ClientRectangle.Right - 1, e.ToolStrip.ClientRectangle.Height)
					End Using

					Exit Select
			End Select
		Else

			' Drop-downs fill the affected area with a gradient that runs across vertical strips
			' and down all others. They then whiten a 26-pixel band on the left and draw a
			' brighter line at x 27.
			Dim mode As LinearGradientMode
			If e.ToolStrip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow Then
				mode = LinearGradientMode.Horizontal
			Else
				mode = LinearGradientMode.Vertical
			End If
			Dim closeRectangle As Rectangle = e.AffectedBounds

			Using gradientBrush As New LinearGradientBrush(closeRectangle, Color.FromArgb(255, 236, 225, 201), Color.FromArgb(255, 252, 249, 243), mode)
				e.Graphics.FillRectangle(gradientBrush, closeRectangle)
			End Using

			closeRectangle.Width = 26
			Using brush As New SolidBrush(Color.FromArgb(190, 255, 255, 255))
				e.Graphics.FillRectangle(brush, closeRectangle)
			End Using
			Using pen As New Pen(Color.FromArgb(220, 255, 255, 255))
				e.Graphics.DrawLine(pen, 27, 0, 27, e.AffectedBounds.Height)
			End Using


		End If
	End Sub


	Protected Overrides Sub OnRenderItemText(ByVal e As System.Windows.Forms.ToolStripItemTextRenderEventArgs)
		e.TextColor = Color.Black

		' Dont change color on disabled
		MyBase.OnRenderItemText(e)
	End Sub


	''' <summary>
	''' Draws no border for any layout; the base is not called and the horizontal-overflow check has
	''' an empty body.
	''' </summary>
	Protected Overrides Sub OnRenderToolStripBorder(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
		If e.ToolStrip.LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow Then

		End If
	End Sub


	Protected Overrides Sub OnRenderToolStripPanelBackground(ByVal e As System.Windows.Forms.ToolStripPanelRenderEventArgs)

		MyBase.OnRenderToolStripPanelBackground(e)
	End Sub

	''' <summary>
	''' Arrows are black at alpha 170 when enabled and alpha 80 when disabled, and the base then
	''' draws them in that colour.
	''' </summary>
	Protected Overrides Sub OnRenderArrow(ByVal e As System.Windows.Forms.ToolStripArrowRenderEventArgs)
		If e.Item.Enabled Then
			e.ArrowColor = Color.FromArgb(170, 0, 0, 0)
		Else
			e.ArrowColor = Color.FromArgb(80, 0, 0, 0)
		End If
		MyBase.OnRenderArrow(e)
	End Sub
	''' <summary>
	''' DrawRectangle paints one pixel past the width and height, so the box is shrunk first: a
	''' 30x22 item gives (1,1,27,20), outlined out to x 28 and y 21, still inside the item.
	''' </summary>
	Protected Overrides Sub OnRenderDropDownButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
		MyBase.OnRenderDropDownButtonBackground(e)

		If e.Item.Selected Then

			Dim closeRectangle As Rectangle = e.Item.Bounds
			closeRectangle.Location = Point.Empty
			closeRectangle.Width -= 3
			closeRectangle.Height -= 2
			closeRectangle.X += 1
			closeRectangle.Y += 1

			Using gradientBrush As New LinearGradientBrush(closeRectangle, Me.mySelectionGradientBackStartColor, Me.mySelectionGradientBackEndColor, LinearGradientMode.Vertical)
				e.Graphics.FillRectangle(gradientBrush, closeRectangle)
			End Using

			Using pen As New Pen(Me.mySelectionBorderColor)
				e.Graphics.DrawRectangle(pen, closeRectangle)
			End Using
		End If
	End Sub


	''' <summary>
	''' Checked menu items show the checkbox resource instead of their own image. Unchecked menu
	''' items and items that are not menu items fall through to the base.
	''' </summary>
	Protected Overrides Sub OnRenderItemImage(ByVal e As System.Windows.Forms.ToolStripItemImageRenderEventArgs)

		Dim castedMenu As ToolStripMenuItem = TryCast(e.Item, ToolStripMenuItem)
		If castedMenu IsNot Nothing Then
			If castedMenu.Checked Then
				' special code for the checked items
				Using checkImage As Image = My.Resources.checkbox_16x16_32
					e.Graphics.DrawImage(checkImage, e.ImageRectangle.Location)
				End Using
			Else
				MyBase.OnRenderItemImage(e)
			End If
		Else
			MyBase.OnRenderItemImage(e)
		End If
	End Sub


#End Region
End Class
End Namespace
