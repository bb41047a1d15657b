' Carries a cell and a value for it through an event. Handlers may replace Value or set Cancel.
' The cell is fixed at construction, and Cancel starts as False.
Namespace Windows.Forms.Cells
<System.Runtime.InteropServices.ComVisible(True)> Public Class CellTextEventArgs : Inherits EventArgs
#Region "Properties"
    Private myObject As Object
    Private mCell As AbstractCell
    Private mCancel As Boolean
    Property Value() As Object
        Get
            Return myObject
        End Get
        Set(ByVal value As Object)
            myObject = value
        End Set
    End Property
    Public ReadOnly Property Cell() As AbstractCell
        Get
            Return mCell
        End Get
    End Property
    Public Property Cancel() As Boolean
        Get
            Return mCancel
        End Get
        Set(ByVal Value As Boolean)
            mCancel = Value
        End Set
    End Property
#End Region
#Region "New"
    ''' <summary>
    ''' Only the cell and value are set here; Cancel stays False until a handler changes it.
    ''' </summary>
    Public Sub New(ByVal cell As AbstractCell, ByVal value As Object)
        mCell = cell
        myObject = value
    End Sub
#End Region
End Class
End Namespace
