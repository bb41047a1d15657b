Namespace [Shared]
    ''' <summary>
    ''' How a search pattern is matched.
    ''' </summary>
    Public Enum SearchAlgorithm
        Text
        FullText = Text
        Wildcards
        RegularExpressions
        Binary
    End Enum
End Namespace
