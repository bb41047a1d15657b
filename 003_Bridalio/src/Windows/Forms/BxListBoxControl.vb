' A generic list control wraps an owner-drawn ListBox and adds buttons for adding and deleting
' entries. Adding goes through a dialog: CreateAddDialog builds the form, and
' AddDialogClosedWithOK runs only when that form returns OK, so a subclass overrides both to
' collect a new item. Add, Clear and deletions raise CollectionChanged, while AddSilent and
' ClearSilent change the list without raising it. Items are drawn as their ToString text, centred
' vertically in fixed-height rows.
Namespace Windows.Forms
''' <summary>
''' Listbox mit AddDialog und DeleteItems 
''' </summary>
Public Class BxListBoxControl(Of T)

    ''' <summary>
    ''' Cloned copy used by every DrawItem call, so centring changes only this control's text
    ''' layout.
    ''' </summary>
    Private myStringFormat As System.Drawing.StringFormat


    ''' <summary>
    ''' ListBox variant that turns on optimized double buffering and turns off repainting on resize
    ''' to reduce flicker.
    ''' </summary>
    Private Class BxListBoxClass
        Inherits ListBox

        Public Sub New()
            MyBase.New()

            ' Set Optimized Double Buffer to reduce flickering
            MyBase.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

            ' No redraw when resized
            MyBase.SetStyle(ControlStyles.ResizeRedraw, False)
        End Sub
    End Class


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ItemListBox.DrawMode = DrawMode.OwnerDrawVariable

        ' Cloning gives the control its own StringFormat, so setting LineAlignment does not touch
        ' the shared default instance.
        myStringFormat = DirectCast(System.Drawing.StringFormat.GenericDefault.Clone, StringFormat)

        myStringFormat.LineAlignment = StringAlignment.Center
    End Sub

    Public Event CollectionChanged As EventHandler
    Public Event SelectedItemsChanged As EventHandler

    Public ReadOnly Property SelectedItem() As T
        Get
            ' An empty selection returns Nothing, which for a value type T becomes that type's
            ' default value.
            If ItemListBox.SelectedItem Is Nothing Then
                Return Nothing
            Else
                Return CType(ItemListBox.SelectedItem, T)

            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds a fresh typed snapshot on each read, so later selection changes do not alter a
    ''' collection already returned.
    ''' </summary>
    Public ReadOnly Property SelectedItems() As ObjectModel.ReadOnlyCollection(Of T)
        Get
            Dim myTempList As New List(Of T)
            For Each numValue As Object In ItemListBox.SelectedItems
                myTempList.Add(CType(numValue, T))
            Next
            Return New ObjectModel.ReadOnlyCollection(Of T)(myTempList)
        End Get
    End Property


    Public Sub Add(ByVal aItem As T)
        ItemListBox.Items.Add(aItem)
        RaiseEvent CollectionChanged(Me, EventArgs.Empty)
    End Sub

    Public Sub Clear()
        ItemListBox.Items.Clear()
        RaiseEvent CollectionChanged(Me, EventArgs.Empty)
    End Sub

    Public Sub ClearSilent()
        ItemListBox.Items.Clear()
    End Sub

    Public Sub AddSilent(ByVal aItem As T)
        ItemListBox.Items.Add(aItem)
    End Sub

    ''' <summary>
    ''' Exposes the ListBox's untyped collection, so changes made through it raise no
    ''' CollectionChanged.
    ''' </summary>
    Public ReadOnly Property Items() As IList
        Get
            Return ItemListBox.Items
        End Get

    End Property


    ''' <summary>
    ''' The base version returns an empty form, so subclasses replace it to supply a real input
    ''' dialog.
    ''' </summary>
    Protected Overridable Function CreateAddDialog() As System.Windows.Forms.Form
        Return New Form
    End Function

    Protected Overridable Sub AddDialogClosedWithOK(ByVal theDialog As Form)
    End Sub

    Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click
        ' Using disposes the dialog once it closes, so AddDialogClosedWithOK must read everything
        ' it needs before returning.
        Using aForm As Form = CreateAddDialog()
            If aForm.ShowDialog() = DialogResult.OK Then
                AddDialogClosedWithOK(aForm)
            End If
        End Using
    End Sub

    Private Sub ItemListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ItemListBox.SelectedIndexChanged
        RaiseEvent SelectedItemsChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        ' Removing from the highest selected index down keeps the lower indices valid; with 1 and
        ' 3 selected, removing 3 first leaves item 1 where it was. CollectionChanged fires once
        ' for each removed item.
        For I As Integer = ItemListBox.SelectedIndices.Count - 1 To 0 Step -1
            ItemListBox.Items.RemoveAt(ItemListBox.SelectedIndices(I))
            RaiseEvent CollectionChanged(Me, EventArgs.Empty)
        Next


    End Sub

    Private Sub ItemListBox_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles ItemListBox.MeasureItem
        ' Every row is 22 pixels high, and centred LineAlignment places the text in the middle of
        ' that height.
        e.ItemHeight = 22
    End Sub
    Private Sub ItemListBox_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ItemListBox.DrawItem
        e.DrawBackground()
        e.DrawFocusRectangle()

        ' Index is negative when there is no item to draw, so only the background and focus
        ' rectangle are painted.
        If e.Index >= 0 Then
            Using sb As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(ItemListBox.Items(e.Index).ToString, e.Font, sb, e.Bounds, myStringFormat)
            End Using
        End If
    End Sub
End Class
End Namespace
