Namespace [Shared].BxTypes
    ''' <summary>
    ''' The base numbers are shown in. Binary is 0: a grid cell with base 0 is toggled bit by bit
    ''' instead of getting a text editor.
    ''' </summary>
    Public Enum BxNumberBase
        Binary = 0
        [Decimal] = 1
        Hexadecimal = 2
    End Enum
End Namespace
