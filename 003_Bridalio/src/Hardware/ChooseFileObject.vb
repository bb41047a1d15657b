' Holds a file path, a buffer offset, a selection range, a checksum algorithm and a
' further-information flag. Offset and selection start at -1 and the algorithm at None until set.
' Assign copies all six values between any two IChooseFileObject implementations, and
' CalcDocumentLength asks BxFileInfo for the length belonging to FilePath.
Imports Bridalio.Shared.BXIO
Imports Bridalio.Shared.Security

Namespace Hardware

Public Class ChooseFileObject
    Implements IChooseFileObject

    Private myFilePath As String
    Private myBufferOffset As Long = -1
    Private mySelectionStart As Long = -1
    Private mySelectionLength As Long = -1
    Private myChecksumAlgorithm As ChecksumProvider.HashAlgorithm = ChecksumProvider.HashAlgorithm.None
    ''' <summary>
    ''' Backing field for the FurtherInformation property despite the different name.
    ''' </summary>
    Private ShowFurtherInformation As Boolean

#Region "Properties"
    Property FilePath() As String Implements IChooseFileObject.FilePath
        Get
            Return myFilePath
        End Get
        Set(ByVal value As String)
            myFilePath = value
        End Set
    End Property
    Property BufferOffset() As Long Implements IChooseFileObject.BufferOffset
        Get
            Return myBufferOffset
        End Get
        Set(ByVal value As Long)
            myBufferOffset = value
        End Set
    End Property

    Property SelectionStart() As Long Implements IChooseFileObject.SelectionStart
        Get
            Return mySelectionStart
        End Get
        Set(ByVal value As Long)
            mySelectionStart = value
        End Set
    End Property
    Property SelectionLength() As Long Implements IChooseFileObject.SelectionLength
        Get
            Return mySelectionLength
        End Get
        Set(ByVal value As Long)
            mySelectionLength = value
        End Set
    End Property

    Property ChecksumAlgorithm() As ChecksumProvider.HashAlgorithm Implements IChooseFileObject.ChecksumAlgorithm
        Get
            Return myChecksumAlgorithm
        End Get
        Set(ByVal value As ChecksumProvider.HashAlgorithm)
            myChecksumAlgorithm = value
        End Set
    End Property

    Property FurtherInformation() As Boolean Implements IChooseFileObject.FurtherInformation
        Get
            Return ShowFurtherInformation
        End Get
        Set(ByVal value As Boolean)
            ShowFurtherInformation = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Shared so it works between any two implementations, for example a stored object and a list
    ''' row; each value is copied once, so later changes to source do not reach dest.
    ''' </summary>
    Public Shared Sub Assign(ByVal dest As IChooseFileObject, ByVal source As IChooseFileObject)
        dest.FilePath = source.FilePath
        dest.BufferOffset = source.BufferOffset
        dest.ChecksumAlgorithm = source.ChecksumAlgorithm
        dest.FurtherInformation = source.FurtherInformation
        dest.SelectionStart = source.SelectionStart
        dest.SelectionLength = source.SelectionLength
    End Sub
    Public Sub AssignFrom(ByVal prototype As IChooseFileObject) Implements IChooseFileObject.AssignFrom
        Assign(Me, prototype)
    End Sub
    ''' <summary>
    ''' Recomputed from FilePath on every call with nothing cached, so the result follows a changed
    ''' path.
    ''' </summary>
    Public Function CalcDocumentLength() As Long Implements IChooseFileObject.CalcDocumentLength
        Return BxFileInfo.CalculateDocumentLength(Me.FilePath)
    End Function
End Class
End Namespace
