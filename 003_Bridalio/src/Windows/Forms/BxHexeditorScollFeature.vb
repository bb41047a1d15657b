' Adds mouse scrolling to a hex editor: drag scrolling while the left button holds capture with
' the pointer above or below the control, and wheel scrolling by three lines. Mouse moves on the
' editor and ticks of a private timer run the same check. That check scrolls and starts the timer
' while the pointer is outside, and stops it otherwise; releasing the button also stops it.
Option Explicit On
Option Infer Off
Option Strict On
Imports System.Math
Imports System.Drawing
Namespace Windows.Forms
	<System.Runtime.InteropServices.ComVisible(True)> Public Class BxHexeditorScollFeature
		Inherits BxHexeditorFeature

		'-- Felder
		Private WithEvents m_AutoscrollTimer As System.Windows.Forms.Timer

		''' <summary>
		''' Turns the pointer's distance past the top or bottom edge into a signed line count of at
		''' least one, plus one per 50 pixels: 120 px above gives -(120\50) = -2, 30 px above gives
		''' -1, and a point between Top and Bottom inclusive returns 0.
		''' </summary>
		Private Shared Function CalculateLineDifference(ByVal scrnPt As System.Drawing.Point, ByVal scrnBounds As System.Drawing.Rectangle) As Integer

			Dim result As Integer

			'-- Ist Mausposition oberhalb von ScrnBounds
			If (scrnPt.Y < scrnBounds.Top) Then

				result = -Math.Max(1, (scrnBounds.Top - scrnPt.Y) \ 50)

			ElseIf (scrnPt.Y > scrnBounds.Bottom) Then

				result = Math.Max(1, (scrnPt.Y - scrnBounds.Bottom) \ 50)

			End If

			Return result

		End Function

		'-- Timer für das automatische Scrollen während eines MouseDown Events über dem selektierten Bereich
		Private Sub DoAutoScrollCheck(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_AutoscrollTimer.Tick

			Dim ptMouse As System.Drawing.Point = System.Windows.Forms.Control.MousePosition
			Dim scrnBounds As Rectangle

			scrnBounds = Hexeditor.Bounds
			' Moves the rectangle to screen coordinates so it can be compared with
			' Control.MousePosition; its size still comes from Bounds.
			scrnBounds.Location = Hexeditor.PointToScreen(Point.Empty)

			Dim isPressed As Boolean = (System.Windows.Forms.Control.MouseButtons And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left

			'-- if the user has the left mouse button down and the mouse
			'   is parked at the top or bottom of the window, the autoscroll check
			'   is active. This is checked in the code below.
			If Hexeditor.Capture AndAlso isPressed AndAlso ((ptMouse.Y <= scrnBounds.Top) OrElse (ptMouse.Y >= scrnBounds.Bottom)) Then

				Hexeditor.TopLine += CalculateLineDifference(ptMouse, scrnBounds)
				' Restarting the timer keeps scrolling while the pointer rests outside, because no
				' MouseMove arrives then.
				m_AutoscrollTimer.Start()

			Else
				m_AutoscrollTimer.Stop()
			End If


		End Sub

		Private Sub CapturedMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

			m_AutoscrollTimer.Stop()

		End Sub

		Private Sub OnMouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)

			With Hexeditor

				Dim vs As BxVerticalScrollbar = .VerticalScrollBar
				' With Ctrl held, or with the scroll bar disabled, the wheel leaves TopLine
				' unchanged.
				If (System.Windows.Forms.Control.ModifierKeys And Keys.Control) = Keys.Control Then Return
				If Not vs.Enabled Then Exit Sub

				Dim scrollOffset As Long
				Dim saveAddress As Long = .Caret.Address
				Dim saveColumn As Integer = CInt(.Caret.ColumnNumber)
				Dim savePos As Bridalio.Shared.BxTypes.BxPosition = .Caret.Position
				scrollOffset = 3

				If (e.Delta > 0) Then
					.TopLine = System.Math.Max(0L, .TopLine - scrollOffset)
				ElseIf (e.Delta < 0) Then
					' Caps TopLine at the last value that still fills the view: Maximum 99 with
					' LargeChange 20 gives 80.
					.TopLine = System.Math.Min(vs.Maximum - vs.LargeChange + 1L, .TopLine + scrollOffset)
				End If

				' Puts the caret back at its saved text position, whose client point moved along
				' with TopLine.
				Dim newpos As Point = .PositiontoClient(savePos)
				.Caret.UpdateCaretPosition(newpos, savePos.Line, savePos.Column)

			End With

		End Sub

		Friend Sub New(ByVal owner As BxHexeditor)
			MyBase.New(owner)
			m_AutoscrollTimer = New System.Windows.Forms.Timer
			AddHandler owner.MouseUp, AddressOf CapturedMouseUp
			AddHandler owner.MouseWheel, AddressOf OnMouseWheel
			AddHandler owner.MouseMove, AddressOf DoAutoScrollCheck
		End Sub

	End Class
End Namespace
