' Holds a reference to an IList that callers can read or replace; assigning the same list instance
' again leaves the field untouched.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxCollectionEditor
    Private myDataCollection As System.Collections.IList
    Public Property DataCollection() As System.Collections.IList
        Get
            Return Me.myDataCollection
        End Get
        Set(ByVal value As System.Collections.IList)
            If Me.myDataCollection IsNot value Then
                Me.myDataCollection = value
            End If
        End Set
    End Property

End Class
End Namespace
