' Keeps one shared, lazily built list of common memory sizes in ascending order and can load them
' into a ComboBox for display. The list is created and filled on the first read of
' StandardMemorySizes. Callers all receive the same Collection instance, so any change made to it
' also shows up in combo boxes filled later.
Namespace [Shared].BxTypes
    Public Class BxUsualChipMemorySizes
        Private Shared mStandardMemorySizes As System.Collections.ObjectModel.Collection(Of Integer)

        Public Shared ReadOnly Property StandardMemorySizes() As System.Collections.ObjectModel.Collection(Of Integer)
            Get
                If mStandardMemorySizes Is Nothing Then
                    mStandardMemorySizes = New System.Collections.ObjectModel.Collection(Of Integer)
                    ' Runs only while the field is Nothing, so the list is built once and then
                    ' reused.
                    FillMemorySizes()
                End If
                Return mStandardMemorySizes
            End Get
        End Property

        Public Shared Sub FillComboBox(ByVal combobox As ComboBox)
            combobox.Items.Clear()
            For Each s As Integer In StandardMemorySizes
                ' Each entry is multiplied by 8 as a Long before formatting, because the largest
                ' entry, 1073741824, times 8 is above Integer.MaxValue.
                Dim display As String = Bridalio.Shared.BxByteNumberString.GetNumberString(s * 8L, BxByteNumberString.ByteNumberStringFormat.BytesWithBitsInParenthesis, False)
                ' Every item gets the id 0, so a selection can only be told apart by its index or
                ' its text.
                combobox.Items.Add(New Bridalio.Shared.BxIdObject(display, 0))
            Next
        End Sub

        Private Shared Sub FillMemorySizes()
            ' Clearing first keeps a repeated call from adding the sizes twice.
            mStandardMemorySizes.Clear()
            mStandardMemorySizes.Add(16)
            mStandardMemorySizes.Add(32)
            mStandardMemorySizes.Add(64)
            mStandardMemorySizes.Add(128)
            mStandardMemorySizes.Add(256)
            mStandardMemorySizes.Add(512)
            mStandardMemorySizes.Add(1024) ' 1k
            ' Sizes that are not powers of two sit between their neighbours so the list stays
            ' sorted.
            mStandardMemorySizes.Add(2040)
            mStandardMemorySizes.Add(2048) ' 2k
            mStandardMemorySizes.Add(4096) ' 4k
            mStandardMemorySizes.Add(8184)
            mStandardMemorySizes.Add(8192) ' 8k
            mStandardMemorySizes.Add(12288) ' 12k
            mStandardMemorySizes.Add(14336) ' 14k
            mStandardMemorySizes.Add(16384) ' 16k
            mStandardMemorySizes.Add(20480) ' 20k
            mStandardMemorySizes.Add(32760)
            mStandardMemorySizes.Add(32768) ' 32k
            mStandardMemorySizes.Add(65536) ' 64k
            mStandardMemorySizes.Add(131072) ' 128k
            mStandardMemorySizes.Add(262144) ' 256k

            mStandardMemorySizes.Add(393216) ' 384k
            mStandardMemorySizes.Add(524288) ' 512k

            mStandardMemorySizes.Add(1048576) '  1 MB
            mStandardMemorySizes.Add(2097152) '  2 MB
            mStandardMemorySizes.Add(4194304) '  4 MB
            mStandardMemorySizes.Add(8388608) '  8 MB
            mStandardMemorySizes.Add(16777216) ' 16 MB
            mStandardMemorySizes.Add(33554432) ' 32 MB
            mStandardMemorySizes.Add(67108864) ' 64 MB
            mStandardMemorySizes.Add(134217728) '128 MB
            mStandardMemorySizes.Add(268435456) '256 MB
            mStandardMemorySizes.Add(536870912) '512 MB
            mStandardMemorySizes.Add(1073741824) ' 1 GByte
        End Sub

    End Class
End Namespace
