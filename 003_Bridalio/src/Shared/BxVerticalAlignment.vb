Namespace [Shared]
    ''' <summary>
    ''' DontCare is 0 and so the default; the values follow declaration order up to Stretch at 4.
    ''' </summary>
    Public Enum BxVerticalAlignment
        DontCare
        Top
        Middle
        Bottom
        Stretch
    End Enum
End Namespace
