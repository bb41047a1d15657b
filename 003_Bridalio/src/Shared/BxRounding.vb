Namespace [Shared]
    ''' <summary>
    ''' Implicit values: Normal is 0, Floor 1 and Ceiling 2, so an unset variable reads as Normal.
    ''' </summary>
    Public Enum BxRounding
        Normal
        Floor
        Ceiling
    End Enum
End Namespace
