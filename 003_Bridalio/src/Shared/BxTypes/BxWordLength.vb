Namespace [Shared].BxTypes
    ''' <summary>
    ''' Word lengths; each value is the number of bytes of a word.
    ''' </summary>
    Public Enum BxWordLength
        Int8 = 1
        Int16 = 2
        Int24 = 3
        Int32 = 4
        Int64 = 8
    End Enum
End Namespace
