Namespace [Shared].Text
    ''' <summary>
    ''' Default is 0 and Compact is 1, so Default is also the enum's zero value.
    ''' </summary>
    Public Enum BxRawTextStringFormat
        [Default]
        Compact
    End Enum
End Namespace
