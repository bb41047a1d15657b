' Same state-to-element mapping as the down arrow, but with the up-arrow theme parts and the
' up-arrow bitmap for the unthemed path. The constructor sets the Disabled element to match the
' base's initial state, since that state is assigned without raising a change.
Imports Bridalio.Windows.Forms
Imports System.Windows.Forms.VisualStyles

Namespace Windows.Forms

	<System.Runtime.InteropServices.ComVisible(True)> _
	Public Class BxVisualElementScrollbarArrowUp
		Inherits BxVisualScrollbarArrowElement

		Private m_StateForControlPaint As ButtonState = ButtonState.Normal

		''' <summary>
		''' The element must be updated before the base call, which raises StateChanged and
		''' invalidates these bounds for repainting.
		''' </summary>
		Protected Overrides Sub OnStateChanged(ByVal e As System.EventArgs)
			Select Case MyBase.State
				Case System.Windows.Forms.VisualStyles.ScrollBarState.Disabled
					SetVisualElement(System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.UpDisabled)
					m_StateForControlPaint = ButtonState.Normal
				Case System.Windows.Forms.VisualStyles.ScrollBarState.Hot
					SetVisualElement(System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.UpHot)
					m_StateForControlPaint = ButtonState.Normal
				Case System.Windows.Forms.VisualStyles.ScrollBarState.Normal
					SetVisualElement(System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.UpNormal)
					m_StateForControlPaint = ButtonState.Normal
				Case System.Windows.Forms.VisualStyles.ScrollBarState.Pressed
					SetVisualElement(System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.UpPressed)
					m_StateForControlPaint = ButtonState.Pushed
			End Select

			MyBase.OnStateChanged(e)
		End Sub

		Public Sub New(ByVal owner As Control)
			MyBase.New(owner)
			Me.SetVisualElement(System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.UpDisabled)
		End Sub

		Protected Overrides Sub PaintWithoutVisualStyle(ByVal e As System.Windows.Forms.PaintEventArgs)
			MyBase.PaintWithoutVisualStyle(e)

			' The Using block disposes the bitmap once it has been drawn.
			Using arrow As Image = My.Resources.ArrowUp
			Dim ptStart As Point = MyBase.Bounds.Location

			' The offset is half the free space, using integer division. For Bounds width 17 at
			' X=0 and arrow width 7: 0 + (8 - 3) = 5.
			ptStart.X = ptStart.X + (MyBase.Bounds.Width \ 2 - arrow.Width \ 2)
			ptStart.Y = ptStart.Y + (MyBase.Bounds.Height \ 2 - arrow.Height \ 2)

			e.Graphics.DrawImageUnscaled(arrow, ptStart)
			End Using
		End Sub

	End Class

End Namespace
