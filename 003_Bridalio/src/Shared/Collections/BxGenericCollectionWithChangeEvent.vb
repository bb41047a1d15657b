' Wraps the standard Collection(Of T) so that every insert, remove, replace and clear raises
' CollectionChanged, unless the change goes through one of the Silent methods. Those methods set a
' private flag for the length of one base call, and the overridden hooks check that flag. A caller
' can make several silent changes and then raise a single notification with
' RaiseCollectionChangedEvent.
Imports System.Collections.ObjectModel

Namespace [Shared].Collections

    Public Class BxGenericCollectionWithChangeEvent(Of T)
        Inherits Collection(Of T)

        ''' <summary>
        ''' Set only while AddSilent, RemoveSilent or ClearSilent runs; their Finally blocks reset
        ''' it even when the base call throws, so later changes notify again.
        ''' </summary>
        Private IsSilent As Boolean

        Public Event CollectionChanged As EventHandler

        Protected Overrides Sub ClearItems()
            ' The base call runs first, so handlers see the updated contents, and an out-of-range
            ' index throws before any event is raised.
            MyBase.ClearItems()
            If Not Me.IsSilent Then
                RaiseEvent CollectionChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            If Not Me.IsSilent Then
                RaiseEvent CollectionChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            If Not Me.IsSilent Then
                RaiseEvent CollectionChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As T)
            MyBase.SetItem(index, item)
            If Not Me.IsSilent Then
                RaiseEvent CollectionChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Public Sub AddSilent(ByVal item As T)
            Me.IsSilent = True
            Try
                MyBase.Add(item)
            Finally
                Me.IsSilent = False
            End Try
        End Sub

        Public Sub RemoveSilent(ByVal item As T)
            Me.IsSilent = True
            Try
                ' Collection.Remove returns without calling RemoveItem when the item isn't found,
                ' so a missing item changes nothing.
                MyBase.Remove(item)
            Finally
                Me.IsSilent = False
            End Try
        End Sub

        Public Sub ClearSilent()
            Me.IsSilent = True
            Try
                MyBase.Clear()
            Finally
                Me.IsSilent = False
            End Try
        End Sub

        Public Sub RaiseCollectionChangedEvent()
            RaiseEvent CollectionChanged(Me, EventArgs.Empty)
        End Sub

    End Class

End Namespace
