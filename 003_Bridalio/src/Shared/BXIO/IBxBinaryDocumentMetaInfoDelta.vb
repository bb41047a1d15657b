Namespace [Shared].BXIO
    ''' <summary>
    ''' Read-only view of one node in the delta ring of a BxBinaryDocument.
    ''' </summary>
    Public Interface IBxBinaryDocumentMetaInfoDelta
        Inherits IDisposable
        ReadOnly Property [Next]() As IBxBinaryDocumentMetaInfoDelta
        ReadOnly Property IsSentinel() As Boolean
        ReadOnly Property Backcolor() As System.Drawing.Color
        ReadOnly Property ID() As Char
        Function CountNodes() As Long
    End Interface
End Namespace
