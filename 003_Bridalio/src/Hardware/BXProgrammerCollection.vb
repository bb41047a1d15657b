' Keeps one shared list of BXProgrammer objects and relays each member's ProgressStep and WorkDone
' events as the list's own events, with the original programmer as sender. Collection(Of T) sends
' Add, Insert, Remove, indexer assignment and Clear through the four overridden hooks, so every
' path that adds a programmer hooks its events and every path that drops one unhooks them. The
' list also tracks a highest index. ContainsUsbProfile lets BxUsbDeviceManager skip USB profiles
' whose device handle already belongs to a programmer during a rescan.
Imports System.Collections.ObjectModel

Namespace Hardware
Public Class BXProgrammerCollection
    Inherits Collection(Of BXProgrammer)

    ''' <summary>
    ''' Created on the first call to Singleton and reused by every later call.
    ''' </summary>
    Private Shared mSingleton As BXProgrammerCollection

    ReadOnly _maxCollectionNumber As Integer
    ''' <summary>
    ''' Starts at -1 while the list is empty. Insertion raises it to the insert index when that
    ''' index is larger, and each removal lowers it by one. Example: three Add calls give 0, 1, 2,
    ''' then one Remove leaves 1.
    ''' </summary>
    Private mMaxCollectionNumber As Integer = -1

    Private Event ProgrammerProgressStep(ByVal sender As Object, ByVal percentDone As Integer)
    Private Event ProgrammerWorkDone(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

    Private Sub New()
        ' Everything with the singleton design pattern starts with a private constructor.
    End Sub

    ''' <summary>
    ''' Lazy creation: the first caller builds the instance and later callers get the same object.
    ''' </summary>
    Friend Shared Function Singleton() As BXProgrammerCollection
        If mSingleton Is Nothing Then
            mSingleton = New BXProgrammerCollection
        End If
        Return mSingleton
    End Function

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As BXProgrammer)
        ' Add passes index = Count, so appends always raise the maximum. An Insert at a lower
        ' index leaves it unchanged.
        MyBase.InsertItem(index, item)
        AddHandler item.ProgressStep, AddressOf OnProgrammerProgressStep
        AddHandler item.WorkDone, AddressOf OnProgrammerWorkDone
        If index > mMaxCollectionNumber Then
            mMaxCollectionNumber = index
        End If
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        ' Handlers are detached before the base removal because Me(index) no longer refers to this
        ' programmer afterwards.
        RemoveHandler Me(index).ProgressStep, AddressOf OnProgrammerProgressStep
        RemoveHandler Me(index).WorkDone, AddressOf OnProgrammerWorkDone
        MyBase.RemoveItem(index)
        mMaxCollectionNumber -= 1
    End Sub

    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As BXProgrammer)
        ' The outgoing programmer is unhooked before it is replaced, so it stops forwarding
        ' events. The incoming one is hooked after the swap.
        RemoveHandler Me(index).ProgressStep, AddressOf OnProgrammerProgressStep
        RemoveHandler Me(index).WorkDone, AddressOf OnProgrammerWorkDone
        MyBase.SetItem(index, item)
        AddHandler item.ProgressStep, AddressOf OnProgrammerProgressStep
        AddHandler item.WorkDone, AddressOf OnProgrammerWorkDone
    End Sub

    Protected Overrides Sub ClearItems()
        ' Every member is unhooked before the base clear, because the items can no longer be
        ' enumerated once the list is emptied.
        For Each Programmer As BXProgrammer In Me
            RemoveHandler Programmer.ProgressStep, AddressOf OnProgrammerProgressStep
            RemoveHandler Programmer.WorkDone, AddressOf OnProgrammerWorkDone
        Next
        MyBase.ClearItems()
    End Sub


    Private Sub OnProgrammerProgressStep(ByVal sender As Object, ByVal percentDone As Integer)
        ' The sender is passed through unchanged so listeners can tell which programmer reported
        ' progress.
        RaiseEvent ProgrammerProgressStep(sender, percentDone)
    End Sub

    Private Sub OnProgrammerWorkDone(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        RaiseEvent ProgrammerWorkDone(sender, e)
    End Sub

    ''' <summary>
    ''' Matches on the raw native handle. A hit means the USB device is already wrapped by a
    ''' programmer. An empty list returns False.
    ''' </summary>
    Public Function ContainsUsbProfile(ByVal aProfile As MonoLibUsb.Profile.MonoUsbProfile) As Boolean
        For Each Programmer As BXProgrammer In Me
            Dim ProgHandle As IntPtr = Programmer.GetDangerousDeviceHandle()
            If aProfile.ProfileHandle.DangerousGetHandle() = ProgHandle Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
End Namespace
