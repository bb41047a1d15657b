Namespace [Shared].BxTypes
    ''' <summary>
    ''' The values are given explicitly, so LittleEndian stays 0 even if the members are reordered.
    ''' </summary>
    Public Enum BxByteOrder
        LittleEndian = 0
        BigEndian = 1
    End Enum
End Namespace
