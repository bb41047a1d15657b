Namespace Hardware

    ''' <summary>
    ''' Raised by ProcessControl before a queue starts; a handler sets Cancel to keep it from starting.
    ''' </summary>
    Public Class RequestChipWorkDataEventArgs
        Inherits System.ComponentModel.CancelEventArgs
    End Class

End Namespace
