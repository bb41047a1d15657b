Namespace Hardware
Partial Public Class BxEngineControlData

    ''' <summary>Bytes per map address, as GetBytesProAddress returns it.</summary>
    Public Enum BxEditorBytesProAddress
        OneByte = 1
        TwoBytes = 2
    End Enum

End Class
End Namespace
