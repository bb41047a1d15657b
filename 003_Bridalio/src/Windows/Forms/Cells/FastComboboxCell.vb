' Draws a text cell with a drop-down arrow and keeps its choices in one of three modes: an unbound
' item list filled by Add and AddRange, a DataTable read through ValueMember and Displaymember, or
' another IList. SelectedIndex and SelectedValue keep the selection and Text in step and raise the
' change events. A mouse press inside the cell selects the row and calls Edit, which lays a real
' ComboBox over the cell on the grid. The ComboBox's close, mouse-leave and selection events write
' the choice back, and RemoveEditor takes it down again.
Imports System.ComponentModel


Namespace Windows.Forms.Cells
	<System.Runtime.InteropServices.ComVisible(True)> _
	Public Class FastComboboxCell
		Inherits FastTextCell

		Public Event SelectedIndexChanged As EventHandler
		Public Event SelectedValueChanged As EventHandler


		Private myNestedCombobox As ComboBox
		Private DropdownBounds As Rectangle

		Public Overrides Function CompareTo(ByVal obj As Object) As Integer
			' Orders cells by their text; anything that is not a text cell counts as empty text.
			Dim theOther As FastTextCell = TryCast(obj, FastTextCell)
			Return String.Compare(Me.Text, If(theOther Is Nothing, Nothing, theOther.Text), StringComparison.CurrentCulture)
		End Function

		''' <summary>
		''' With bounds at X 0, Y 0, width 100 and height 20, the arrow strip starts at X 88 and the
		''' arrow is the filled triangle (88,9), (95,9), (91,13). The text then gets bounds moved 1
		''' right and 2 down and made 10 narrower. The local DropdownBounds hides the field of the
		''' same name.
		''' </summary>
		Public Overrides Sub Draw(ByVal context As RenderingContext, ByVal theBounds As Rectangle, ByVal translation As Point)
			Dim DropdownBounds As New Rectangle
			DropdownBounds.X = theBounds.Right - 12
			DropdownBounds.Y = theBounds.Y
			DropdownBounds.Width = 10
			DropdownBounds.Height = theBounds.Height
			Dim arrowX As Integer = DropdownBounds.X
			Dim arrowY As Integer = DropdownBounds.Y + DropdownBounds.Height \ 2 - 1

			Using aDragPath As New Drawing2D.GraphicsPath
				aDragPath.AddLine(arrowX, arrowY, arrowX + 7, arrowY)
				aDragPath.AddLine(arrowX + 7, arrowY, arrowX + 3, arrowY + 4)
				aDragPath.AddLine(arrowX + 3, arrowY + 4, arrowX + 0, arrowY)
				context.Graphics.FillPath(Brushes.Black, aDragPath)
			End Using

			Dim theContentBounds As Rectangle = theBounds		 'adapt clipping, textcellcontent shall not draw over the dropdown arrow
			theContentBounds.X += 1
			theContentBounds.Y += 2
			theContentBounds.Width -= DropdownBounds.Width

			MyBase.Draw(context, theContentBounds, translation)

		End Sub

		''' <summary>
		''' Only one of myDataTable and myList is set at a time; myUnboundedData holds the items
		''' when neither is set.
		''' </summary>
		Private myDataTable As DataTable
		Private myList As IList
		Private myUnboundedData As New List(Of Object)
		Public Property DataSource() As Object
			Get
				If myDataTable IsNot Nothing Then
					Return myDataTable
				ElseIf myList IsNot Nothing Then
					Return myList
				Else
					Return Nothing
				End If
			End Get
			Set(value As Object)
				' Binding to a table or list drops the selection and any unbound items, while
				' setting Nothing drops only the selection and keeps the unbound items. Any other
				' type throws NotSupportedException.
				If TypeOf value Is DataTable Then
					myDataTable = DirectCast(value, DataTable)
					myList = Nothing
					mySelectedValue = Nothing

					mySelectedIndex = -1
					myUnboundedData.Clear()
				ElseIf TypeOf value Is IList Then
					myDataTable = Nothing
					myList = CType(value, IList)

					mySelectedValue = Nothing
					mySelectedIndex = -1
					myUnboundedData.Clear()
				ElseIf value Is Nothing Then
					myDataTable = Nothing
					myList = Nothing

					mySelectedValue = Nothing
					mySelectedIndex = -1
				Else
					Throw New NotSupportedException
				End If
			End Set
		End Property

		Private myDisplayMember As String
		Public Property Displaymember() As String
			Get
				Return myDisplayMember
			End Get
			Set(ByVal value As String)
				If value <> myDisplayMember Then
					myDisplayMember = value
				End If
			End Set
		End Property

		Private myValueMember As String
		Public Property ValueMember() As String
			Get
				Return myValueMember
			End Get
			Set(ByVal value As String)
				If myValueMember <> value Then
					myValueMember = value
				End If
			End Set
		End Property

		Private myDropDownStyle As ComboBoxStyle = ComboBoxStyle.DropDownList
		Public Property DropDownStyle() As ComboBoxStyle
			Get
				Return myDropDownStyle
			End Get
			Set(ByVal value As ComboBoxStyle)
				If (myDropDownStyle <> value) Then
					myDropDownStyle = value
				End If
			End Set
		End Property

		Private mySelectedIndex As Integer = -1
		Public Property SelectedIndex() As Integer
			Get
				Return mySelectedIndex
			End Get
			Set(ByVal value As Integer)
				' With a data source, the index is turned into a row or list element and passed to
				' SelectedValue. That setter stores the index and raises both events itself, so
				' the change check below usually finds nothing left to do. For a table, a negative
				' index is passed over.
				If DataSource IsNot Nothing Then
					If myDataTable IsNot Nothing Then
						If value > myDataTable.Rows.Count Then
							Throw New IndexOutOfRangeException
						ElseIf ValueMember Is Nothing Then
							Throw New NotSupportedException("ValueMember of data bounded table is not set.")
						End If
						If value >= 0 Then
							Me.SelectedValue = myDataTable.Rows(value)
						End If
					ElseIf myList IsNot Nothing Then
						If value > myList.Count Then
							Throw New IndexOutOfRangeException
						End If
						Me.SelectedValue = myList(value)
					Else
						Throw New NotSupportedException		 'should never happen at all, but who knows...
					End If
				Else
					' When unbound, an index inside the item list copies that item's text into
					' Text.
					If value >= 0 AndAlso value < Count Then
						Text = myUnboundedData(value).ToString
					End If
				End If

				' The stored index is checked against the unbound item count; -1 is allowed and
				' means no selection.
				If value <> mySelectedIndex Then
					If value < -1 OrElse value >= myUnboundedData.Count Then
						Throw New IndexOutOfRangeException("tried to set the selectedIndex property to an invalid value.")
					End If
					mySelectedIndex = value
					RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
				End If
			End Set
		End Property


		Private mySelectedValue As Object
		Public Property SelectedValue() As Object
			Get
				Return mySelectedValue
			End Get
			Set(value As Object)
				Dim theDataSource As Object = DataSource
				If theDataSource Is Nothing Then
					Throw New NotSupportedException("SelectedValue is not a valid operation without Datasource set")
				End If

				' The check compares references, so a boxed number or date counts as a change on
				' every call.
				If mySelectedValue IsNot value Then		 'only on change
					If TypeOf theDataSource Is DataTable Then
						Dim aTable As DataTable = DirectCast(theDataSource, DataTable)
						' A table accepts either the DataRow itself or a key. A key becomes a
						' Select filter on ValueMember, with strings quoted and inner quotes
						' doubled: ValueMember Id with key 5 gives "Id = 5", and key it's gives
						' "Id = 'it''s'". The first matching row is used.
						Dim aRow As DataRow = TryCast(value, DataRow)
						If aRow Is Nothing Then
							Dim theKeyText As String = value.ToString
							If TypeOf value Is String Then theKeyText = "'" & theKeyText.Replace("'", "''") & "'"
							Dim TheFilteredRows() As DataRow = aTable.Select(String.Format("{0} = {1}", ValueMember, theKeyText))

							If TheFilteredRows.Length > 0 Then
								aRow = TheFilteredRows(0)
							End If
						End If

						' The stored value is the row's ValueMember column, not the row itself,
						' and Text comes from the Displaymember column when one is set. A row that
						' is not in the table throws NotSupportedException.
						Dim theIndex As Integer = aTable.Rows.IndexOf(aRow)
						If (theIndex >= 0) Then
							mySelectedValue = aRow.Item(ValueMember)
							If Displaymember IsNot Nothing Then
								Me.Text = aRow.Item(Displaymember).ToString
							End If
							mySelectedIndex = theIndex
							RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
							RaiseEvent SelectedValueChanged(Me, EventArgs.Empty)
						Else
							Throw New NotSupportedException("item is not part of the collection")
						End If
					ElseIf TypeOf theDataSource Is IList Then
						' A list element is stored as it is, shown by its ToString, and its
						' position becomes the index.
						Dim ourList As IList = DirectCast(theDataSource, IList)
						If myList.Contains(value) Then
							Me.mySelectedValue = value
							Me.Text = Me.mySelectedValue.ToString
							mySelectedIndex = ourList.IndexOf(value)
							RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
							RaiseEvent SelectedValueChanged(Me, EventArgs.Empty)
						Else
							Throw New NotSupportedException("item is not part of the collection")
						End If
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Items can only be added while the cell is unbound; a bound cell throws
		''' NotSupportedException.
		''' </summary>
		Public Sub AddRange(ByVal aRange() As Object)
			If Me.DataSource IsNot Nothing Then
				Throw New NotSupportedException("Adding a range to a data bounded FastComboboxCell is not allowed")
			End If
			myUnboundedData.AddRange(aRange)
		End Sub

		Public Sub Add(ByVal aItem As Object)
			If Me.DataSource IsNot Nothing Then
				Throw New NotSupportedException("Adding an item to a data bounded FastComboboxCell is not allowed")
			End If
			myUnboundedData.Add(aItem)
		End Sub

		Public Sub Clear()
			If Me.DataSource IsNot Nothing Then
				Throw New NotSupportedException("Clearing a list in a data bounded FastComboboxCell is not allowed")
			End If
			myUnboundedData.Clear()
			' Resetting the index raises SelectedIndexChanged when an item was selected.
			SelectedIndex = -1
		End Sub

		Public ReadOnly Property Count() As Integer
			Get
				Dim aItemcount As Integer = 0
				Dim theDataSource As Object = DataSource
				If theDataSource Is Nothing Then
					aItemcount = myUnboundedData.Count
				ElseIf TypeOf theDataSource Is System.Data.DataTable Then
					Dim aTable As DataTable = DirectCast(theDataSource, DataTable)
					aItemcount = aTable.Rows.Count
				ElseIf TypeOf theDataSource Is IList Then
					Dim ourList As IList = DirectCast(theDataSource, IList)
					aItemcount = ourList.Count
				Else
					Throw New NotSupportedException
				End If
				Return aItemcount
			End Get
		End Property

		''' <summary>
		''' A press inside the cell marks the row as selected and opens the editor.
		''' </summary>
		Friend Overrides Sub OnMouseDown(ByVal e As CellMouseEventargs)
			If Grid IsNot Nothing Then
				If Bounds.Contains(e.MouseInfo.Location) Then
					Row.AddState(BxState.Selected)
					Edit()
				End If
			End If
		End Sub


		''' <summary>
		''' Moves the open editor from the old grid's controls to the new grid's. This property
		''' shadows rather than overrides, so an assignment through an AbstractCell reference, like
		''' the one in FastCellCollection, does not run this setter.
		''' </summary>
		Public Shadows Property Grid() As FastGrid
			Get
				Return MyBase.Grid
			End Get
			Set(ByVal value As FastGrid)
				If myNestedCombobox IsNot Nothing Then
					myNestedCombobox.Visible = False
				End If
				If Grid IsNot Nothing Then
					Grid.Controls.Remove(myNestedCombobox)
				End If

				MyBase.Grid = value

				If Grid IsNot Nothing AndAlso Not Grid.Controls.Contains(myNestedCombobox) Then
					Grid.Controls.Add(myNestedCombobox)
				End If
			End Set
		End Property

		Private Sub Combobox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)
			Me.SelectedIndex = myNestedCombobox.SelectedIndex
			RemoveEditor()
		End Sub

		Private Sub Combobox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
			RemoveEditor()
		End Sub

		Private Sub Combobox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
			Me.SelectedIndex = myNestedCombobox.SelectedIndex
			RemoveEditor()
			Draw()
		End Sub

		Private Sub Combobox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
			Me.SelectedValue = myNestedCombobox.SelectedValue
			RemoveEditor()
			Draw()
		End Sub

		''' <summary>
		''' Bound cells return SelectedValue, which for a table is the ValueMember column value.
		''' Unbound cells return the item at the selected index, or Nothing when nothing is
		''' selected.
		''' </summary>
		Public ReadOnly Property SelectedItem() As Object
			Get
				Dim aItem As Object = Nothing
				If Me.DataSource IsNot Nothing Then
					aItem = SelectedValue
				Else
					If mySelectedIndex >= 0 Then
						aItem = myUnboundedData(mySelectedIndex)
					End If
				End If
				Return aItem
			End Get
		End Property

		Private Sub UpdateText()
			If SelectedValue IsNot Nothing Then
				Text = SelectedValue.ToString
			Else
				Text = ""
			End If
		End Sub

		''' <summary>
		''' DoEvents processes pending window messages, such as those from the row selection, before
		''' the editor is built, and any earlier editor is removed first. The current selection is
		''' copied into the new ComboBox before its selection event is hooked, so setting up the
		''' editor does not feed back into this cell.
		''' </summary>
		Public Overrides Sub Edit()
			If Grid IsNot Nothing Then
				Grid.SelectedRows.SetSingleSelectionOn(Row)
				Application.DoEvents()
			End If

			If myNestedCombobox IsNot Nothing Then
				RemoveEditor()
			End If
			myNestedCombobox = New ComboBox
			myNestedCombobox.Bounds = Bounds
			myNestedCombobox.DropDownStyle = Me.DropDownStyle
			Grid.Controls.Add(myNestedCombobox)
			myNestedCombobox.Visible = True


			If DataSource IsNot Nothing Then
				myNestedCombobox.DataSource = DataSource
				myNestedCombobox.DisplayMember = Displaymember
				myNestedCombobox.ValueMember = ValueMember
				If SelectedValue IsNot Nothing Then
					myNestedCombobox.SelectedValue = SelectedValue
				End If
				AddHandler myNestedCombobox.SelectedValueChanged, AddressOf Combobox_SelectedValueChanged
			Else
				myNestedCombobox.Items.AddRange(myUnboundedData.ToArray)
				myNestedCombobox.SelectedIndex = Me.SelectedIndex
				AddHandler myNestedCombobox.SelectedIndexChanged, AddressOf Combobox_SelectedIndexChanged
			End If
			myNestedCombobox.DroppedDown = True

			'make the combobox behave

			AddHandler myNestedCombobox.DropDownClosed, AddressOf Combobox_DropDownClosed
			AddHandler myNestedCombobox.MouseLeave, AddressOf Combobox_MouseLeave

			myNestedCombobox.Focus()
		End Sub

		''' <summary>
		''' RemoveHandler on a handler that was never added does nothing, so all four handlers are
		''' removed whichever mode hooked them.
		''' </summary>
		Private Sub RemoveEditor()
			If myNestedCombobox IsNot Nothing Then
				RemoveHandler myNestedCombobox.DropDownClosed, AddressOf Combobox_DropDownClosed
				RemoveHandler myNestedCombobox.MouseLeave, AddressOf Combobox_MouseLeave
				RemoveHandler myNestedCombobox.SelectedValueChanged, AddressOf Combobox_SelectedValueChanged
				RemoveHandler myNestedCombobox.SelectedIndexChanged, AddressOf Combobox_SelectedIndexChanged
			End If

			If Grid IsNot Nothing AndAlso Grid.Controls.Contains(myNestedCombobox) Then
				' The editor is hidden and removed at once, but BeginInvoke queues its Dispose on
				' the grid's message loop, because RemoveEditor runs inside the editor's own event
				' handlers. The delegate is bound to that instance, so clearing the field right
				' after does not affect it.
				Application.DoEvents()
				myNestedCombobox.Visible = False
				Grid.Controls.Remove(myNestedCombobox)
				Dim theOldCombobox As ComboBox = myNestedCombobox
				Grid.BeginInvoke(New MethodInvoker(AddressOf theOldCombobox.Dispose))
				myNestedCombobox = Nothing
			End If
		End Sub

		Public Sub New()
			MyBase.New()
		End Sub


		''' <summary>
		''' Text that parses as an integer goes to SelectedValue: "3" becomes the table key 3 or the
		''' list element 3. Other text is ignored.
		''' </summary>
		Public Overrides Sub SetValue(ByVal newValue As Object)
			Dim newIndexValue As Integer
			If Integer.TryParse(CStr(newValue), newIndexValue) Then		 'parseerror check
				SelectedValue = newIndexValue
			End If
		End Sub


	End Class
End Namespace
