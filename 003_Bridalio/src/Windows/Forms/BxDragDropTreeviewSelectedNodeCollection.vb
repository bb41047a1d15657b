' Keeps a set of tree nodes whose membership is shown by color. The Collection hooks paint each
' added node with the system highlight colors and restore the window colors on removal or clear,
' so the list stays in step with what the tree shows.
Imports System.Runtime.InteropServices

Namespace Windows.Forms

<ComVisible(True)> Public Class BxDragDropTreeviewSelectedNodeCollection
    Inherits Collections.ObjectModel.Collection(Of BxDragDropTreeNode)

    Protected Overloads Overrides Sub InsertItem(ByVal index As Integer, ByVal item As BxDragDropTreeNode)
        ' A Nothing item is dropped silently, so Add(Nothing) leaves Count unchanged.
        If item Is Nothing Then Return

        MyBase.insertItem(index, item)
        item.BackColor = System.Drawing.SystemColors.Highlight
        item.ForeColor = System.Drawing.SystemColors.HighlightText
    End Sub

    Protected Overloads Overrides Sub RemoveItem(ByVal index As Integer)
        ' Colors are reset only for a valid index; an invalid index still reaches the base call,
        ' which throws.
        If index >= 0 AndAlso index < Me.Count Then
            Dim item As BxDragDropTreeNode = Me.Item(index)
            item.BackColor = System.Drawing.SystemColors.Window
            item.ForeColor = System.Drawing.SystemColors.WindowText
        End If
        MyBase.removeItem(index)
    End Sub

    Protected Overloads Overrides Sub ClearItems()
        For Each item As BxDragDropTreeNode In Me
            item.BackColor = System.Drawing.SystemColors.Window
            item.ForeColor = System.Drawing.SystemColors.WindowText
        Next
        MyBase.clearItems()
    End Sub
End Class

End Namespace
