Namespace [Shared]
    ''' <summary>
    ''' Gets notified by the object it observes.
    ''' </summary>
    Public Interface iObserver
        Sub Notify(ByVal sender As Object)
    End Interface
End Namespace
