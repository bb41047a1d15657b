' Defines the node type for a circular doubly linked list of deltas, each holding one piece of a
' binary document's content, in order. A sentinel node is linked to itself when initialised, so
' walks in either direction end back at it, and a list with no content is that single node.
' Subclasses supply length, reading, writing, insertion and removal, and call InsertNewBuffer to
' link new edit deltas beside themselves. The link fields change only through InsertBefore,
' InsertAfter, RemoveMeFromList and InitializeSentinal.
Imports System
Imports System.Math

Namespace [Shared].BXIO

Friend MustInherit Class BxBinaryDocumentDelta
    Implements IBxBinaryDocumentMetaInfoDelta

    ''' <summary>
    ''' Private, so subclasses read the links through NextDelta and PreviousDelta and can change
    ''' them only through the methods of this class.
    ''' </summary>
    Private _nextDelta As BxBinaryDocumentDelta
    Private _previousDelta As BxBinaryDocumentDelta

    Public MustOverride ReadOnly Property Length() As Long

    Public MustOverride ReadOnly Property IsModified() As Boolean

    Public MustOverride ReadOnly Property RemainingCapacity() As Long

    Public MustOverride Function Append(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer

    Public MustOverride Function Insert(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer

    Public MustOverride Function Insert(ByVal offsetInDelta As Long, ByVal value As Byte, ByVal count As Long) As Long

    Public MustOverride Function Insert(ByVal offsetInDelta As Long, ByVal aBinaryFilePath As String) As Long

    Public MustOverride Function Write(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer

    Public MustOverride Function Read(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer

    Public MustOverride Function Remove(ByVal deltaOffset As Long, ByVal count As Long) As Long

    Public MustOverride Function GetDeltaString() As String

    Public MustOverride Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As BxBinaryDocumentDelta

    Protected Sub New()
        MyBase.New()
    End Sub

    Public ReadOnly Property NextDelta As BxBinaryDocumentDelta
        <DebuggerStepThrough()> Get
            Return Me._nextDelta
        End Get
    End Property

    Public ReadOnly Property PreviousDelta As BxBinaryDocumentDelta
        <DebuggerStepThrough()> Get
            Return Me._previousDelta
        End Get
    End Property

    ''' <summary>
    ''' Unlinks this node from its current place first, so a node already in a list can be moved.
    ''' delta must already be linked; a node with no predecessor is refused, since a closed circular
    ''' list never contains one.
    ''' </summary>
    Public Sub InsertBefore(ByVal delta As BxBinaryDocumentDelta)
        If delta Is Nothing Then Throw New ArgumentNullException("delta")
        Me.RemoveMeFromList()

        If delta._previousDelta Is Nothing Then
            Throw New NotSupportedException("Die Methode InsertBefore kann nur vor einem Delta einfügen, das bereits ein Vorgänger-Delta besitzt. Eine zirkuläre Liste darf niemals ein Delta enthalten, das als vor oder Nachfolger eine Nothing Variable enthält.")
        End If

        ' Example: given A and C linked to each other, B.InsertBefore(C) leaves the order A, B, C
        ' with all four links updated.
        delta._previousDelta._nextDelta = Me
        Me._previousDelta = delta._previousDelta
        Me._nextDelta = delta
        delta._previousDelta = Me
    End Sub

    ''' <summary>
    ''' Mirror of InsertBefore; here delta must have a successor.
    ''' </summary>
    Public Sub InsertAfter(ByVal delta As BxBinaryDocumentDelta)
        If delta Is Nothing Then Throw New ArgumentNullException("delta")
        Me.RemoveMeFromList()

        If delta._nextDelta Is Nothing Then
            Throw New NotSupportedException("Die Methode InsertAfter wurde aufgerufen, obwohl das im Parameter angegebene Delta kein nachfolgendes Delta enthält. Dies wiederspricht dem Prinzip der zirkularen Liste.")
        End If

        ' The old successor is read from delta before delta._nextDelta is overwritten. Swapping
        ' these steps would lose that successor.
        Me._nextDelta = delta._nextDelta
        Me._nextDelta._previousDelta = Me
        Me._previousDelta = delta
        delta._nextDelta = Me
    End Sub

    ''' <summary>
    ''' Joins the neighbours to each other and clears both links, leaving this node detached. On a
    ''' node that is already detached it only clears the links.
    ''' </summary>
    Public Overridable Sub RemoveMeFromList()
        If Me._previousDelta IsNot Nothing Then
            Me._previousDelta._nextDelta = Me._nextDelta
        End If

        If Me._nextDelta IsNot Nothing Then
            Me._nextDelta._previousDelta = Me._previousDelta
        End If

        Me._nextDelta = Nothing
        Me._previousDelta = Nothing
    End Sub

    ''' <summary>
    ''' Integer overload that forwards to the Long-offset Read each subclass implements.
    ''' </summary>
    Public Function Read(ByVal deltaOffset As Integer, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Integer
        Return Me.Read(CLng(deltaOffset), buffer, bufferOffset, length)
    End Function

    ''' <summary>
    ''' Closes the sentinel on itself, so InsertBefore and InsertAfter find non-Nothing neighbours
    ''' even in an empty list.
    ''' </summary>
    Protected Friend Sub InitializeSentinal(ByVal sentinal As BxBinaryDocumentSentinelDelta)
        'this arrangement gurantees that all deltas in
        'either direction will end at the deltaSentinel
        sentinal._nextDelta = sentinal
        sentinal._previousDelta = sentinal
    End Sub

    Protected Sub InsertNewBuffer(ByVal insertLocation As BxPositionReferencePoint, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer)
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        If (bufferOffset + count > buffer.Length) Then Throw New ArgumentOutOfRangeException("buffer", "max says: (bufferOffset+byteCount) is bigger than the length of buffer")
        If (bufferOffset < 0) Then Throw New ArgumentOutOfRangeException("bufferOffset", "max says: a negative bufferOffset dosen't make any sense.")
        If (count < 0) Then Throw New ArgumentOutOfRangeException("byteCount", "max says: a negative byteCount dosen't make any sense.")
        If insertLocation <> BxPositionReferencePoint.After AndAlso insertLocation <> BxPositionReferencePoint.Before Then Throw New ArgumentException("max says: insert-positions other than ""before"" and ""after"" are not supported", "insertLocation")

        ' Each path ends the same way: a fresh delta from CreateNew is linked on the requested
        ' side, and the neighbour's contents are not changed.
        If insertLocation = BxPositionReferencePoint.Before AndAlso
           Not PreviousDelta Is Nothing AndAlso
           Not TypeOf PreviousDelta Is BxBinaryDocumentSentinelDelta AndAlso
           PreviousDelta.RemainingCapacity > 0 Then
            Dim newEditDelta As BxBinaryDocumentEditDelta = BxBinaryDocumentEditDelta.CreateNew(buffer, bufferOffset, count)
            newEditDelta.InsertBefore(Me)
            Return

        ElseIf insertLocation = BxPositionReferencePoint.After AndAlso
             Not NextDelta Is Nothing AndAlso
             Not TypeOf NextDelta Is BxBinaryDocumentSentinelDelta AndAlso
             NextDelta.RemainingCapacity > 0 Then
            Dim newEditDelta As BxBinaryDocumentEditDelta = BxBinaryDocumentEditDelta.CreateNew(buffer, bufferOffset, count)
            newEditDelta.InsertAfter(Me)
            Return

        End If

        Dim newdelta As BxBinaryDocumentDelta
        newdelta = BxBinaryDocumentEditDelta.CreateNew(buffer, bufferOffset, count)

        If insertLocation = BxPositionReferencePoint.Before Then
            newdelta.InsertBefore(Me)
        ElseIf insertLocation = BxPositionReferencePoint.After Then
            newdelta.InsertAfter(Me)
        End If

    End Sub

    ''' <summary>
    ''' CreateNew makes a constant delta for more than 20 copies and a memory delta otherwise; for
    ''' example, 21 copies give a constant delta.
    ''' </summary>
    Protected Sub InsertNewBuffer(ByVal insertLocation As BxPositionReferencePoint, ByVal value As Byte, ByVal count As Long)
        If count < 0 Then Throw New ArgumentOutOfRangeException("count")
        If insertLocation <> BxPositionReferencePoint.After AndAlso insertLocation <> BxPositionReferencePoint.Before Then Throw New ArgumentException("max says: insert-positions other than ""before"" and ""after"" are not supported", "insertLocation")

        Dim newdelta As BxBinaryDocumentDelta
        newdelta = BxBinaryDocumentEditDelta.CreateNew(value, count)

        If insertLocation = BxPositionReferencePoint.Before Then
            newdelta.InsertBefore(Me)
        ElseIf insertLocation = BxPositionReferencePoint.After Then
            newdelta.InsertAfter(Me)
        End If

    End Sub

    ''' <summary>
    ''' Starts at NextDelta and calls aDelegate on every node around the circle, ending with this
    ''' node. Called on the sentinel, it visits the content deltas in order and the sentinel last.
    ''' The walk stops only on reaching this node again, so the list must be closed.
    ''' </summary>
    Public Sub ForEachDelta(ByVal aDelegate As BxBinaryDocumentDeltaDelegate)
        Dim currentDelta As BxBinaryDocumentDelta = NextDelta
        While currentDelta IsNot Me
            aDelegate.Invoke(currentDelta)
            currentDelta = currentDelta.NextDelta
        End While

        aDelegate.Invoke(Me)
    End Sub

    ''' <summary>
    ''' Clones from aDeltaIndex to the end; a 100-byte delta with aDeltaIndex 30 clones 70 bytes.
    ''' </summary>
    Public Function Clone(ByVal aDeltaIndex As Long) As BxBinaryDocumentDelta
        Dim result As BxBinaryDocumentDelta
        result = Clone(aDeltaIndex, Length - aDeltaIndex)
        Return result
    End Function

    Public Function Clone() As BxBinaryDocumentDelta
        Dim result As BxBinaryDocumentDelta
        result = Clone(0, Length)
        Return result
    End Function

    ''' <summary>
    ''' Default identifier and colour reported through IBxBinaryDocumentMetaInfoDelta, which
    ''' subclasses such as the constant delta override.
    ''' </summary>
    Protected Overridable ReadOnly Property ID As Char Implements IBxBinaryDocumentMetaInfoDelta.ID
        Get
            Return "?"c
        End Get
    End Property

    Protected Overridable ReadOnly Property Backcolor As System.Drawing.Color Implements IBxBinaryDocumentMetaInfoDelta.Backcolor
        Get
            Return System.Drawing.Color.Gray
        End Get
    End Property

    ''' <summary>
    ''' Decided by runtime type, so any subclass of BxBinaryDocumentSentinelDelta counts as a
    ''' sentinel.
    ''' </summary>
    Public ReadOnly Property IsSentinel As Boolean Implements IBxBinaryDocumentMetaInfoDelta.IsSentinel
        Get
            Return TypeOf Me Is BxBinaryDocumentSentinelDelta
        End Get
    End Property

    Protected ReadOnly Property [Next] As IBxBinaryDocumentMetaInfoDelta Implements IBxBinaryDocumentMetaInfoDelta.Next
        Get
            Return NextDelta
        End Get
    End Property

    ''' <summary>
    ''' Counts the nodes including this one by following Next until it returns here; a sentinel
    ''' linked only to itself gives 1.
    ''' </summary>
    Function CountNodes() As Long Implements IBxBinaryDocumentMetaInfoDelta.CountNodes
        Dim iter As IBxBinaryDocumentMetaInfoDelta = [Next]
        Dim cnt As Integer = 1

        While iter IsNot Me
            cnt += 1
            iter = iter.Next
        End While

        Return cnt
    End Function

    ''' <summary>
    ''' Dispose(Boolean) releases nothing here and only sets this flag.
    ''' </summary>
    Private disposedValue As Boolean ' So ermitteln Sie überflüssige Aufrufe

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie veröffentlichten Bereinigungscode oben in der Überladung Dispose(disposing As Boolean) ein.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class

End Namespace
