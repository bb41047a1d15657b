Imports System.Windows.Forms.VisualStyles

Namespace Windows.Forms.Cells
	''' <summary>
	''' Check box cell. Clicking inside the cell flips Value, and every real change is reported both
	''' through ValueChanged and to the owning row.
	''' </summary>
	<System.Runtime.InteropServices.ComVisible(True)> _
	Public Class FastCheckBoxCell
		Inherits AbstractCell

		Public Event ValueChanged As EventHandler(Of FastBinCellValueChangedEventArgs)

		''' <summary>
		''' Shared by every check box cell. Draw reassigns it from this cell's value before it is
		''' used.
		''' </summary>
		Private Shared Renderer As VisualStyleRenderer

		Private CheckBoxBounds As Rectangle

		''' <summary>
		''' Orders check box cells by value, unchecked before checked; -1 for any other kind of
		''' object.
		''' </summary>
		Public Overrides Function CompareTo(ByVal obj As Object) As Integer
			Dim otherCell As FastCheckBoxCell = TryCast(obj, FastCheckBoxCell)
			Dim result As Integer
			If otherCell IsNot Nothing Then
				result = Value.CompareTo(otherCell.Value)
			Else
				result = -1
			End If
			Return result
		End Function

		Public Overrides Sub Draw(ByVal context As RenderingContext, ByVal clip As Rectangle, ByVal translation As Point)
			Dim container As System.Drawing.Drawing2D.GraphicsContainer = context.Graphics.BeginContainer

			context.Graphics.TranslateTransform (translation.X, translation.Y)

			DrawBackground (context)

			Dim check As Size = Size.Empty
			If VisualStyleRenderer.IsSupported Then
				If mValue Then
					Renderer = New VisualStyleRenderer (VisualStyleElement.Button.CheckBox.CheckedNormal)
				Else
					Renderer = New VisualStyleRenderer (VisualStyleElement.Button.CheckBox.UncheckedNormal)
				End If
				check = Renderer.GetPartSize(context.Graphics, ThemeSizeType.True)
			End If

			' Centres the glyph in clip; e.g. clip 100x20 at 0,0 with a 13x13 glyph gives X 43.5
			' and Y 3.5, which CInt rounds to 44 and 4.
			CheckBoxBounds = New Rectangle(
				CInt(clip.X + (clip.Width / 2) - (check.Width / 2)),
				CInt(clip.Y + (clip.Height / 2) - (check.Height / 2)),
				check.Width, check.Height)

			Dim ContentBounds As Rectangle = clip
			' The base content is drawn into the clip narrowed by the glyph width.
			ContentBounds.Width -= CheckBoxBounds.Width

			MyBase.Draw (context, ContentBounds, Point.Empty)
			' Without visual style support only the background and base content appear.
			If VisualStyleRenderer.IsSupported Then
				Renderer.DrawBackground(context.Graphics, CheckBoxBounds)
			End If

			context.Graphics.EndContainer (container)
		End Sub

		Private Sub DrawBackground(ByVal context As RenderingContext)
			Using b As New SolidBrush (Me.Row.BackgroundColor)
				context.Graphics.FillRectangle(b, Bounds)
			End Using
		End Sub

		Friend Overrides Sub OnMouseClick(ByVal e As CellMouseEventargs)
			If Grid IsNot Nothing Then
				' Toggles only when the cell is attached to a grid and the click falls inside its
				' bounds.
				If Bounds.Contains(e.MouseInfo.Location) Then
					Value = Not Value
				End If
			End If
		End Sub


		Private mValue As Boolean
		Public Property Value() As Boolean
			Get
				Return mValue
			End Get
			Set(ByVal value As Boolean)
				' Only a real change redraws the cell and raises the events. ValueChanged carries
				' the new value as 1 or 0 and no integer cell, then the row is notified.
				If mValue <> value Then
					mValue = value
					Draw()
					RaiseEvent ValueChanged(Me, New FastBinCellValueChangedEventArgs(Nothing, If(value, 1, 0)))
					RaiseCellValueChangedEvent()
				End If
			End Set
		End Property

		Public Sub New()
			MyBase.New()
		End Sub

		Private myText As String
		Public Overrides Property Text() As String
			Get
				Return myText
			End Get
			Set(ByVal value As String)
				myText = value
			End Set
		End Property

	End Class
End Namespace
