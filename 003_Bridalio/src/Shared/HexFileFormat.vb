Namespace [Shared]
    ''' <summary>
    ''' The file formats of memory images. Unknown must stay 0: the format detectors return 0 when
    ''' they do not recognise a file.
    ''' </summary>
    Public Enum HexFileFormat
        Unknown = 0
        Auto
        Binary
        Intel
        Motorola
        StraightHex
        Tektronix
        TektronixExtended
        Jedec
        AsciiSpace
        AsciiHex
    End Enum
End Namespace
