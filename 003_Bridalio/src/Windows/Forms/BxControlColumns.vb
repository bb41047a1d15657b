Namespace Windows.Forms
''' <summary>
''' Exposes this control and its public members to COM clients through interop.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxControlColumns
    Inherits System.Windows.Forms.UserControl


    Public Sub New()


    End Sub

    ''' <summary>
    ''' Backing field for ColumnWidth; starts at 0, and the setter stores any value, including
    ''' negatives, without checking.
    ''' </summary>
    Private myColumnWidth As Integer

    Public Property ColumnWidth() As Integer
        Get
            Return Me.myColumnWidth
        End Get
        Set(ByVal value As Integer)
            Me.myColumnWidth = value
        End Set
    End Property

    Public Sub Add(ByVal aControl As System.Windows.Forms.UserControl)

    End Sub
End Class
End Namespace
