Namespace [Shared]
    ''' <summary>
    ''' Summary is 0 and so the default value of the enum; Full is 1.
    ''' </summary>
    Public Enum BxLevelOfDetail
        Summary
        Full
    End Enum
End Namespace
