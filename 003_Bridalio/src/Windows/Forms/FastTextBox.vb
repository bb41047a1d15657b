Imports System.Runtime.InteropServices
Imports Bridalio.Windows.Forms.Cells

Namespace Windows.Forms
	<System.ComponentModel.ToolboxItem(False), _
	ComVisible(True)> _
	Public Class FastTextBox
		Inherits System.Windows.Forms.TextBox
		Implements ICellEditor


#Region "Members"
		''' <summary>
		''' Das zugehörige Cell Objekt
		''' </summary>
		Private mCell As FastTextCell

#End Region

#Region "ctor"
		Public Sub New()
			Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		End Sub
#End Region

#Region "Properties"
		''' <summary>
		''' Rückgabe oder festlegen des Cell Objekts
		''' </summary>
		Public Property Cell() As FastTextCell
			Get
				Return mCell
			End Get
			Set(ByVal Value As FastTextCell)
				mCell = Value
			End Set
		End Property

#End Region

#Region "Methods"
#End Region

#Region "EventHandlers"
		''' <summary>
		''' Vargbank und escape Taste abfangen. Text fertig editieren
		''' </summary>
		Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
			' Enter closes the editor with the last argument True, and Escape with it False. Both
			' keys are marked handled so the TextBox does not treat them as typed input.
			If e.KeyChar = ChrW(13) Then
				If Me.Cell IsNot Nothing Then
					Me.Cell.Grid.CloseTextEditor(Me, True, True)
				End If
				e.Handled = True
			ElseIf e.KeyChar = ChrW(27) Then
				If Me.Cell IsNot Nothing Then
					Me.Cell.Grid.CloseTextEditor(Me, True, False)
				End If
				e.Handled = True
			Else
				MyBase.OnKeyPress(e)
			End If

		End Sub

		''' <summary>
		''' Leaving the editor also closes it, passing False as the second argument. Without a cell
		''' or grid, only the base handling runs.
		''' </summary>
		Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
			If Me.Cell IsNot Nothing AndAlso Me.Cell.Grid IsNot Nothing Then
				Me.Cell.Grid.CloseTextEditor(Me, False, True)
			End If

			MyBase.OnLostFocus(e)
		End Sub

		Protected Overrides Sub OnBackColorChanged(ByVal e As System.EventArgs)
			MyBase.OnBackColorChanged(e)
		End Sub


#End Region

#Region "Implements ICellEditor"
		''' <summary>
		''' Rückgabe das zugehörige Cell Objekts
		''' </summary>
		Public ReadOnly Property EditedCell() As AbstractCell Implements ICellEditor.EditedCell
			Get
				Return Me.Cell
			End Get
		End Property

		''' <summary>
		''' Den Wert kann der TextBox direkt aus Ihrer Text Eigenschaft entnehmen
		''' </summary>
		Public ReadOnly Property Value() As Object Implements ICellEditor.Value
			Get
				Return MyBase.Text
			End Get
		End Property

		''' <summary>
		''' Being private, this can only be called through ICellEditor.
		''' </summary>
		Private Sub Dispose() Implements ICellEditor.Dispose
			MyBase.Dispose()
		End Sub
#End Region

	End Class
End Namespace
