' Builds the option settings for one chip variant from the chip database. The first constructor
' gets the chip ID from the variant ID and creates the work-data settings. It then adds one
' BxChipMemory for each ChipMemory row of that chip. The second constructor builds the same fresh
' object, then copies user choices from an earlier settings object. It copies them only when both
' objects have the same number of memories and each pair matches in name and address fields.
Namespace Hardware

    Public Class BxChipOptionSettings

        Sub New(chipVariantID As Integer)
            mDB = DBAccess.GetInstance(Database.DataBaseEnum.ChipDb)

            Dim chipID As Integer = mDB.GetChipIDFromChipVariantID(chipVariantID)
            ChipWorkDataSettings = New BxChipWorkDataSettings(chipVariantID, -1, "")

            'Create memories by ChipID
            Dim chipMemoryTable As DataTable = mDB.GetDataTable("SELECT ChipMemoryID FROM ChipMemory WHERE ChipID = " & CStr(chipID))
            ' Memories keep the row order of the query, and the copy constructor pairs them by
            ' index, so both instances depend on that order.
            For Each chipMemoryRow As DataRow In chipMemoryTable.Rows
                ChipMemories.Add(New BxChipMemory(chipID, CInt(chipMemoryRow("ChipMemoryID")), False))
            Next

        End Sub

        'copy ctor
        Sub New(chipVariantID As Integer, backupChipOptionSettings As BxChipOptionSettings)
            ' Runs the first constructor, so the memories and work-data settings come from the
            ' database before any backup values are applied.
            Me.New(chipVariantID)

            If backupChipOptionSettings Is Nothing Then Return
            ' When the memory counts differ, the constructor returns and the fresh defaults stay
            ' untouched.
            If backupChipOptionSettings.ChipMemories.Count <> Me.ChipMemories.Count Then Return

            Dim isEqual As Boolean = True
            For i As Integer = 0 To (backupChipOptionSettings.ChipMemories.Count - 1)
                If (backupChipOptionSettings.ChipMemories(i).Name <> Me.ChipMemories(i).Name) Then isEqual = False
                If (backupChipOptionSettings.ChipMemories(i).ChipMemoryFirstWordAddress <> Me.ChipMemories(i).ChipMemoryFirstWordAddress) Then isEqual = False
                If (backupChipOptionSettings.ChipMemories(i).ChipMemoryLastWordAddress <> Me.ChipMemories(i).ChipMemoryLastWordAddress) Then isEqual = False
                If (backupChipOptionSettings.ChipMemories(i).BufferStandardFirstWordAddress <> Me.ChipMemories(i).BufferStandardFirstWordAddress) Then isEqual = False

                ' A single mismatching memory is enough to keep all defaults, so the loop stops at
                ' the first one.
                If Not isEqual Then Exit For
            Next

            If Not isEqual Then Return

            'everything matches

            'get basic settings
            Me.ChipWorkDataSettings.SplitOption = backupChipOptionSettings.ChipWorkDataSettings.SplitOption

            'get memory settings
            For i As Integer = 0 To (backupChipOptionSettings.ChipMemories.Count - 1)
                Me.ChipMemories(i).UserSettings.UseChipMemory = backupChipOptionSettings.ChipMemories(i).UserSettings.UseChipMemory
                Me.ChipMemories(i).UserSettings.UseSpecificBufferArea = backupChipOptionSettings.ChipMemories(i).UserSettings.UseSpecificBufferArea
                Me.ChipMemories(i).UserSettings.UseSpecificChipMemoryArea = backupChipOptionSettings.ChipMemories(i).UserSettings.UseSpecificChipMemoryArea

                ' The first used addresses are copied whether or not the memory sizes match.
                Me.ChipMemories(i).UserSettings.SetChipMemoryFirstUsedWordAddress(backupChipOptionSettings.ChipMemories(i).UserSettings.ChipMemoryFirstUsedWordAddress, True)
                Me.ChipMemories(i).UserSettings.SetBufferFirstUsedByteAddress(backupChipOptionSettings.ChipMemories(i).UserSettings.BufferFirstUsedByteAddress_RoundedUp)

                ' The last used word address is restored only for equal word counts, for example
                ' 256 and 256; with 256 against 512 the new default stays.
                If (Me.ChipMemories(i).WordCount = backupChipOptionSettings.ChipMemories(i).WordCount) Then
                    Me.ChipMemories(i).UserSettings.SetChipMemoryLastUsedWordAddress(backupChipOptionSettings.ChipMemories(i).UserSettings.ChipMemoryLastUsedWordAddress, True)
                End If
            Next

        End Sub

        Public ChipWorkDataSettings As BxChipWorkDataSettings

        ''' <summary>
        ''' The list is created when the field is initialised, so the constructor can add to it
        ''' straight away.
        ''' </summary>
        Public ChipMemories As New Collections.ObjectModel.Collection(Of BxChipMemory)

        Private mDB As DBAccess

        Private mLastDataSourceFileInfo As System.IO.FileInfo
        Public Property LastDataSourceFileInfo() As System.IO.FileInfo
            Get
                Return mLastDataSourceFileInfo
            End Get
            Set(ByVal value As System.IO.FileInfo)
                mLastDataSourceFileInfo = value
            End Set
        End Property

    End Class
End Namespace
