''' <summary>The USB session the flash tool works in, and its error log (standard error).</summary>
Public Class BxUtil

    Private Shared mySession As MonoUsbSessionHandle

    Public Shared ReadOnly Property Session As MonoUsbSessionHandle
        Get
            If mySession Is Nothing OrElse mySession.IsClosed Then mySession = New MonoUsbSessionHandle()
            Return mySession
        End Get
    End Property

    Public Shared Sub LogUsbError(ByVal message As String)
        Console.Error.WriteLine(message)
    End Sub

End Class
