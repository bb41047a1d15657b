' Lists two addressing modes, Linear and Segment, to choose between.
Namespace [Shared].BXIO
    Public Enum BxIntelHexAddressingMode
        Linear
        Segment
    End Enum
End Namespace
