' Keeps one process-wide, settable string of connected programmers in a shared field; the private
' constructor prevents instances.
Namespace [Shared]
Public NotInheritable Class BxHardwareInfo


    Private Sub New()

    End Sub

    Private Shared theConnectedProgrammerList As String
    Public Shared Property ConnectedProgrammerList As String
        Get
            Return theConnectedProgrammerList
        End Get
        Set(value As String)
            theConnectedProgrammerList = value
        End Set
    End Property

End Class
End Namespace
