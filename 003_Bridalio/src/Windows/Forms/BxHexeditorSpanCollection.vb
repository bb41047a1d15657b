Imports System.Collections.ObjectModel

Namespace Windows.Forms
''' <summary>
''' Repräsentiert eine Auflistung von BxHexeditorUserSpans
''' </summary>
''' <remarks></remarks>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxHexeditorSpanCollection
    Inherits Collection(Of BxHexeditorSpan)

    ''' <summary>
    ''' wird aufgerufen, wenn ein Element aktualisiert wird.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event SpanCollectionChanged As EventHandler

    ''' <summary>
    ''' wird ausgelöst, wenn ein neuer BxHexeditorSpan hinzugefügt wurde.
    ''' </summary>
    ''' <param name="index"></param>
    ''' <param name="item"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As BxHexeditorSpan)
        ' The event is raised after the base call, so handlers see the list as already changed.
        MyBase.InsertItem(index, item)
        RaiseEvent SpanCollectionChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' wird ausgelöst, wenn die Liste geleert wird.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub ClearItems()
        ' A single event is raised for the whole clear, not one per removed item.
        MyBase.ClearItems()
        RaiseEvent SpanCollectionChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' wird ausgelöst, wenn ein Element aus der Liste entfernt wird.
    ''' </summary>
    ''' <param name="index"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        ' Replacing an item through the indexer goes through SetItem, which is overridden
        ' below and also raises SpanCollectionChanged.
        MyBase.RemoveItem(index)
        RaiseEvent SpanCollectionChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' wird ausgelöst, wenn ein Element der Liste ersetzt wird.
    ''' </summary>
    ''' <param name="index"></param>
    ''' <param name="item"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As BxHexeditorSpan)
        MyBase.SetItem(index, item)
        RaiseEvent SpanCollectionChanged(Me, EventArgs.Empty)
    End Sub
End Class

End Namespace
