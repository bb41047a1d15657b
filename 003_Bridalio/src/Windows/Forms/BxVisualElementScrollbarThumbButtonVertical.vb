' Draws the vertical scroll-bar thumb. A state change picks the themed thumb part and sets owner
' mouse capture: Pressed turns capture on, and every other state turns it off. While capture is
' on, the base's MouseMove and MouseLeave handlers skip hover updates, so a drag keeps Pressed
' until MouseUp. Painting draws the themed thumb through the base and then a centered gripper.
' When styles are unsupported or the gripper part is undefined, it instead draws its own gradient,
' outline and four grip lines.
Imports Bridalio.Windows.Forms
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Bridalio.Shared.Drawing

Namespace Windows.Forms

	<System.Runtime.InteropServices.ComVisible(True)> _
	Public Class BxVisualElementScrollbarThumbButtonVertical
		Inherits BxVisualScrollbarArrowElement

		Private m_StateForControlPaint As ButtonState = ButtonState.Normal

		Protected Overrides Sub OnStateChanged(ByVal e As System.EventArgs)
			Select Case MyBase.State
				Case System.Windows.Forms.VisualStyles.ScrollBarState.Disabled
					SetVisualElement(System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ThumbButtonVertical.Disabled)
					m_StateForControlPaint = ButtonState.Inactive
					' Releasing capture lets the base hover logic update the state again from
					' owner mouse moves and leaves.
					Parent.Capture = False
				Case System.Windows.Forms.VisualStyles.ScrollBarState.Hot
					SetVisualElement(System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ThumbButtonVertical.Hot)
					m_StateForControlPaint = ButtonState.Normal
					Parent.Capture = False
				Case System.Windows.Forms.VisualStyles.ScrollBarState.Normal
					SetVisualElement(System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ThumbButtonVertical.Normal)
					m_StateForControlPaint = ButtonState.Normal
					Parent.Capture = False
				Case System.Windows.Forms.VisualStyles.ScrollBarState.Pressed

					SetVisualElement(System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ThumbButtonVertical.Pressed)
					m_StateForControlPaint = ButtonState.Pushed
					' Capture keeps the owner receiving mouse events while the pointer is dragged
					' outside it. It also makes the base hover handlers ignore moves, so the state
					' cannot drop out of Pressed mid-drag.
					Parent.Capture = True
			End Select

			MyBase.OnStateChanged(e)
		End Sub

		Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
			MyBase.OnPaint(e)
			' Both checks must pass before the gripper renderer is built; otherwise the whole
			' thumb falls back to the hand-drawn path.
			If (VisualStyleRenderer.IsSupported AndAlso VisualStyleRenderer.IsElementDefined(VisualStyleElement.ScrollBar.GripperVertical.Normal)) Then
				' The vertical center of the thumb in owner coordinates.
				Dim y As Integer = MyBase.Y + MyBase.Height \ 2
				Dim renderer As VisualStyleRenderer = New VisualStyleRenderer(VisualStyleElement.ScrollBar.GripperVertical.Normal)
				Dim sz As Size = renderer.GetPartSize(e.Graphics, ThemeSizeType.True)

				' The gripper is drawn only when it is shorter than the thumb, so a small thumb
				' shows no grip.
				If sz.Height < MyBase.Height Then
					Dim rect As Rectangle = New Rectangle(MyBase.Width \ 2, y, sz.Width, sz.Height)
					' Shifting by half the part size centers it. For Y=40, height 60 and an 8x8
					' part: y = 70, so the top becomes 66.
					rect.Offset(-sz.Width \ 2, -sz.Height \ 2)

					' Passing Bounds as the clip keeps the gripper inside the thumb.
					renderer.DrawBackground(e.Graphics, rect, MyBase.Bounds)
				End If
			Else
				PaintWithoutVisualStyle(e)
			End If
		End Sub

		Public Sub New(ByVal owner As Control)
			MyBase.New(owner)
			Me.SetVisualElement(System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ThumbButtonVertical.Disabled)
		End Sub

		Protected Overrides Sub PaintWithoutVisualStyle(ByVal e As System.Windows.Forms.PaintEventArgs)
			' With the enum values Normal=1, Hot=2, Pressed=3 and Disabled=4, only Pressed passes
			' this test and only Hot passes the next. Normal and Disabled both take the lightest
			' gradient.
			If (State And ScrollBarState.Pressed) = ScrollBarState.Pressed Then
				Using sb As New LinearGradientBrush(Bounds, Color.FromArgb(229, 222, 207), Color.FromArgb(225, 215, 195), 0)
					BxDrawingTool.FillRoundedRectangle(e.Graphics, Bounds, sb, 4)
				End Using
			ElseIf (State And ScrollBarState.Hot) = ScrollBarState.Hot Then
				Using sb As LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Bounds, Color.FromArgb(234, 227, 211), Color.FromArgb(230, 220, 199), 0)
					BxDrawingTool.FillRoundedRectangle(e.Graphics, Bounds, sb, 4)
				End Using
			Else
				Using sb As Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Bounds, Color.FromArgb(242, 235, 218), Color.FromArgb(237, 227, 205), 0)
					BxDrawingTool.FillRoundedRectangle(e.Graphics, Bounds, sb, 4)
				End Using
			End If
			' The outline is drawn after the fill in every state, so it sits on top.
			BxDrawingTool.DrawRoundedRectangle(e.Graphics, Bounds, Color.FromArgb(191, 182, 163), 4)

			' Four 5-pixel lines, 3 px apart, starting 6 px above center. For center y=70 they
			' fall at 64, 67, 70 and 73.
			If Bounds.Height > 30 Then
				Dim Point As New Point(Bounds.X + Bounds.Width \ 2, Bounds.Y + Bounds.Height \ 2)
				Point.Y -= 6
				For i As Integer = 1 To 4
					' The semi-transparent black pen is created and disposed on each pass.
					Using Gripper As New Pen(Color.FromArgb(50, 0, 0, 0))
						e.Graphics.DrawLine(Gripper, Point.X - 2, Point.Y, Point.X + 2, Point.Y)
					End Using
					Point.Y += 3
				Next
			End If
		End Sub
	End Class

End Namespace
