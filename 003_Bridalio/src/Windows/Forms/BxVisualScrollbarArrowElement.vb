' Abstract base for scroll-bar parts that live inside an owner control rather than being controls
' themselves. The constructor hooks the owner's mouse and EnabledChanged events, and the handlers
' turn them into a ScrollBarState using Bounds in owner client coordinates. Each real state change
' goes through OnStateChanged, where subclasses pick a theme element with SetVisualElement before
' the base raises StateChanged and invalidates the owner for these bounds. OnPaint then draws that
' stored element. Every part starts Disabled, and hover tracking is skipped while the owner is
' disabled or holds mouse capture.
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing
Imports System.Windows.Forms

Namespace Windows.Forms

	<System.Runtime.InteropServices.ComVisible(True)> _
	Public MustInherit Class BxVisualScrollbarArrowElement
		Inherits BxVisualElement

		''' <summary>
		''' Raised from OnStateChanged, only when the state really changes.
		''' </summary>
		Public Event StateChanged As EventHandler

		Private m_state As VisualStyles.ScrollBarState
		''' <summary>
		''' Set by subclasses and read by OnPaint; nothing is drawn there if the theme does not
		''' define it.
		''' </summary>
		Private m_VisualElement As VisualStyles.VisualStyleElement

		Public Property State() As VisualStyles.ScrollBarState
			Get
				Return m_state
			End Get
			Set(ByVal value As VisualStyles.ScrollBarState)
				' Assigning the current state again raises no event and causes no repaint.
				If value <> State Then
					m_state = value
					Me.OnStateChanged(EventArgs.Empty)
				End If
			End Set
		End Property

		Private Sub MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
			' Leaving the owner resets the part to Normal, unless a capture-holding drag is in
			' progress.
			If Parent.Enabled = True AndAlso Parent.Capture = False Then
				State = ScrollBarState.Normal
			End If
		End Sub

		Private Sub MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
			If Parent.Enabled = True AndAlso Parent.Capture = False Then
				' Hot only when the pointer is inside and the part is not pressed. Every other
				' case, including pointer outside or state Pressed, sets Normal.
				If Bounds.Contains(e.Location) = True AndAlso State <> ScrollBarState.Pressed Then
					State = ScrollBarState.Hot
				Else
					State = ScrollBarState.Normal
				End If
			End If
		End Sub

		Private Sub EnabledChanged(ByVal sender As Object, ByVal e As EventArgs)
			If Parent.Enabled = False Then
				State = ScrollBarState.Disabled
			Else
				' On re-enable, a move at the current cursor position is replayed, so the state
				' becomes Hot or Normal at once instead of staying Disabled until the mouse moves.
				Dim pt As Point = Parent.PointToClient(Control.MousePosition)
				MouseMove(Me, New MouseEventArgs(MouseButtons.None, 0, pt.X, pt.Y, 0))
			End If
		End Sub

		Private Sub MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
			' Only the left button presses the part, and only while the owner is enabled.
			If ((e.Button And MouseButtons.Left) = MouseButtons.Left) AndAlso Parent.Enabled = True Then
				If Bounds.Contains(e.Location) = True Then
					State = ScrollBarState.Pressed
				End If
			End If
		End Sub

		Private Sub MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
			' Only a press that began on this part is resolved: release inside gives Hot, release
			' outside gives Normal.
			If State = ScrollBarState.Pressed Then
				If Bounds.Contains(e.Location) = True Then
					State = ScrollBarState.Hot
				Else
					State = ScrollBarState.Normal
				End If
			End If
		End Sub

		''' <summary>
		''' Subclasses override this to set their element first and then call it, so the
		''' invalidation repaints with the new element.
		''' </summary>
		Protected Overridable Overloads Sub OnStateChanged(ByVal e As EventArgs)

			RaiseEvent StateChanged(Me, e)
			Parent.Invalidate(Bounds)
		End Sub

		Protected Sub SetVisualElement(ByVal value As VisualStyleElement)
			m_VisualElement = value
		End Sub

		Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
			' Nothing is drawn when the theme lacks the element.
			If VisualStyleRenderer.IsElementDefined(m_VisualElement) Then
				Dim ren As VisualStyleRenderer = New VisualStyleRenderer(m_VisualElement)
				ren.DrawBackground(e.Graphics, Bounds)
			End If
		End Sub

		Protected Overrides Sub PaintWithoutVisualStyle(ByVal e As System.Windows.Forms.PaintEventArgs)
			' The gradient is chosen by state. Pressed is darkest, Hot is lighter, and all other
			' states are lightest; angle 0 runs it left to right.
			If (State And ScrollBarState.Pressed) = ScrollBarState.Pressed Then
				Using sb As Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Bounds, Color.FromArgb(229, 222, 207), Color.FromArgb(225, 215, 195), 0)
					Bridalio.Shared.Drawing.BxDrawingTool.FillRoundedRectangle(e.Graphics, Bounds, sb, 4)
				End Using
			ElseIf (State And ScrollBarState.Hot) = ScrollBarState.Hot Then
				Using sb As Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Bounds, Color.FromArgb(234, 227, 211), Color.FromArgb(230, 220, 199), 0)
					Bridalio.Shared.Drawing.BxDrawingTool.FillRoundedRectangle(e.Graphics, Bounds, sb, 4)
				End Using
			Else
				Using sb As Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Bounds, Color.FromArgb(242, 235, 218), Color.FromArgb(237, 227, 205), 0)
					Bridalio.Shared.Drawing.BxDrawingTool.FillRoundedRectangle(e.Graphics, Bounds, sb, 4)
				End Using
			End If
			Bridalio.Shared.Drawing.BxDrawingTool.DrawRoundedRectangle(e.Graphics, Bounds, Color.FromArgb(191, 182, 163), 4)
		End Sub

		Public Sub New(ByVal owner As Control)
			MyBase.New(owner)

			' The field is set directly, so construction raises no event and triggers no
			' invalidation.
			Me.m_state = ScrollBarState.Disabled

			' All five owner events feed the state machine; the parts share the owner's events
			' rather than receiving their own.
			AddHandler owner.MouseLeave, AddressOf MouseLeave
			AddHandler owner.MouseMove, AddressOf MouseMove
			AddHandler owner.EnabledChanged, AddressOf EnabledChanged
			AddHandler owner.MouseDown, AddressOf MouseDown
			AddHandler owner.MouseUp, AddressOf MouseUp
		End Sub
	End Class

End Namespace
