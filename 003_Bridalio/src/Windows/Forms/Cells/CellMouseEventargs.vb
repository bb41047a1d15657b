' Pairs the cell under the mouse with the grid's original mouse arguments. AbstractCell's mouse
' handlers, such as OnMouseUp, receive this to read buttons and position alongside the cell they
' act on.
Namespace Windows.Forms.Cells
<System.Runtime.InteropServices.ComVisible(True)> Public Class CellMouseEventargs : Inherits EventArgs
#Region "Properties"
    Private mCell As AbstractCell
    Private mMouseInfo As System.Windows.Forms.MouseEventArgs
    Public ReadOnly Property Cell() As AbstractCell
        Get
            Return mCell
        End Get
    End Property
    Public ReadOnly Property MouseInfo() As System.Windows.Forms.MouseEventArgs
        Get
            Return mMouseInfo
        End Get
    End Property
#End Region
#Region "New"
    ''' <summary>
    ''' Mouse Info des Grid zurück
    ''' </summary>
    ''' <param name="cell"></param>
    ''' <param name="mouseInfo"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal cell As AbstractCell, ByVal mouseInfo As System.Windows.Forms.MouseEventArgs)
        ' Both values are stored as given and exposed read-only, so a handler cannot swap the cell
        ' or mouse data.
        mCell = cell
        mMouseInfo = mouseInfo
    End Sub
#End Region
End Class
End Namespace
