Namespace [Shared]
    ''' <summary>
    ''' Where a search looks. The values are flags, so a set of available locations can be held.
    ''' </summary>
    <Flags()> _
    Public Enum SearchLocations
        Normal = 0
        Selection = 1
        File = 2
        System = 4
        Project = 8
    End Enum
End Namespace
