Namespace [Shared]
    ''' <summary>
    ''' Stopped is 0, so an unset state variable reads as Stopped.
    ''' </summary>
    Public Enum BxStopWatchState
        Stopped
        Running
    End Enum
End Namespace
