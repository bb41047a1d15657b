' Shows a vertical stack of check boxes inside a user control and relays any box's check change as
' a single CheckChanged event. Boxes come from AddItem, or from AddItemsBySqlSelect, which
' discards every existing box and rebuilds the list from the rows of a query.
Imports Bridalio.Database
Imports System.Data

Namespace Windows.Forms.DatabaseControls
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class DbCheckedListBox
    Inherits UserControl
    Public Event CheckChanged(ByVal sender As Object)

    Private WithEvents mItems As New List(Of CheckBox)
    Public Function Items() As List(Of CheckBox)
        Return mItems
    End Function
    Public Sub AddItem(ByVal Text As String, ByVal Checked As Boolean, ByVal Tag As Object)
        Dim itm As New CheckBox
        itm.Text = Text
        itm.Checked = Checked
        itm.Tag = Tag
        ' Every box shares this handler, so one subscription to CheckChanged covers all items.
        AddHandler itm.CheckedChanged, AddressOf Me.OnCheckChanged
        mItems.Add(itm)
        Me.Controls.Add(itm)
        itm.Dock = DockStyle.Top
    End Sub
    Public Sub OnCheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The sender is the list control, not the box that changed, so handlers must read Items to
        ' find the new state.
        RaiseEvent CheckChanged(Me)
    End Sub

    <CLSCompliant(False)> _
    Public Sub AddItemsBySqlSelect(ByVal db As SqLiteDb, ByVal sql As String)
        Dim table As DataTable = db.GetDataTable(sql)
        For Each itm As CheckBox In mItems
            ' Handlers are detached before the boxes are dropped so disposed boxes stop raising
            ' CheckChanged.
            RemoveHandler itm.CheckedChanged, AddressOf Me.OnCheckChanged
        Next
        mItems.Clear()
        ' The controls are copied to an array first because disposing them while enumerating
        ' Controls would change the collection being walked; with no controls the array is empty.
        Dim oldControls(Me.Controls.Count - 1) As Control
        Me.Controls.CopyTo(oldControls, 0)
        Me.Controls.Clear()
        For Each old As Control In oldControls
            old.Dispose()
        Next
        For Each row As DataRow In table.Rows
            Dim isChecked As Boolean
            ' Any non-null value in Checked, including 0 or False, makes the box checked; only
            ' DBNull leaves it unchecked.
            If IsDBNull(row("Checked")) Then
                isChecked = False
            Else
                isChecked = True
            End If
            AddItem(row("Name").ToString, isChecked, row("Tag"))
        Next
    End Sub

End Class
End Namespace
