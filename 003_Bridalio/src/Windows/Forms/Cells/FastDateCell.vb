' Shows a date as short date text and edits it with a DateTimePicker laid over the cell. Edit
' creates a new picker and seeds it with the current date. It adds the picker to the grid's
' controls and to the grid's text editor list, focuses it and sends Alt+Down to open its calendar.
' Each change of the picker's value stores only the date part through SelectedDate, which raises
' the cell change event on a real change. Losing focus removes the picker from its parent.
Imports System.ComponentModel

Namespace Windows.Forms.Cells
	<System.Runtime.InteropServices.ComVisible(True)> _
	Public Class FastDateCell

		Inherits FastTextCell

		Public Sub New()
			MyBase.New()
			mydatePicker = New DatePicker(Me)
		End Sub

		''' <summary>
		''' The field is declared WithEvents, so each new picker assigned in Edit takes over the
		''' Handles handlers from the previous one.
		''' </summary>
		Private WithEvents mydatePicker As DatePicker


		Private mySelectedDate As Date
		Public Property SelectedDate() As Date
			Get
				Return mySelectedDate
			End Get
			Set(ByVal value As DateTime)
				If value <> Me.mySelectedDate Then
					Me.mySelectedDate = value
					RaiseCellValueChangedEvent()
				End If
			End Set
		End Property

		''' <summary>
		''' Any object that is not a date cell compares as equal.
		''' </summary>
		Public Overrides Function CompareTo(ByVal obj As Object) As Integer
			Dim otherCell As FastDateCell = TryCast(obj, FastDateCell)
			If otherCell IsNot Nothing Then
				Return Me.SelectedDate.CompareTo(otherCell.SelectedDate)
			End If
			Return 0
		End Function


		''' <summary>
		''' Text always follows SelectedDate, so the setter ignores assigned text.
		''' </summary>
		Public Overrides Property Text() As String
			Get
				Return SelectedDate.ToShortDateString
			End Get
			Set(ByVal value As String)
			End Set
		End Property

		Public Overrides Sub Edit()
			mydatePicker = New DatePicker(Me)
			mydatePicker.Bounds = Bounds
			mydatePicker.Height -= 6
			' A date outside the picker's range leaves the picker on its own initial value.
			If Me.SelectedDate >= mydatePicker.MinDate AndAlso Me.SelectedDate <= mydatePicker.MaxDate Then
				' The cast reaches DateTimePicker's settable Date Value, which DatePicker hides
				' with its read-only Object Value.
				DirectCast(mydatePicker, DateTimePicker).Value = Me.SelectedDate
			End If
			mydatePicker.Visible = True
			Grid.Controls.Add(mydatePicker)
			Grid.mFastTextEditors.Add(mydatePicker)
			mydatePicker.BringToFront()
			mydatePicker.Focus()		 'let the user edit
			SendKeys.SendWait("%{DOWN}")
		End Sub

		Private Sub mydatePicker_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles mydatePicker.LostFocus
			If mydatePicker.Parent IsNot Nothing Then
				mydatePicker.Parent.Controls.Remove(mydatePicker)
			End If
		End Sub

		Private Sub mydatePicker_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mydatePicker.ValueChanged
			SelectedDate = DirectCast(mydatePicker, DateTimePicker).Value.Date
		End Sub


		''' <summary>
		''' Wraps the picker as an ICellEditor that reports the date cell it belongs to and returns
		''' its value as an Object.
		''' </summary>
		Private Class DatePicker
			Inherits System.Windows.Forms.DateTimePicker
			Implements ICellEditor

			''' <summary>
			''' Die Zelle, die dieser DatePicker anzeigt.
			''' </summary>
			''' <remarks></remarks>
			Private myOwner As FastDateCell

			Public Overloads Sub Dispose() Implements ICellEditor.Dispose
				MyBase.Dispose()
			End Sub

			Public ReadOnly Property EditedCell() As AbstractCell Implements ICellEditor.EditedCell
				Get
					Return myOwner
				End Get
			End Property

			Public Overloads ReadOnly Property Value() As Object Implements ICellEditor.Value
				Get
					Return MyBase.Value
				End Get
			End Property

			Public Sub New(ByVal theOwner As FastDateCell)
				MyBase.New()
				myOwner = theOwner
			End Sub
		End Class
	End Class
End Namespace
