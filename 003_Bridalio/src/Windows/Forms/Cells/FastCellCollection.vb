' Holds the cells of one grid row and keeps each added cell tied to that row. The typed Add
' overloads build a text, check box, integer, date, file path or combo box cell and pass it to the
' base Add, which runs InsertItem. InsertItem sets the cell's grid and row, hooks its
' CellValueChanged event and redraws the host row. Replacing, removing or clearing cells unhooks
' the old cells. Each change reported by a hooked cell is raised again as CellChanged with that
' cell, so listeners can watch the collection instead of single cells.
Imports Bridalio.Shared.BxTypes

Namespace Windows.Forms.Cells
	<System.Runtime.InteropServices.ComVisible(True)> _
	Public Class FastCellCollection
		Inherits System.Collections.ObjectModel.Collection(Of AbstractCell)

		Public Event CellChanged As CellChangedEventHandler

		Private myHostRow As Rows.FastRow

		''' <summary>
		''' The host row is required because InsertItem and SetItem read its Grid, and InsertItem
		''' calls its Draw, for every cell added.
		''' </summary>
		Public Sub New(ByVal theHostRow As Rows.FastRow)
			MyBase.New()
			If theHostRow Is Nothing Then
				Throw New ArgumentNullException("theHostRow")
			End If
			myHostRow = theHostRow
		End Sub

		Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As AbstractCell)
			' Detaches the replaced cell. The base SetItem does not pass through InsertItem, so
			' the new cell is linked and hooked here.
			RemoveHandler Me.Item(index).CellValueChanged, AddressOf CellValueChanged
			MyBase.SetItem(index, item)
			item.Grid = myHostRow.Grid
			item._row = myHostRow
			AddHandler item.CellValueChanged, AddressOf CellValueChanged
		End Sub

		Protected Overrides Sub RemoveItem(ByVal index As Integer)
			RemoveHandler Me.Item(index).CellValueChanged, AddressOf CellValueChanged
			MyBase.RemoveItem(index)
		End Sub

		Protected Overrides Sub ClearItems()
			For Each i As AbstractCell In Me
				RemoveHandler i.CellValueChanged, AddressOf CellValueChanged
			Next
			MyBase.ClearItems()
		End Sub

		Public Sub AddFilePathCell(ByVal aFilePath As String, ByVal isReadonly As Boolean)
			Dim FPC As New FastFilePathCell
			FPC.Text = aFilePath
			FPC.Readonly = isReadonly
			MyBase.Add(FPC)
		End Sub

		''' <summary>
		''' A single string becomes an editable text cell; two or more strings go to the ParamArray
		''' overload and become a drop-down list.
		''' </summary>
		Public Overloads Sub Add(ByVal aText As String)
			Me.Add(aText, False)
		End Sub

		''' <summary>
		''' Loads aDataSource into a DataTable through the SqLiteDb instance for theDB and binds it
		''' to a new drop-down list. When the table has rows, the first row's value-member value is
		''' preselected; an empty table leaves nothing selected.
		''' </summary>
		Public Overloads Sub Add(ByVal theDB As Database.DataBaseEnum, ByVal aDataSource As String, ByVal theDisplayMember As String, ByVal theValueMember As String)
			Dim acombo As New FastComboboxCell
			Dim aDatatable As DataTable = Database.SqLiteDb.GetInstance(theDB, False).GetDataTable(aDataSource)
			acombo.DataSource = aDatatable
			acombo.Displaymember = theDisplayMember
			acombo.ValueMember = theValueMember
			acombo.DropDownStyle = ComboBoxStyle.DropDownList
			If aDataTable.Rows.Count > 0 Then
				acombo.SelectedValue = aDataTable.Rows(0).Item(theValueMember)
			End If
			MyBase.Add(acombo)
		End Sub


		Public Overloads Sub Add(ByVal aBoolean As Boolean)
			Me.Add(aBoolean, False)
		End Sub

		''' <summary>
		''' Integer cells are fixed to a four-byte word shown in decimal.
		''' </summary>
		Public Overloads Sub Add(ByVal aIntegerValue As Integer, ByVal IsReadonly As Boolean)
			Dim acell As New FastIntegerCell
			acell.Readonly = IsReadonly
			acell.WordLength = FastIntegerCell.WordDataLength.FourByte
			acell.Base = BxNumberBase.Decimal
			acell.Value = aIntegerValue
			MyBase.Add(acell)
		End Sub


		Public Overloads Sub Add(ByVal aBoolean As Boolean, ByVal IsReadonly As Boolean)
			Dim checkCell As New FastCheckBoxCell
			checkCell.Readonly = IsReadonly
			checkCell.Value = aBoolean
			MyBase.Add(checkCell)
		End Sub

		Public Overloads Sub Add(ByVal aText As String, ByVal IsReadonly As Boolean)
			Dim textCell As New FastTextCell
			textCell.Readonly = IsReadonly
			textCell.Text = aText
			MyBase.Add(textCell)
		End Sub

		Public Overloads Sub Add(ByVal ParamArray aList() As String)
			Dim combo As New FastComboboxCell()
			combo.AddRange(aList)
			combo.DropDownStyle = ComboBoxStyle.DropDownList
			MyBase.Add(combo)
		End Sub

		Public Overloads Sub Add(ByVal aDate As Date)
			Dim DateCell As New FastDateCell
			DateCell.SelectedDate = aDate
			MyBase.Add(DateCell)
		End Sub


		''' <summary>
		''' Every Add overload and AddRange end here through the base Add. The cell is linked and
		''' hooked after it is stored, and the row redraws once per inserted cell, so AddRange with
		''' three cells draws three times.
		''' </summary>
		Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As AbstractCell)
			MyBase.InsertItem(index, item)
			item.Grid = myHostRow.Grid
			item._row = myHostRow
			AddHandler item.CellValueChanged, AddressOf CellValueChanged
			myHostRow.Draw()
		End Sub

		Public Sub AddRange(ByVal ParamArray items() As AbstractCell)
			For Each i As AbstractCell In items
				MyBase.Add(i)
			Next
		End Sub

		''' <summary>
		''' The sender is cast to AbstractCell, so only cells may raise the hooked event.
		''' </summary>
		Private Sub CellValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			RaiseEvent CellChanged(Me, CType(sender, AbstractCell))
		End Sub

		Public Delegate Sub CellChangedEventHandler(ByVal sender As Object, ByVal cell As AbstractCell)

	End Class
End Namespace
