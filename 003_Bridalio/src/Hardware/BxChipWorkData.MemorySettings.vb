Imports Bridalio.Hardware.BxChipMemory
Imports Bridalio.DataBase
Imports System.ComponentModel

Namespace Hardware

    ''' <summary>Definition of the methods of the chip memory</summary>
    Public Class BxChipMemorySettings

        ''' <summary>
        ''' Owning chip memory. Every clamp and byte conversion below uses its bounds and
        ''' BitsPerAddress, so it must be set before any address member is used.
        ''' </summary>
        Private mChipMemory As BxChipMemory

        ''' <summary>Denotes whether chip memory of this type should be used for holding data</summary>
        Public UseChipMemory As Boolean = True

        ''' <summary>Denotes whether to use only a specific start and end address inside the chip memory for holding data.</summary>
        Public UseSpecificChipMemoryArea As Boolean = False

        ''' <summary>Denotes whether to use only a specific start address inside the data buffer for holding data (that is, only those and the following bytes in the data buffer are included in this area).</summary>
        Public UseSpecificBufferArea As Boolean = False

        ''' <summary>
        ''' RealTimeClock will be sychronized with UserSpecificDateTime
        ''' </summary>
        Public RealTimeClockDateTimeOption As BxTimeKeeperDateTimeOption = BxTimeKeeperDateTimeOption.NoChanges

        ''' <summary>
        ''' Captured when the settings object is constructed, not when the clock is written.
        ''' </summary>
        Public RealTimeClockDateTime As DateTime = DateTime.Now

        Public RealTimeClockCalibration As Integer

        Private mChipMemoryFirstUsedWordAddress As Long
        Private mChipMemoryLastUsedWordAddress As Long

        Private mBufferFirstUsedWordAddress As Long

        ''' <summary>True if a sector is to be protected.</summary>
        Private mSectorProtection() As Integer

        ''' <summary>
        ''' Hidden so that settings cannot be created without a chip memory; from outside, only the
        ''' public constructor can create them.
        ''' </summary>
        Private Sub New()
            ' For internal use only.
        End Sub

        Private mDB As DBAccess = DBAccess.GetInstance(DataBaseEnum.ChipDb)

        Public Sub New(ByVal ChipMemory As BxChipMemory)
            mChipMemory = ChipMemory

            ' Default memory use
            If (mChipMemory.MemoryIsOTP And mChipMemory.NonOTPMemoryAreaAvailable) Then
                ' An OTP memory that also has a non-OTP area starts out unused; every other memory
                ' starts in use.
                UseChipMemory = False
            Else
                UseChipMemory = True
            End If

            ' Default chip memory address area (whole chip)
            mChipMemoryFirstUsedWordAddress = mChipMemory.ChipMemoryFirstWordAddress
            mChipMemoryLastUsedWordAddress = mChipMemory.ChipMemoryLastWordAddress

            ' Default buffer area (whole buffer)
            mBufferFirstUsedWordAddress = mChipMemory.BufferStandardFirstWordAddress

            ' In the special case of the JTAG ext data memory, and the commodores and SAM7, the base address will be
            ' changed in the initialization call of chip after creating the settings class
            ' This sets the various UserSettings part variables to values, and can be overridden by the default data
            ' programming code, or by the user settings, hence necessary in such a way.
            SetChipMemoryFirstUsedWordAddress(0, True)
            ' Due to the above set, the determination of the correct LUA in the next row will be wrong, so re-set.
            mChipMemoryLastUsedWordAddress = mChipMemory.ChipMemoryLastWordAddress

            ' One entry per block of the memory, all zero. A memory with no blocks gets an empty
            ' array.
            ReDim mSectorProtection(ChipMemory.BlockStructure.Blocks.Count - 1)
        End Sub

        ''' <summary>Copy the class and create a new instance with the same properties
        ''' </summary>
        Public Function Clone() As BxChipMemorySettings
            ' The constructor sizes the sector array for the same memory and sets the defaults,
            ' which the lines below then overwrite.
            Dim NewSettings As New BxChipMemorySettings(mChipMemory)

            NewSettings.BufferFirstUsedWordAddress = BufferFirstUsedWordAddress

            ' Both addresses are clamped again to the chip range, so a value stored with
            ' CheckRange False is not carried over as is.
            NewSettings.SetChipMemoryFirstUsedWordAddress(Me.ChipMemoryFirstUsedWordAddress, True)
            NewSettings.SetChipMemoryLastUsedWordAddress(Me.ChipMemoryLastUsedWordAddress, True)

            NewSettings.UseChipMemory = Me.UseChipMemory
            NewSettings.UseSpecificBufferArea = Me.UseSpecificBufferArea
            NewSettings.UseSpecificChipMemoryArea = Me.UseSpecificChipMemoryArea
            NewSettings.RealTimeClockDateTimeOption = Me.RealTimeClockDateTimeOption
            NewSettings.RealTimeClockDateTime = Me.RealTimeClockDateTime
            NewSettings.RealTimeClockCalibration = Me.RealTimeClockCalibration

            ' Copies element by element into the clone's own array. This throws if this array was
            ' replaced with one longer than the memory's block count.
            Array.Copy(Me.SectorProtection, NewSettings.SectorProtection, Me.SectorProtection.Length)

            Return NewSettings
        End Function

        Public ReadOnly Property ChipMemory() As BxChipMemory
            Get
                Return mChipMemory
            End Get
        End Property

        ''' <summary>Return the byte address in the data of the memory part that contains the first byte to be used.</summary>
        Public ReadOnly Property BufferFirstUsedByteAddress_RoundedUp() As Long
            Get
                ' Example: word 3 at 12 bits per address is 36 bits, which is 4.5 bytes, rounded
                ' up to byte 5.
                Return Math.Ceiling(mBufferFirstUsedWordAddress * mChipMemory.BitsPerAddress / 8)
            End Get
        End Property

        ''' <summary>True if a sector is to be protected (auto setup).</summary>
        Public Property SectorProtection() As Integer()
            Get
                ' Getter and setter hand over the array itself, so changes by the caller change
                ' these settings. The setter does no length check.
                Return mSectorProtection
            End Get
            Set(ByVal value As Integer())
                mSectorProtection = value
            End Set
        End Property

        ''' <summary>Return the word address within the data buffer of the memory part that contains the first data byte/word to be used.</summary>
        Public Property BufferFirstUsedWordAddress() As Long
            Get
                Return mBufferFirstUsedWordAddress
            End Get
            Set(ByVal value As Long)
                mBufferFirstUsedWordAddress = value
            End Set
        End Property

        '''<summary>Set the buffer byte address within the data buffer of the memory part that contains the first data byte/word to be used.</summary>
        Public Sub SetBufferFirstUsedByteAddress(ByVal byteAddress As Long)
            ' The division is floating point and CLng rounds to even: at 16 bits per address, byte
            ' 5 gives word 2 and byte 7 gives word 4.
            mBufferFirstUsedWordAddress = CLng(byteAddress * 8 / mChipMemory.BitsPerAddress)
        End Sub

        ''' <summary>Return the address within the data buffer of the memory part that contains the last data byte/word to be used.</summary>
        Public ReadOnly Property BufferLastUsedWordAddress() As Long
            Get
                ' The buffer area has the same word count as the chip area. Example: chip words
                ' 0x100 to 0x1FF with buffer start 0x1000 end at buffer word 0x10FF.
                Return BufferFirstUsedWordAddress + (ChipMemoryLastUsedWordAddress - ChipMemoryFirstUsedWordAddress)
            End Get
        End Property

        ''' <summary>Return the byte address in the data of the memory part that contains the last byte to be used.</summary>
        Public ReadOnly Property BufferLastUsedByteAddress_RoundedUp() As Long
            Get
                ' Last byte touched by the last word. Example: at 16 bits, word 0x7F gives 0x80 *
                ' 2 - 1 = 0xFF; at 12 bits, word 2 gives ceiling(4.5) - 1 = 4.
                Return Math.Ceiling((BufferLastUsedWordAddress + 1) * mChipMemory.BitsPerAddress / 8) - 1
            End Get
        End Property

        ''' <summary>The address of the first (word/byte) programming address within the chip memory.
        ''' Data will be taken from the buffer starting at this index.</summary>
        ''' <remarks>Range check is done.</remarks>
        Public ReadOnly Property ChipMemoryFirstUsedWordAddress() As Long
            Get
                ' Clamped only when set through SetChipMemoryFirstUsedWordAddress with CheckRange
                ' True; otherwise any value, even a negative one, can come back.
                Return mChipMemoryFirstUsedWordAddress
            End Get
        End Property

        ''' <summary>Return the byte address in the TargetMemory of the memory part that contains the first byte ot be used.</summary>
        Public ReadOnly Property ChipMemoryFirstUsedByteAddress() As Integer
            Get
                ' The Integer conversion rounds to even, not up: at 12 bits, word 3 gives 4.5,
                ' returned as 4. Results beyond the Integer range throw.
                Return mChipMemoryFirstUsedWordAddress * mChipMemory.BitsPerAddress / 8
            End Get
        End Property

        ''' <summary>The last (word) address within the chip memory for programming or reading data.</summary>
        ''' <remarks>Range is checked.</remarks>
        Public Property ChipMemoryLastUsedWordAddress() As Long
            Get
                Return mChipMemoryLastUsedWordAddress
            End Get
            Set(ByVal value As Long)
                ' Range check
                mChipMemoryLastUsedWordAddress = Math.Min(mChipMemory.ChipMemoryLastWordAddress, Math.Max(mChipMemory.ChipMemoryFirstWordAddress, value))
            End Set
        End Property

        ''' <summary>Return the byte address in the data of the memory part that contains the last byte to be used.</summary>
        Public ReadOnly Property ChipMemoryLastUsedByteAddress() As Integer
            Get
                ' Last byte touched by the last chip word. Example: at 16 bits, word 0x7F gives
                ' 0xFE + 2 - 1 = 0xFF.
                Return Math.Ceiling(mChipMemoryLastUsedWordAddress * mChipMemory.BitsPerAddress / 8 + mChipMemory.BitsPerAddress / 8 - 1)
            End Get
        End Property

        ''' <summary>Set first used word address of chip memory, optionally with a range check</summary>
        Public Sub SetChipMemoryFirstUsedWordAddress(ByVal WordAddress As Long, Optional ByVal CheckRange As Boolean = True)
            If CheckRange Then
                ' Clamped into the whole chip memory range, e.g. with a range of 0 to 0x3FF, -5
                ' becomes 0 and 0x500 becomes 0x3FF. There is no check against the last used
                ' address.
                mChipMemoryFirstUsedWordAddress = Math.Min(mChipMemory.ChipMemoryLastWordAddress, Math.Max(mChipMemory.ChipMemoryFirstWordAddress, WordAddress))
            Else
                ' Stored unchecked, so the value may lie outside the chip memory.
                mChipMemoryFirstUsedWordAddress = WordAddress
            End If
        End Sub

        ''' <summary>Set last used word address of chip memory, optionally with a range check</summary>
        Public Sub SetChipMemoryLastUsedWordAddress(ByVal WordAddress As Long, Optional ByVal CheckRange As Boolean = True)
            If CheckRange Then
                ' Same clamp as for the first address, so first may still end up above last.
                mChipMemoryLastUsedWordAddress = Math.Min(mChipMemory.ChipMemoryLastWordAddress, Math.Max(mChipMemory.ChipMemoryFirstWordAddress, WordAddress))
            Else
                mChipMemoryLastUsedWordAddress = WordAddress
            End If
        End Sub

    End Class

End Namespace
