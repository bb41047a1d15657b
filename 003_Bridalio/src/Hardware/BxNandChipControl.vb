' A NAND options panel that lets the user choose invalid-block handling and spare-area usage from
' localized combo boxes, and shows the user-area range that results. The constructor fills both
' lists with BxIdObject items keyed by enum value, and the two properties map between those items
' and the enums. Changing invalid-block handling shows or hides the block-check controls. Changing
' spare-area usage or either user-area block number rebuilds the user-area label. The size fields
' are plain public fields, so the caller must set them before the label shows real addresses, and
' assigning them does not refresh the label by itself.
Namespace Hardware
Public Class BxNandChipControl

    ''' <summary>
    ''' Block sizes in words, with and without the spare area; UpdateUserAreaText picks one of them
    ''' according to spare-area usage. Both start at 0, which makes every computed address and size
    ''' 0 until they are set.
    ''' </summary>
    Public WordsPerBlock, WordsPerBlockWithoutSpare As Long
    Public BitsPerAddress As Integer

    Public Sub New()
        Me.InitializeComponent()

        For Each InvalidBlockManagment As BxInvalidBlockManagement In [System].Enum.GetValues(GetType(BxInvalidBlockManagement))
            Dim text As String = ""
            ' The enum name is the display text for any member without a localized case below.
            text = InvalidBlockManagment.ToString()
            Select Case InvalidBlockManagment

                Case BxInvalidBlockManagement.SkipIB
                    text = Bridalio.Localizer.StringProvider.Strings.Chip.Options.Nand.SkipIB
                Case BxInvalidBlockManagement.UseAllBlocks
                    text = Bridalio.Localizer.StringProvider.Strings.Chip.Options.Nand.UseAllBlocks
            End Select
            ' Each item carries the member's integer value as its ID, so the property setters can
            ' find it again by comparing IDs.
            cboInvalidBlockManagement.Items.Add(New Bridalio.[Shared].BxIdObject(text, CInt(InvalidBlockManagment)))
        Next
        For Each SpareAreaUsage As BxSpareAreaUsage In [System].Enum.GetValues(GetType(BxSpareAreaUsage))
            Dim text As String = ""
            text = SpareAreaUsage.ToString()
            Select Case SpareAreaUsage

                Case BxSpareAreaUsage.ECCHammingBySamsung
                    text = Bridalio.Localizer.StringProvider.Strings.Chip.Options.Nand.ECCHammingBySamsung
                Case BxSpareAreaUsage.UserData
                    text = Bridalio.Localizer.StringProvider.Strings.Chip.Options.Nand.UserData
                Case BxSpareAreaUsage.DontUseSpareArea
                    text = Bridalio.Localizer.StringProvider.Strings.Chip.Options.Nand.DontUseSpareArea
            End Select
            cboSpareAreaUsage.Items.Add(New Bridalio.[Shared].BxIdObject(text, CInt(SpareAreaUsage)))
        Next
    End Sub

    Public Property NandSpareAreaUsage() As BxSpareAreaUsage
        Get
            ' With nothing selected, the getter falls back to ECCHammingBySamsung, so
            ' UpdateUserAreaText then uses the block size without spare.
            If Not (cboSpareAreaUsage.SelectedItem Is Nothing) Then
                Return CType(DirectCast(cboSpareAreaUsage.SelectedItem, Bridalio.[Shared].BxIdObject).ID, BxSpareAreaUsage)
            End If
            Return BxSpareAreaUsage.ECCHammingBySamsung
        End Get
        Set(ByVal value As BxSpareAreaUsage)
            ' Selects the first item whose ID equals the value; if none matches, the current
            ' selection stays unchanged.
            For Each o As Object In cboSpareAreaUsage.Items
                Dim Item As Bridalio.[Shared].BxIdObject
                Item = DirectCast(o, Bridalio.[Shared].BxIdObject)
                If Item.ID = value Then
                    cboSpareAreaUsage.SelectedItem = Item
                    Exit For
                End If
            Next
        End Set
    End Property

    Public Property InvalidBlockManagment() As BxInvalidBlockManagement
        Get
            Return CType(DirectCast(cboInvalidBlockManagement.SelectedItem, Bridalio.[Shared].BxIdObject).ID, BxInvalidBlockManagement)
        End Get
        Set(ByVal value As BxInvalidBlockManagement)
            For Each o As Object In cboInvalidBlockManagement.Items
                Dim Item As Bridalio.[Shared].BxIdObject
                Item = DirectCast(o, Bridalio.[Shared].BxIdObject)
                If Item.ID = value Then
                    cboInvalidBlockManagement.SelectedItem = Item
                    Exit For
                End If
            Next
            ' Called directly because assigning the already selected item raises no
            ' SelectedIndexChanged, yet the visibility and label must still match the value.
            UpdateControls()
        End Set
    End Property

    Private Sub cboInvalidBlockManagement_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvalidBlockManagement.SelectedIndexChanged
        UpdateControls()
    End Sub

    Private Sub UpdateControls()
        ' Only SkipIB shows the valid-block and invalid-block limit controls; every other choice
        ' hides them.
        Dim visible As Boolean = Me.InvalidBlockManagment = BxInvalidBlockManagement.SkipIB

        chkCheckForRequiredValidBlockArea.Visible = visible
        numRequiredValidBlockAreaStartBlock.Visible = visible
        numRequiredValidBlockAreaNumberOfBlocks.Visible = visible

        lblAllowedInvalidBlocks.Visible = visible

        chkCheckForMaxInvalidBlocksInUserArea.Visible = visible
        numAllowedNumberOfInvalidBlocksInUserArea.Visible = visible

        chkCheckForMaxInvalidBlocksInDevice.Visible = visible
        numAllowedNumberOfInvalidBlocksInDevice.Visible = visible

        UpdateUserAreaText()
    End Sub

    Private Sub numUserAreaStartBlock_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numUserAreaStartBlock.ValueChanged
        UpdateUserAreaText()
    End Sub

    Private Sub numUserAreaNumberOfBlocks_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numUserAreaNumberOfBlocks.ValueChanged
        UpdateUserAreaText()
    End Sub

    Private Sub cboSpareAreaUsage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSpareAreaUsage.SelectedIndexChanged
        UpdateUserAreaText()
    End Sub

    Private Sub UpdateUserAreaText()
        Dim sparearea As BxSpareAreaUsage = Me.NandSpareAreaUsage
        Dim userareastart, userareasize As Long

        ' Any other spare-area value leaves start and size at 0. Example: start block 2, 3 blocks
        ' and 1024 words per block give a start of 2048 (800h) and a size of 3072 words, so the
        ' range reads 800h-13FFh.
        Select Case sparearea
            Case BxSpareAreaUsage.ECCHammingBySamsung, BxSpareAreaUsage.DontUseSpareArea
                userareastart = numUserAreaStartBlock.LongValue * WordsPerBlockWithoutSpare
                userareasize = numUserAreaNumberOfBlocks.LongValue * WordsPerBlockWithoutSpare
            Case BxSpareAreaUsage.UserData
                userareastart = numUserAreaStartBlock.LongValue * WordsPerBlock
                userareasize = numUserAreaNumberOfBlocks.LongValue * WordsPerBlock
        End Select

        Dim UAstring As String = Bridalio.Localizer.StringProvider.Strings.Chip.Options.Nand.UserArea & " ("
        ' A zero size leaves out the hex range, because start+size-1 would fall before the start,
        ' and only the byte count is shown.
        If userareasize > 0 Then
            UAstring += String.Concat(Format(userareastart, "X"), "h-", Format(userareastart + userareasize - 1, "X"), "h, ")
        End If
        ' The word count times BitsPerAddress gives bits, shown as bytes. While that field is
        ' 0, the size reads zero.
        UAstring += Bridalio.[Shared].BxByteNumberString.GetNumberString(userareasize * Me.BitsPerAddress \ 8, Bridalio.[Shared].BxByteNumberString.ByteNumberStringFormat.BytesWithUnit, True)
        UAstring += String.Concat(Bridalio.Localizer.StringProvider.Strings.Common.Byte_, ")")
        lblUserArea.Text = UAstring
    End Sub
End Class
End Namespace
