' Draws a caret on its owner control from inside the owner's Paint event, so it shows whenever the
' owner repaints. The rectangle lives in myBounds: the Bounds and Size setters repaint the whole
' owner, while Location and X only store the value. Show and Hide just flip the flag the paint
' handler checks, so the change appears on the owner's next paint.
Imports Bridalio.Windows.Forms

Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports Bridalio.Shared.Drawing

Namespace Windows.Forms

	<ComVisible(True)>
	Public Class BxCaret
		''' <summary>
		''' Creates a new instance of the BxCaret class.
		''' </summary>
		''' <param name="aOwner">The Windows.Forms.Control the BxCaret belongs to.</param>
		''' <param name="initBounds">The initial bounds of the caret.</param>
		Public Sub New(ByVal aOwner As Control, ByVal initBounds As Rectangle)
			myOwner = aOwner
			myBounds = initBounds
		End Sub

		''' <summary>
		''' WithEvents lets the Handles clause attach myOwner_Paint to the control passed to the
		''' constructor.
		''' </summary>
		Private WithEvents myOwner As Control

		Private myBounds As Rectangle
		Private mySize As Size
		Private myLocation As Point
		Private myVisible As Boolean

		Private Sub myOwner_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles myOwner.Paint
			If myVisible Then
				' On a hex editor, a caret that starts above the headline height would overlap the
				' header row, so nothing is drawn.
				Dim hexeditor = TryCast(myOwner, BxHexeditor)
				If hexeditor IsNot Nothing AndAlso hexeditor.HeadlineHeightInPixel > Bounds.Y Then
					Return
				End If
				Dim caretBounds = Bounds
				' A box caret is widened one pixel on each side, so (30,40,10,16) becomes
				' (29,40,12,16); with X below 20 it also drops a pixel, so X = 10 gives
				' (9,41,12,16).
				If caretBounds.Width <> 1 AndAlso caretBounds.Height <> 1 Then
					caretBounds.X = caretBounds.X - 1
					caretBounds.Width = caretBounds.Width + 2

					If myBounds.X < 20 Then
						caretBounds.Y = caretBounds.Y + 1
					End If
				End If
				' The check uses the unwidened Bounds: width 1 draws a thin gray line, and any
				' other size draws a rounded box with a translucent white halo, a translucent blue
				' fill and an outline.
				If Bounds.Width = 1 Then
					Dim lineTop = caretBounds.Location
					Dim lineBottom = lineTop
					lineBottom.Y = caretBounds.Bottom
					e.Graphics.DrawLine(Pens.Gray, lineTop, lineBottom)
				Else
					Using p As New Pen(Color.FromArgb(100, 255, 255, 255), 3)
						BxDrawingTool.DrawRoundedRectangle(e.graphics, caretBounds, p, 4)
					End Using
					BxDrawingTool.FillRoundedRectangle(e.Graphics, caretBounds, Color.FromArgb(100, 216, 231, 252), 4)
					BxDrawingTool.DrawRoundedRectangle(e.Graphics, caretBounds, Color.FromArgb(191, 182, 163), 4)
				End If
			End If
		End Sub

		Private Sub Invalidate()
			If myOwner IsNot Nothing Then
				myOwner.Invalidate()
			End If
		End Sub

		Private Sub Invalidate(ByVal aRectangle As Rectangle)
			If myOwner IsNot Nothing Then
				myOwner.Invalidate(aRectangle)
			End If
		End Sub

		Public Property Bounds() As Rectangle
			Get
				Return myBounds
			End Get
			Set(ByVal Value As Rectangle)
				myBounds = Value
				If myOwner IsNot Nothing Then
					myOwner.Invalidate()
				End If
			End Set
		End Property

		Public Property Size() As Size
			Get
				Return myBounds.Size
			End Get
			Set(ByVal value As Size)
				' Repaints only when the size really changes.
				If myBounds.Size <> value Then
					myBounds.Size = value
					If myOwner IsNot Nothing Then
						myOwner.Invalidate()
					End If
				End If
			End Set
		End Property

		Public Property Location() As Point
			Get
				Return myBounds.Location
			End Get
			Set(ByVal value As Point)
				myBounds.Location = value
			End Set
		End Property

		Private Property Visible() As Boolean
			Get
				Return myVisible
			End Get
			Set(ByVal value As Boolean)
				If myVisible <> value Then
					myVisible = Value
				End If
			End Set
		End Property

		Public Sub Hide()
			Me.Visible = False
		End Sub

		Public Sub Show()
			Me.Visible = True
		End Sub


		Public Property X() As Integer
			Get
				Return myBounds.X
			End Get
			Set(ByVal value As Integer)
				myBounds.X = value
			End Set
		End Property

		Private myX As Integer
	End Class
End Namespace
