' Builds a combo box on top of BxGdiButton by placing a private list panel inside the button's
' drop-down form. The panel serves both as the item list, exposed through ComboboxItems as an
' IList, and as the painted, scrollable column of 20-pixel rows. The combobox holds SelectedIndex
' and the panel mirrors it as the hot row. Mouse moves change the hot row, a release on that row
' sets SelectedIndex and closes the drop-down, and re-clicking the selected row raises
' SelectedIndexClickedAgain. Item changes update the scroll extent and, when AutoShowDropDown is
' on, whether the drop-down button shows.
Imports Bridalio.Shared.Collections
Namespace Windows.Forms

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxGdiCombobox
    Inherits BxGdiButton

    Public Shadows Event SelectedIndexChanged As EventHandler
    Public Shadows Event SelectedIndexClickedAgain As EventHandler

    Dim WithEvents myComboboxPanel As BxGdiButtonComboboxPanel
    ''' <summary>
    ''' Item count that must be exceeded before the drop-down button shows while AutoShowDropDown is
    ''' on.
    ''' </summary>
    Dim myAutoShowDropDownThreshold As Integer = 0

    Public Property AutoShowDropDownThreshold() As Integer
        Get
            Return myAutoShowDropDownThreshold
        End Get
        Set(ByVal value As Integer)
            myAutoShowDropDownThreshold = value
        End Set
    End Property

    Dim myAutoShowDropdownButton As Boolean

    Public Overloads Property AutoShowDropDown() As Boolean
        Get
            Return myAutoShowDropdownButton
        End Get
        Set(ByVal value As Boolean)
            myAutoShowDropdownButton = value
        End Set
    End Property

    ''' <summary>
    ''' The panel must be the first control in DropDownPanel, because SelectedIndex reaches it as
    ''' Controls(0). ComboButton is set before any items exist, so later list events can call back
    ''' into the combobox.
    ''' </summary>
    Sub New()
        MyBase.ShowDropDownButton = True
        myComboboxPanel = New BxGdiButtonComboboxPanel
        myComboboxPanel.Dock = DockStyle.Fill
        myComboboxPanel.ComboButton = Me
        MyBase.DropDownPanel.Controls.Add(myComboboxPanel)
    End Sub

    Dim myComboBoxItemTextOffset As Point = Point.Empty

    <System.ComponentModel.DefaultValue(GetType(Point), "0,0")> _
    Public Property ComboBoxItemTextOffset() As Point
        Get
            Return myComboBoxItemTextOffset
        End Get
        Set(ByVal value As Point)
            myComboBoxItemTextOffset = value
        End Set
    End Property

    Dim mySelectedIndex As Integer = -1

    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SelectedIndex() As Integer
        Get
            Return mySelectedIndex
        End Get
        Set(ByVal value As Integer)
            ' Only a value above Count - 1 throws, and it does so before anything changes; -1
            ' means no selection. A change also moves the panel's hot row and raises
            ' SelectedIndexChanged, while setting the current index does neither.
            If (mySelectedIndex <> value) Then
                If (value > ComboboxItems.Count - 1) Then
                    Throw New ArgumentOutOfRangeException("value")
                End If
                mySelectedIndex = value
                CType(DropDownPanel.Controls(0), BxGdiButtonComboboxPanel).IndexOfHotItem = value
                RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    Public ReadOnly Property ComboboxItems() As IList(Of Object)
        Get
            ' The panel itself is the item list, so adding items here also updates the drop-down's
            ' scroll extent and repaints it.
            Return myComboboxPanel
        End Get
    End Property

    ''' <summary>
    ''' Sizes the drop-down from the item count just before it opens. An empty list cancels the
    ''' opening, fewer than 10 items get 20 pixels per row (4 items make 80), and 10 or more are
    ''' capped at 200 pixels with scrolling. The width always matches the combobox, and MinimumSize
    ''' keeps the form from being made smaller.
    ''' </summary>
    Protected Overloads Overrides Sub OnBeforeDropDownOpening(ByVal args As System.ComponentModel.CancelEventArgs)
        MyBase.OnBeforeDropDownOpening(args)
        ' A cancel from the base class or a handler is respected before any sizing.
        If (args.Cancel) Then Return
        Dim dropDownHeight As Integer
        If (Me.ComboboxItems.Count = 0) Then
            args.Cancel = True
            DropDownPanel.Height = 0
            myComboboxPanel.Height = 0
        ElseIf (Me.ComboboxItems.Count < 10) Then
            Dim itemHeight As Integer = 20
            dropDownHeight = Me.ComboboxItems.Count * itemHeight
            DropDownPanel.Height = dropDownHeight
            myComboboxPanel.Height = dropDownHeight
        Else
            DropDownPanel.Height = 200
            myComboboxPanel.Height = 200
            dropDownHeight = 200
        End If
        Dim dropDownWidth As Integer = Me.Width
        myComboboxPanel.Size = New Size(dropDownWidth, dropDownHeight)
        DropDownPanel.Size = New Size(dropDownWidth, dropDownHeight)
        DropDownPanel.MinimumSize = New Size(dropDownWidth, dropDownHeight)
    End Sub

    ''' <summary>
    ''' The panel raises ComboboxItemClicked only when the released row is already selected, so this
    ''' reports a repeated pick that SelectedIndexChanged would not.
    ''' </summary>
    Private Sub myComboboxPanel_ComboboxItemClicked(ByVal sender As Object, ByVal e As EventArgs) Handles myComboboxPanel.ComboboxItemClicked
        RaiseEvent SelectedIndexClickedAgain(Me, EventArgs.Empty)
    End Sub

    Private Class BxGdiButtonComboboxPanel
        Inherits Panel
        Implements IList(Of Object)

        Public Event ComboboxItemClicked As EventHandler
        ''' <summary>
        ''' Row under the mouse, or -1 for none. It starts at 0 and is also set from SelectedIndex
        ''' and Clear.
        ''' </summary>
        Dim myHotItemIndex As Integer

        Public Sub New()
            MyBase.New
            ' UserPaint with AllPaintingInWmPaint and OptimizedDoubleBuffer lets OnPaint draw
            ' every row into one buffer, and AutoScroll supplies the scroll bar driven by
            ' AutoScrollMinSize.
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            Me.SetStyle(ControlStyles.UserPaint, True)
            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            Me.SetStyle(ControlStyles.ResizeRedraw, True)
            Me.AutoScroll = True
            Me.BackColor = SystemColors.Window
        End Sub

        Public Property IndexOfHotItem() As Integer
            Get
                Return myHotItemIndex
            End Get
            Set(ByVal value As Integer)
                If (value = myHotItemIndex) Then Return
                myHotItemIndex = value
                Invalidate()
            End Set
        End Property


        ''' <summary>
        ''' Owning combobox. Clear, removals, collection changes and painting all dereference it, so
        ''' it must be set first.
        ''' </summary>
        Dim myComboButton As BxGdiCombobox

        Public Property ComboButton() As BxGdiCombobox
            Get
                Return myComboButton
            End Get
            Set(ByVal value As BxGdiCombobox)
                If (myComboButton Is value) Then Return
                myComboButton = value
            End Set
        End Property

        ''' <summary>
        ''' Its CollectionChanged event is handled below to refresh the scroll extent and repaint.
        ''' </summary>
        Dim WithEvents myList As New BxGenericCollectionWithChangeEvent(Of Object)

        Public Sub Add(ByVal item As Object) Implements System.Collections.Generic.ICollection(Of Object).Add
            Me.myList.Add(item)
        End Sub

        Public Sub Clear() Implements System.Collections.Generic.ICollection(Of Object).Clear
            Me.myList.Clear()
            ' Reset without SelectedIndexChanged: ChooseProgrammer clears and refills the list and
            ' then selects its programmer again, which the event would first reset to Nothing.
            myComboButton.mySelectedIndex = -1
            IndexOfHotItem = -1
        End Sub

        Public Function Contains(ByVal item As Object) As Boolean Implements System.Collections.Generic.ICollection(Of Object).Contains
            Return Me.myList.Contains(item)
        End Function

        Public Sub CopyTo(ByVal array() As Object, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of Object).CopyTo
            Me.myList.CopyTo(array, arrayIndex)
        End Sub


        Public ReadOnly Property Count() As Integer Implements System.Collections.Generic.ICollection(Of Object).Count
            Get
                Return myList.Count
            End Get
        End Property


        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of Object).IsReadOnly
            Get
                Return False
            End Get
        End Property

        Public Function Remove(ByVal item As Object) As Boolean Implements System.Collections.Generic.ICollection(Of Object).Remove
            ' The index is looked up before removing, since the item can no longer be found
            ' afterwards; a missing item gives -1 and leaves the selection alone.
            Dim index As Integer = myList.IndexOf(item)
            Dim removed As Boolean = myList.Remove(item)
            If (removed) Then AdjustSelectionAfterRemove(index)
            Return removed
        End Function
        Public Function GetEnumeratorObject() As System.Collections.Generic.IEnumerator(Of Object)
            Return myList.GetEnumerator
        End Function

        Private Function GetGenericEnumerator() As System.Collections.Generic.IEnumerator(Of Object) Implements System.Collections.Generic.IEnumerable(Of Object).GetEnumerator
            Return Me.GetEnumeratorObject()
        End Function

        Public Function IndexOf(ByVal item As Object) As Integer Implements System.Collections.Generic.IList(Of Object).IndexOf
            Return Me.myList.IndexOf(item)
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal item As Object) Implements System.Collections.Generic.IList(Of Object).Insert
            myList.Insert(index, item)
        End Sub

        Default Public Property Item(ByVal index As Integer) As Object Implements System.Collections.Generic.IList(Of Object).Item
            Get
                Return myList(index)
            End Get
            Set(ByVal value As Object)
                myList(index) = value
            End Set
        End Property


        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.Generic.IList(Of Object).RemoveAt
            myList.RemoveAt(index)
            AdjustSelectionAfterRemove(index)
        End Sub

        ''' <summary>
        ''' Keeps SelectedIndex on the same item after a removal. With index 3 selected, removing 1
        ''' makes it 2, removing 3 clears it to -1, and removing 5 changes nothing. Both changes go
        ''' through SelectedIndex and raise SelectedIndexChanged.
        ''' </summary>
        Private Sub AdjustSelectionAfterRemove(ByVal index As Integer)
            If (index < 0) Then Return
            If (index = myComboButton.SelectedIndex) Then
                myComboButton.SelectedIndex = -1
            ElseIf (index < myComboButton.SelectedIndex) Then
                myComboButton.SelectedIndex -= 1
            End If
        End Sub


        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return myList.GetEnumerator()
        End Function

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            ' Only rows visible in the scrolled window are painted. With scroll -45 and Height
            ' 200, rows 2 to 12 are visited, clipped to the last item.
            Dim startIndex As Integer = Math.Abs(Me.AutoScrollPosition.Y) \ 20
            Dim endIndex As Integer = (Math.Abs(Me.AutoScrollPosition.Y) + Me.Height) \ 20

            Dim rowBounds As New Rectangle
            rowBounds.X = 0
            ' The first row is shifted by the scroll offset so a partly scrolled row lines up.
            ' With scroll -45 and startIndex 2, rowBounds.Y is -5.
            rowBounds.Y = startIndex * 20 + AutoScrollPosition.Y
            rowBounds.Height = 20
            rowBounds.Width = Me.ClientRectangle.Width
            Dim State As BxState = BxState.Normal
            ' When the content is taller than the client area, 17 pixels are left free on the
            ' right for the vertical scroll bar.
            If (Me.AutoScrollMinSize.Height > Me.ClientSize.Height) Then
                rowBounds.Width -= 17
            End If
            For index As Integer = startIndex To Math.Min(Count - 1, endIndex)
                State = BxState.Normal
                ' The hot row paints as Pressed while the left button is down with the cursor
                ' inside the panel, which is why OnMouseDown repaints.
                If (index = IndexOfHotItem) Then
                    State = BxState.Hot
                    If ((MouseButtons And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left) Then
                        If (ClientRectangle.Contains(PointToClient(Control.MousePosition))) Then
                            State = BxState.Pressed
                        End If
                    End If
                End If

                rowBounds.Width = Me.ClientRectangle.Width
                If (Me.AutoScrollMinSize.Height > Me.ClientSize.Height) Then
                    rowBounds.Width -= 17
                End If
                ' Each row's text is the item's ToString, offset by the combobox's
                ' ComboBoxItemTextOffset.
                Me.ComboButton.vr.PaintComboboxItem(e, Me(index).ToString, rowBounds, State, myComboButton.ComboBoxItemTextOffset)
                rowBounds.Y += 20
            Next
        End Sub

        Private Sub myList_CollectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myList.CollectionChanged
            ' The scroll height is 20 pixels per item; for example, 15 items give 300 against a
            ' 200-pixel drop-down. The width stays 20 below the panel width, so no horizontal
            ' scrolling is needed.
            Me.AutoScrollMinSize = New Size(Me.Width - 20, Me.Count * 20)
            If (myComboButton.AutoShowDropDown) Then
                ' The button appears only when the item count exceeds AutoShowDropDownThreshold;
                ' with the default of 0, one item is enough.
                myComboButton.ShowDropDownButton = (Me.Count) > myComboButton.AutoShowDropDownThreshold
            End If
            Invalidate()
        End Sub

        Private Function GetItemIndexAtPoint(ByVal aPoint As Point) As Integer
            ' Converts a client y to a row by adding back the scroll offset: y 35 with scroll -40
            ' gives 75 \ 20 = 3. Rows outside the list give -1.
            Dim index As Integer = (aPoint.Y + Math.Abs(AutoScrollPosition.Y)) \ 20
            If index < 0 Or index >= Me.Count Then index = -1
            Return index
        End Function

        Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseMove(e)
            Me.IndexOfHotItem = GetItemIndexAtPoint(e.Location)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseUp(e)
            ' A row is picked only when the release lands on the hot row. Releasing below the last
            ' row, where both are -1, sets SelectedIndex to -1 and closes the drop-down.
            If GetItemIndexAtPoint(e.Location) = IndexOfHotItem AndAlso ComboButton IsNot Nothing Then
                ' The check happens before assigning, because afterwards the two indexes would
                ' always match.
                If (ComboButton.SelectedIndex = Me.IndexOfHotItem) Then
                    RaiseEvent ComboboxItemClicked(Me, EventArgs.Empty)
                End If
                ComboButton.SelectedIndex = Me.IndexOfHotItem
                ComboButton.CloseDropDown()
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseDown(e)
            Me.Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal eventargs As EventArgs)
            MyBase.OnResize(eventargs)
            ' Recomputed on resize because the scroll width depends on the panel width.
            Me.AutoScrollMinSize = New Size(Me.Width - 20, Me.Count * 20)
        End Sub

    End Class

End Class
End Namespace
