' Wraps one copy between a chip memory region and a byte array for a given document, in the
' direction chosen by BxDataDirection. The constructor raises BlockTransferInWork on the shared
' work data, and DoDataTransfer lowers it once SetDataArray or GetDataArray returns.
Namespace Hardware
''' <summary>
''' This class is responsible for copying data from chip memory to data array and vice versa
''' </summary>
''' <remarks></remarks>
Public Class BxDataBlockTransfer
    Private mChipWorkData As BxChipWorkData
    Private mChipMemory As BxChipMemory
    Private mChipMemoryAddress As Long
    Private mDataArray() As Byte
    Private mCopyWordCount As Integer
    Private mDocument As BxChipDataDocuments
    Private mDirection As BxDataDirection

    Public Sub New(ByVal ChipWorkData As BxChipWorkData, ByVal ChipMemory As BxChipMemory, _
                   ByVal ChipMemoryAddress As Long, ByRef DataArray() As Byte, ByVal CopyWordCount As Integer, _
                   ByVal Document As BxChipDataDocuments, ByVal Direction As BxDataDirection)
        mChipWorkData = ChipWorkData
        mChipMemory = ChipMemory
        mChipMemoryAddress = ChipMemoryAddress
        ' The field refers to the caller's array object, so element changes made through it are
        ' visible to the caller.
        mDataArray = DataArray
        mCopyWordCount = CopyWordCount
        mDocument = Document
        mDirection = Direction
        ' The flag is raised at construction, before DoDataTransfer runs.
        mChipWorkData.BlockTransferInWork = True
    End Sub

    Public Sub DoDataTransfer()
        Try
            Select Case mDirection
                Case BxDataDirection.ArrayToDocument
                    mChipWorkData.SetDataArray(mChipMemory, mChipMemoryAddress, mDataArray, mCopyWordCount, mDocument)
                Case BxDataDirection.DocumentToArray
                    mChipWorkData.GetDataArray(mChipMemory, mChipMemoryAddress, mDataArray, mCopyWordCount, mDocument)
            End Select
            mChipWorkData.BlockTransferInWork = False
        Catch Ex As Exception
            ' The exception is not rethrown. Callers read TransferFailed, and BlockTransferInWork
            ' keeps the True value set in the constructor.
            TransferFailed = True
        End Try
    End Sub

    Public TransferFailed As Boolean

End Class
End Namespace
