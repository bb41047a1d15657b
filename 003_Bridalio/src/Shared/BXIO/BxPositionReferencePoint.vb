Namespace [Shared].BXIO
    ''' <summary>
    ''' Values are implicit in declaration order: Before is 0 and After is 1.
    ''' </summary>
    Friend Enum BxPositionReferencePoint
        Before
        After
    End Enum

    Friend Delegate Sub BxBinaryDocumentDeltaDelegate(ByVal delta As BxBinaryDocumentDelta)
End Namespace
