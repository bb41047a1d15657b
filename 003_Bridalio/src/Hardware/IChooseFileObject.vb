Imports Bridalio.Shared.Security

Namespace Hardware

    ''' <summary>
    ''' A file with its buffer offset, selection and checksum algorithm (ChooseFile, ChooseFileObject,
    ''' ChooseFileMultiFileItem).
    ''' </summary>
    Public Interface IChooseFileObject
        Property FilePath() As String
        Property BufferOffset() As Long
        Property SelectionStart() As Long
        Property SelectionLength() As Long
        Property ChecksumAlgorithm() As ChecksumProvider.HashAlgorithm
        Property FurtherInformation() As Boolean
        Sub AssignFrom(ByVal prototype As IChooseFileObject)
        Function CalcDocumentLength() As Long
    End Interface

End Namespace
