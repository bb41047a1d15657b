Namespace Hardware
''' <summary>
''' Holds a fixed pair of an item type and an integer ID; the constructor sets both values and the
''' read-only properties only expose them.
''' </summary>
Public Class BxChipTreeItem
  Private mItemType As BxChipTreeItemType
  Private mItemID As Integer
  Public ReadOnly Property ItemType As BxChipTreeItemType
    Get
      Return mItemType
    End Get
  End Property
  Public ReadOnly Property ItemID As Integer
    Get
      Return mItemID
    End Get
  End Property
  Public Sub New(ItemType As BxChipTreeItemType, ItemID As Integer)
    mItemType = ItemType
    mItemID = ItemID
  End Sub
End Class
End Namespace
