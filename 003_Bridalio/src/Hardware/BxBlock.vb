' Keeps the ordered list of memory blocks for one chip block structure, either loaded from the
' chip database or generated from a block count and size, and records which of those blocks are
' marked invalid. SetBlockInvalid is the one way the class adds to the invalid list, and it also
' updates the user-area counter and the required-valid-area flag from the ranges in a
' BxChipWorkDataSettings. The same settings object should therefore be passed to
' CheckInvalidBlockRestrictions, which turns three enabled limits into a bit mask that
' ShowInvalidBlockRestrictionsErrorMessage converts to localized text.
' ClearInvalidBlockInformation resets all three pieces of invalid-block state together before a
' new scan.
Imports System.Collections.ObjectModel
Imports System.Text
Imports Bridalio.Shared

Namespace Hardware
Public Class BxBlockStructure

#Region " Properties "
    Private mBlockStructureName As String
    Public ReadOnly Property BlockStructureName() As String
        Get
            Return mBlockStructureName
        End Get
    End Property

    ''' <summary>
    ''' The constructor adds blocks in ascending order, and IsBlockInvalid and SetBlockInvalid treat
    ''' a block number as a position in this collection.
    ''' </summary>
    Private mBlocks As New Collection(Of BxBlock)
    Public ReadOnly Property Blocks() As Collection(Of BxBlock)
        Get
            Return mBlocks
        End Get
    End Property
#End Region

#Region " Manipulate block-state "
    ''' <summary>
    ''' Holds references to entries of mBlocks. Contains tests membership, and BxBlock does not
    ''' override Equals, so the test compares object identity and only instances taken from Blocks
    ''' match.
    ''' </summary>
    Private mInvalidBlocksInDevice As New Collection(Of BxBlock)

    'These properties can be used to check the destiny of a block inside a NAND flash.
    Private mInvalidBlockCountUserArea As Integer
    ''' <summary>
    ''' The first invalid block inside the required-valid range sets this to True, and only
    ''' ClearInvalidBlockInformation sets it back to False.
    ''' </summary>
    Private mInvalidBlockInRequiredValidArea As Boolean

    Public Function GetInvalidBlockInDeviceCount() As Integer
        Return mInvalidBlocksInDevice.Count
    End Function

    ''' <summary>
    ''' invalidBlockNumber is a position in the invalid list, in the order the blocks were marked,
    ''' not a block number.
    ''' </summary>
    Public Function GetInvalidBlockInDevice(ByVal invalidBlockNumber As Integer) As BxBlock
        Return mInvalidBlocksInDevice.Item(invalidBlockNumber)
    End Function

    Public Function GetInvalidBlockInUserAreaCount() As Integer
        Return mInvalidBlockCountUserArea
    End Function

    Public Function InvalidBlockInRequiredValidArea() As Boolean
        Return mInvalidBlockInRequiredValidArea
    End Function

    Public Function IsBlockInvalid(ByVal blockNumber As Integer) As Boolean
        ' Only the upper bound is checked: a block number at or past the end of the list reports
        ' False instead of throwing.
        If blockNumber >= mBlocks.Count Then
            Return False
        Else
            Return mInvalidBlocksInDevice.Contains(mBlocks.Item(blockNumber))
        End If
    End Function

    Public Function IsBlockInvalid(ByVal block As BxBlock) As Boolean
        Return (mInvalidBlocksInDevice.Contains(block))
    End Function

    Public Sub SetBlockInvalid(ByVal blockNumber As Integer, ByVal chipWorkDataSettings As BxChipWorkDataSettings)
        ' Returning early for a block that is already marked keeps the user-area counter from
        ' counting the same block twice.
        If mInvalidBlocksInDevice.Contains(mBlocks.Item(blockNumber)) Then Exit Sub

        mInvalidBlocksInDevice.Add(mBlocks.Item(blockNumber))

        ' Both ranges are half-open. With UserAreaStartBlock 0 and UserAreaNumberOfBlocks 1004,
        ' blocks 0 to 1003 count and block 1004 does not.
        If blockNumber >= chipWorkDataSettings.UserAreaStartBlock _
            AndAlso blockNumber < chipWorkDataSettings.UserAreaStartBlock + chipWorkDataSettings.UserAreaNumberOfBlocks Then
            mInvalidBlockCountUserArea += 1
        End If

        If Not Me.InvalidBlockInRequiredValidArea AndAlso _
            blockNumber >= chipWorkDataSettings.RequiredValidBlockAreaStartBlock AndAlso _
            blockNumber < chipWorkDataSettings.RequiredValidBlockAreaStartBlock + chipWorkDataSettings.RequiredValidBlockAreaNumberOfBlocks Then
            mInvalidBlockInRequiredValidArea = True
        End If

    End Sub

    Public Sub ClearInvalidBlockInformation()
        mInvalidBlocksInDevice.Clear()
        mInvalidBlockCountUserArea = 0
        mInvalidBlockInRequiredValidArea = False
    End Sub

    Public Function CheckInvalidBlockRestrictions(ByVal chipWorkDataSettings As BxChipWorkDataSettings) As Integer
        ' Each enabled check adds its own bit, so the result is a mask: 1 for the required area, 2
        ' for the user-area limit and 4 for the device limit. If both count limits are exceeded
        ' the result is 2 + 4 = 6, and 0 means no enabled check failed. A count has to be strictly
        ' above the allowed number to trip.
        Dim returnValue As Integer = 0
        If chipWorkDataSettings.CheckForRequiredValidBlockArea AndAlso mInvalidBlockInRequiredValidArea Then returnValue = 1
        If chipWorkDataSettings.CheckForMaxInvalidBlocksInUserArea AndAlso mInvalidBlockCountUserArea > chipWorkDataSettings.AllowedNumberOfInvalidBlocksInUserArea Then returnValue += 2
        If chipWorkDataSettings.CheckForMaxInvalidBlocksInDevice AndAlso mInvalidBlocksInDevice.Count > chipWorkDataSettings.AllowedNumberOfInvalidBlocksInDevice Then returnValue += 4

        Return returnValue
    End Function

    Public Sub ShowInvalidBlockRestrictionsErrorMessage(ByVal chipWorkDataSettings As BxChipWorkDataSettings)
        Dim errorMessage As New StringBuilder
        ' The mask is recomputed here instead of being passed in, so the text matches the current
        ' invalid-block state, with one localized line for each set bit.
        Dim restrictions As Integer = Me.CheckInvalidBlockRestrictions(chipWorkDataSettings)
        If (restrictions And 1) <> 0 Then
            errorMessage.AppendLine(Localizer.StringProvider.Strings.Chip.Errors.InvalidBlocksInRequiredValidArea)
        End If

        If (restrictions And 2) <> 0 Then
            errorMessage.AppendLine(Localizer.StringProvider.Strings.Chip.Errors.TooManyInvalidBlocksInUserArea)
        End If

        If (restrictions And 4) <> 0 Then
            errorMessage.AppendLine(Localizer.StringProvider.Strings.Chip.Errors.TooManyInvalidBlocksInDevice)
        End If

        MsgBox(errorMessage.ToString())
    End Sub

    ''' <summary>
    ''' Scans the blocks in list order and returns the inclusive EndAddress of the first block whose
    ''' StartAddress..EndAddress range contains the offset, or -1 if no block covers it. For
    ''' example, with generated 1024-word blocks, offset 1500 lies in block 1 (1024..2047) and
    ''' returns 2047.
    ''' </summary>
    Public Function GetBlockEndAddress(ByVal AddressOffset As Long) As Long
        If Not mBlocks Is Nothing Then
            For i As Integer = 0 To mBlocks.Count - 1
                If AddressOffset >= mBlocks.Item(i).StartAddress _
                    AndAlso AddressOffset <= mBlocks.Item(i).EndAddress Then
                    Return mBlocks.Item(i).EndAddress
                End If
            Next
        End If
        Return -1
    End Function
#End Region

    ''' <summary>
    ''' Private, so a structure cannot be built without a structure ID.
    ''' </summary>
    Private Sub New()
        'do not create a new instance here
    End Sub

    Public Sub New(ByVal blockStructureID As Integer, Optional ByVal blockCount As Integer = 0,
                   Optional ByVal wordsPerBlock As Integer = 0)
        Dim mDb As DBAccess = DBAccess.GetInstance(Database.DataBaseEnum.ChipDb)

        Dim sql As String = "SELECT * FROM ChipBlockStructure cbs WHERE cbs.ChipBlockStructureID = " & blockStructureID
        Dim rv As DataTable = mDb.GetDataTable(sql)

        ' Row 0 is read directly, so the ID must exist in ChipBlockStructure. An empty result
        ' throws here.
        mBlockStructureName = rv.Rows.Item(0).Item("BlockStructureName").ToString

        sql = "SELECT * FROM ChipBlockStructure cbs, ChipBlock cb "
        sql += "WHERE cbs.ChipBlockStructureID = cb.ChipBlockStructureID "
        sql += "  AND cbs.ChipBlockStructureID = " & blockStructureID
        ' Ordering by BlockNumber makes the collection order follow the database numbering.
        sql += " ORDER BY cb.BlockNumber"

        rv = mDb.GetDataTable(sql)

        Dim blockNmbr As Integer
        If rv.Rows.Count > 0 Then
            blockNmbr = 0
            For Each row As DataRow In rv.Rows
                Dim block As New BxBlock
                ' The database numbers blocks from 1, and subtracting 1 makes BlockNumber
                ' zero-based, so database block 1 becomes block 0.
                block.BlockNumber = CInt(row("BlockNumber")) - 1
                block.BlockName = row("BlockName").ToString
                ' Addresses are read as Long, so they may exceed the Integer range.
                block.StartAddress = CLng(row("StartAddress"))
                block.EndAddress = CLng(row("EndAddress"))
                mBlocks.Add(block)
                blockNmbr += 1
            Next
        ElseIf wordsPerBlock > 0 Then
            ' Without database rows, blocks are generated back to back from address 0. With
            ' wordsPerBlock 1024, block 0 spans 0..1023 and block 1 spans 1024..2047. If there are
            ' no rows and wordsPerBlock is 0 or less, Blocks stays empty.
            Dim startAddress As Long
            For i As Integer = 0 To blockCount - 1
                Dim block As New BxBlock
                block.BlockNumber = i
                block.BlockName = "Block " & i.ToString
                block.StartAddress = startAddress
                block.EndAddress = startAddress + wordsPerBlock - 1
                Me.mBlocks.Add(block)
                startAddress += wordsPerBlock
            Next
        End If
    End Sub


End Class

Public Class BxBlock
    Public BlockName As String
    Public BlockNumber As Integer
    ''' <summary>
    ''' StartAddress and EndAddress are both inclusive, as shown by start + wordsPerBlock - 1 in the
    ''' constructor and the &lt;= test in GetBlockEndAddress.
    ''' </summary>
    Public StartAddress As Long
    Public EndAddress As Long
End Class
End Namespace
