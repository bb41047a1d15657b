' Event data carrying a read-only view of a list of strings, built by wrapping the list passed to
' the constructor.
Imports System.Collections.ObjectModel

Namespace [Shared]
Public Class BxStringCollectionEventArgs
    Inherits EventArgs

    Private _data As ReadOnlyCollection(Of String)
    Public ReadOnly Property Data() As ReadOnlyCollection(Of String)
        Get
            Return _data
        End Get
    End Property

    Public Sub New(ByVal data As IList(Of String))
        _data = New ReadOnlyCollection(Of String)(data)
    End Sub
End Class
End Namespace
