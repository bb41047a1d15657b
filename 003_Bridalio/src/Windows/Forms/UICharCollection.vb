' Ordered list of a line's character cells, keeping its storage in a List(Of UIChar). Add and
' Insert call LayoutBounds on the new item after inserting it, so the cell's position comes from
' its index in its line's Chars. The item setter and the removals change the list without any
' re-layout. ToString joins the characters in order.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UICharCollection
  Inherits BXUIElement
  Implements IList(Of UIChar)

  Private mIntervalList As New List(Of UIChar)

  Public Sub Add(item As UIChar) Implements System.Collections.Generic.ICollection(Of UIChar).Add
    Me.mIntervalList.Add(item)
    ' Must follow the list insert: LayoutBounds looks up the item's index in its line's Chars,
    ' which finds it only once it is in that list.
    item.LayoutBounds()
  End Sub

  Public Sub Clear() Implements System.Collections.Generic.ICollection(Of UIChar).Clear
    Me.mIntervalList.Clear()
  End Sub

  Public Function Contains(item As UIChar) As Boolean Implements System.Collections.Generic.ICollection(Of UIChar).Contains
    Return Me.mIntervalList.Contains(item)
  End Function

  Public Sub CopyTo(array() As UIChar, arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of UIChar).CopyTo
    Me.mIntervalList.CopyTo(array, arrayIndex)
  End Sub

  Public ReadOnly Property Count() As Integer Implements System.Collections.Generic.ICollection(Of UIChar).Count
    Get
      Return Me.mIntervalList.Count
    End Get
  End Property

  Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of UIChar).IsReadOnly
    Get
      Return False
    End Get
  End Property

  Public Function Remove(item As UIChar) As Boolean Implements System.Collections.Generic.ICollection(Of UIChar).Remove
    Return Me.mIntervalList.Remove(item)
  End Function

  ' da das Array geordnet ist, kann man gut and Positionen rankommen
  Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of UIChar) Implements System.Collections.Generic.IEnumerable(Of UIChar).GetEnumerator
    Return Me.mIntervalList.GetEnumerator
  End Function

  Public Function IndexOf(item As UIChar) As Integer Implements System.Collections.Generic.IList(Of UIChar).IndexOf
    Return Me.mIntervalList.IndexOf(item)
  End Function

  Public Sub Insert(index As Integer, item As UIChar) Implements System.Collections.Generic.IList(Of UIChar).Insert
    Me.mIntervalList.Insert(index, item)
    ' Only the inserted item is laid out again; items after it keep the bounds they had.
    item.LayoutBounds()
  End Sub

  Public Property Item(index As Integer) As UIChar Implements System.Collections.Generic.IList(Of UIChar).Item
    Get
      Return Me.mIntervalList(index)
    End Get
    Set (Value As UIChar)
      ' The replacing item is not laid out here.
      Me.mIntervalList(index) = Value
    End Set
  End Property

  Public Sub RemoveAt(index As Integer) Implements System.Collections.Generic.IList(Of UIChar).RemoveAt
    Me.mIntervalList.RemoveAt(index)
  End Sub

  ''' <summary>
  ''' Non-generic enumerator for IEnumerable, over the same underlying list.
  ''' </summary>
  Public Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    Return DirectCast(Me.mIntervalList.GetEnumerator(), IEnumerator)
  End Function

  ''' <summary>
  ''' e.g. cells '4' and 'F' give "4F".
  ''' </summary>
  Public Overrides Function ToString() As String
    Dim buffer = New System.Text.StringBuilder()

    For Each currentChar As UIChar In Me
      buffer.Append(currentChar.Ch)
    Next

    Return buffer.ToString
  End Function

  Public Sub New()
    MyBase.New(Point.Empty)
  End Sub

End Class
End Namespace
