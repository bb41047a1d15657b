' Maps each scroll-bar state held by the base class to the matching themed down-arrow element, and
' draws a centered arrow bitmap over the base fill when painting without visual styles. The
' element is set in the constructor because the base starts in Disabled without raising a state
' change, so the override would not run until the first real change.
Imports Bridalio.Windows.Forms
Imports System.Windows.Forms.VisualStyles

Namespace Windows.Forms

	<System.Runtime.InteropServices.ComVisible(True)> _
	Public Class BxVisualElementScrollbarArrowDown
		Inherits BxVisualScrollbarArrowElement

		Private m_StateForControlPaint As ButtonState

		''' <summary>
		''' The element is swapped before calling the base, because the base invalidates the owner's
		''' area for these bounds and the repaint then uses the new element.
		''' </summary>
		Protected Overrides Sub OnStateChanged(ByVal e As System.EventArgs)
			Select Case MyBase.State
				Case System.Windows.Forms.VisualStyles.ScrollBarState.Disabled
					SetVisualElement(System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.DownDisabled)
					m_StateForControlPaint = ButtonState.Normal
				Case System.Windows.Forms.VisualStyles.ScrollBarState.Hot
					SetVisualElement(System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.DownHot)
					m_StateForControlPaint = ButtonState.Normal
				Case System.Windows.Forms.VisualStyles.ScrollBarState.Normal
					SetVisualElement(System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.DownNormal)
					m_StateForControlPaint = ButtonState.Normal
				Case System.Windows.Forms.VisualStyles.ScrollBarState.Pressed
					SetVisualElement(System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.DownPressed)
					m_StateForControlPaint = ButtonState.Pushed
			End Select

			MyBase.OnStateChanged(e)
		End Sub

		Public Sub New(ByVal owner As Control)
			MyBase.New(owner)
			' The base constructor sets the state to Disabled directly, so the matching element is
			' chosen here.
			Me.SetVisualElement(System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.DownDisabled)
		End Sub

		Protected Overrides Sub PaintWithoutVisualStyle(ByVal e As System.Windows.Forms.PaintEventArgs)
			' The base draws the state-colored rounded rectangle first, so the arrow lands on top
			' of it.
			MyBase.PaintWithoutVisualStyle(e)

			Using arrow As Image = My.Resources.ArrowDown
			' Integer division centers the bitmap. For Bounds at (0,100), size 17x17, and a 7x4
			' arrow: X = 0 + (8 - 3) = 5 and Y = 100 + (8 - 2) = 106.
			Dim ptStart As New Point(MyBase.Bounds.Location.X + (MyBase.Bounds.Width \ 2 - arrow.Width \ 2), MyBase.Bounds.Location.Y + (MyBase.Bounds.Height \ 2 - arrow.Height \ 2))

			e.Graphics.DrawImageUnscaled(arrow, ptStart)
			End Using
		End Sub

	End Class

End Namespace
