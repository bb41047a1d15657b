' Event data carrying a single string, set at construction and still replaceable through the
' public Data setter.
Namespace [Shared]
Public Class BxStringReceivedEventArgs
    Inherits EventArgs

    Private myDataString As String
    Public Property Data() As String
        Get
            Return myDataString
        End Get
        Set
            myDataString = Value
        End Set
    End Property

    Public Sub New(theString As String)
        Me.Data = theString
    End Sub
End Class
End Namespace
