' Describes where dropped rows go in a FastGrid row collection and performs the drop. AddDrop
' appends the rows. InsertationDrop places them before or after a reference row, which the
' constructor requires to be in the collection. DoDrop keeps the dropped rows in their given order
' in both modes.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> Public Class BxGridDropInfo
#Region "Fields"
    Private myDropKind As FastRowDropKind
    Private myDropRowCollection As FastGrid.FastRowCollection
    Private myInsertationReference As Rows.FastRow
    Private myAfterDrop As Boolean
#End Region
#Region "Properties"
    Public Property DropKind() As FastRowDropKind
        Get
            Return myDropKind
        End Get
        Set(ByVal value As FastRowDropKind)
            myDropKind = value
        End Set
    End Property
    Public ReadOnly Property Collection() As FastGrid.FastRowCollection
        Get
            Return myDropRowCollection
        End Get
    End Property
    Public ReadOnly Property InsertationRenferencePoint() As Rows.FastRow
        Get
            Return myInsertationReference
        End Get
    End Property
    Public ReadOnly Property AfterDrop() As Boolean
        Get
            Return myAfterDrop
        End Get
    End Property
#End Region
#Region "Constructor"
    Public Sub New(ByVal aCollection As FastGrid.FastRowCollection)
        myDropRowCollection = aCollection
        ' Without a reference row the drop appends to the collection.
        myDropKind = Bridalio.Windows.Forms.FastRowDropKind.AddDrop
    End Sub
    Public Sub New(ByVal aCollection As FastGrid.FastRowCollection, ByVal aInsertationReference As Rows.FastRow)
        Me.New(aCollection, aInsertationReference, False)
    End Sub

    Public Sub New(ByVal aCollection As FastGrid.FastRowCollection, ByVal aInsertationReference As Rows.FastRow, ByVal aDropAfterModifier As Boolean)
        If aCollection Is Nothing Then
            Throw New ArgumentNullException("aCollection")
        End If
        If aInsertationReference Is Nothing Then
            Throw New ArgumentNullException("aInsertationReference")
        End If
        ' The reference must already be in the target collection, otherwise NotSupportedException
        ' is thrown.
        If Not aCollection.Contains(aInsertationReference) Then
            Throw New NotSupportedException("Insertatin Reference Point must be a Element of the Drop Collection")
        End If
        myDropRowCollection = aCollection
        myInsertationReference = aInsertationReference
        myAfterDrop = aDropAfterModifier
        DropKind = FastRowDropKind.InsertationDrop
    End Sub
#End Region
#Region "Functions"
    Public Sub DoDrop(ByVal aDropList As IList(Of Rows.FastRow))
        If DropKind = FastRowDropKind.AddDrop Then
            For Each myRow As Rows.FastRow In aDropList
                Collection.Add(myRow)
            Next
        Else
            ' After-drops shift the index past the reference row. If the reference is missing (-1)
            ' or the index lands at Count, the rows are appended instead of inserted.
            Dim myInsertationIndex As Int32 = Collection.IndexOf(InsertationRenferencePoint)
            If myInsertationIndex >= 0 Then
                If AfterDrop() Then myInsertationIndex += 1
            End If
            If myInsertationIndex = -1 OrElse myInsertationIndex = Collection.Count Then
                For Each myRow As Rows.FastRow In aDropList
                    Collection.Add(myRow)
                Next
            Else
                ' Inserting from the last row to the first at one fixed index keeps the original
                ' order. Example: [A,B,C], reference B, after, drop [X,Y]: index 2, insert Y gives
                ' A,B,Y,C, then X gives A,B,X,Y,C.
                For j As Int32 = aDropList.Count - 1 To 0 Step -1
                    Collection.Insert(myInsertationIndex, aDropList(j))
                Next
            End If
        End If
    End Sub
#End Region
End Class
End Namespace
