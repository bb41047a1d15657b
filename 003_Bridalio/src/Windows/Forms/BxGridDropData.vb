' Holds the rows being dragged from a FastGrid. The rows come either as the grid's selected-row
' collection or as a new list containing one row. ContainsData tells a drop target whether there
' is anything to insert.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> Public Class BxGridDropData

    ''' <summary>
    ''' Container of Drop Data
    ''' </summary>
    ''' <remarks></remarks>

#Region "Fields"
    Private myDraggedRows As IList(Of Rows.FastRow)
#End Region
#Region "Properties"
    Public ReadOnly Property ContainsData() As Boolean
        Get
            ' False when no list is held or the list is empty.
            Return Rows IsNot Nothing AndAlso Rows.Count > 0
        End Get
    End Property
    Public ReadOnly Property Rows() As IList(Of Rows.FastRow)
        Get
            Return myDraggedRows
        End Get
    End Property
#End Region
#Region "Constructor"
    Public Sub New(ByVal aDraggedSelection As FastGrid.SelectedRowCollection)
        myDraggedRows = aDraggedSelection
    End Sub
    Public Sub New(ByVal myGrid As FastGrid, ByVal aRow As Rows.FastRow)
        ' A new list holds just the single dragged row.
        myDraggedRows = New List(Of Rows.FastRow)
        myDraggedRows.Add(aRow)
    End Sub
#End Region
End Class
End Namespace
