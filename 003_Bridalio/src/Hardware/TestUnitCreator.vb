' Builds assembler source text for a unit test of a chip method and puts it on the clipboard. The
' text sets up a stack pointer, then writes the chip's total byte count, the pin masks and pin
' numbers from a BxPinConnectionBx3240, and the method's sequence steps. It ends with the
' parameter bytes that the chip database returns for this method. For read methods, the byte count
' handed to the database is first repacked into a block count and block size. The generated text
' is only collected and copied here; nothing is assembled or sent to a device.
Imports Bridalio.[Shared]

Namespace Hardware
Public Class TestUnitCreator
    ''' <summary>
    ''' Requires SequenceAddress and SequenceData to hold at least SequenceSteps entries. The
    ''' database parameter array must have at least 31 bytes, since indices 0 to 30 are read.
    ''' </summary>
    Public Shared Sub GetTestUnitInit(ByVal ChipWorkData As BxChipWorkData, ByVal ChipMethod As BxMethod, _
        ByVal ProgrammerModell As BxDeviceModel)
        Dim DB As DBAccess = DBAccess.GetInstance(Database.DataBaseEnum.ChipDb)
        Dim PinConnText As New System.Text.StringBuilder
        Dim ChipCommand As Integer = 0
        Dim NumberOfBytes As Long
        Dim Index As Integer
        Dim ReadBlockSize As Integer
        Dim ParameterArray() As Byte
        ' Default byte count passed to the database; it is replaced below for read methods.
        NumberOfBytes = ChipWorkData.ChipData.TotalByteCount
        Dim PC As New BxPinConnectionBx3240(ChipWorkData, ProgrammerModell, "01.00")
        PinConnText.AppendLine("    MOV       SP,#080h            ; Stackpointer auf 80h")
        PinConnText.AppendLine()
        PinConnText.AppendLine(";PinConnect Daten:")
        ' The total byte count is split into four bytes, written from position 3 down to 0. "X3"
        ' pads each to three hex digits, so a byte AF is written as 0AFh, a literal that starts
        ' with a digit.
        PinConnText.AppendLine("    MOV Chip_Bytes3, #" & Format(Number.GetByteFromInteger(ChipWorkData.ChipData.TotalByteCount, 3), "X3") & "h")
        PinConnText.AppendLine("    MOV Chip_Bytes2, #" & Format(Number.GetByteFromInteger(ChipWorkData.ChipData.TotalByteCount, 2), "X3") & "h")
        PinConnText.AppendLine("    MOV Chip_Bytes1, #" & Format(Number.GetByteFromInteger(ChipWorkData.ChipData.TotalByteCount, 1), "X3") & "h")
        PinConnText.AppendLine("    MOV Chip_Bytes0, #" & Format(Number.GetByteFromInteger(ChipWorkData.ChipData.TotalByteCount, 0), "X3") & "h")

        PinConnText.AppendLine()
        PinConnText.AppendLine("    MOV VPPMaskOn, #" & Format(PC.VPPMaskOn, "X3") & "h")
        PinConnText.AppendLine("    MOV VPPMaskOff, #00h")
        PinConnText.AppendLine("    MOV VCCMaskOn, #" & Format(PC.VCCMaskOn, "X3") & "h")
        PinConnText.AppendLine("    MOV VCCMaskOff, #00h")
        PinConnText.AppendLine()
        ' Pin numbers are written in decimal through default string conversion, unlike the hex
        ' masks above.
        PinConnText.AppendLine("    MOV OEPinNumber, #" & PC.OEPinNumber)
        PinConnText.AppendLine("    MOV WEPinNumber, #" & PC.WEPinNumber)
        PinConnText.AppendLine("    MOV A14PinNumber, #" & PC.A14PinNumber)
        PinConnText.AppendLine("    MOV A15PinNumber, #" & PC.A15PinNumber)
        PinConnText.AppendLine("    MOV A18PinNumber, #" & PC.A18PinNumber)
        PinConnText.AppendLine("    MOV ResetPinNumber, #" & PC.ResetPinNumber)
        PinConnText.AppendLine("    MOV CE2PinNumber, #" & PC.CE2PinNumber)
        PinConnText.AppendLine("    MOV SpecificPin0, #" & PC.SpecificPin0)
        PinConnText.AppendLine("    MOV SpecificPin1, #" & PC.SpecificPin1)
        PinConnText.AppendLine()
        ' If GetNumberOfAddressBits returns n, AdrMax is n − 1. CByte throws OverflowException
        ' when that result falls outside 0..255, for example when n is 0.
        PinConnText.AppendLine(" MOV AdrMax, #" & CByte(Number.GetNumberOfAddressBits(ChipWorkData.ChipData.TotalByteCount) - 1))
        ' This conditional is emitted as text for the generated source and is not evaluated here.
        PinConnText.AppendLine("If AdrMax < #15 Then SETB AdrMaxLessThan15 Else CLR AdrMaxLessThan15")
        PinConnText.AppendLine()
        PinConnText.AppendLine(";Sequenzdaten")
        PinConnText.AppendLine("    MOV SequenceSteps, #" & ChipMethod.SequenceSteps)
        ' Each step fills three consecutive bytes through R0, starting at 232 + 3 × Index: the
        ' address high byte, the address low byte, then the data byte. Step 0 uses 232–234 and
        ' step 1 uses 235–237. No bytes are written when SequenceSteps is 0.
        For Index = 0 To ChipMethod.SequenceSteps - 1
            PinConnText.AppendLine("    MOV R0, #232+" & Index * 3)
            PinConnText.AppendLine("    MOV @R0, #" & Format(Number.GetByteFromInteger(ChipMethod.SequenceAddress(Index), 1), "X3") & "h")
            PinConnText.AppendLine("    INC R0")
            PinConnText.AppendLine("    MOV @R0, #" & Format(Number.GetByteFromInteger(ChipMethod.SequenceAddress(Index), 0), "X3") & "h")
            PinConnText.AppendLine("    INC R0")
            PinConnText.AppendLine("    MOV @R0, #" & Format(Number.GetByteFromInteger(ChipMethod.SequenceData(Index), 0), "X3") & "h")
            PinConnText.AppendLine()
        Next
        PinConnText.AppendLine(";Methodenparameter")
        ' For reads, the block count goes above bit 16 and the block size sits in the low bits.
        ' With 1000 total bytes, ReadBlockSize is 64 and Fix(1000 / 64) is 15, giving (15 << 16) +
        ' 64 = 983104. The block count is capped at 256, and chips smaller than 64 bytes use their
        ' whole size as one block.
        If ChipMethod.MethodType.Type = BxMethodTypes.ReadChip Then
            ReadBlockSize = CInt(Math.Min(64, ChipWorkData.ChipData.TotalByteCount))
            NumberOfBytes = (Math.Min(CInt(Fix(ChipWorkData.ChipData.TotalByteCount / ReadBlockSize)), 256) << 16) + ReadBlockSize
        End If

        ParameterArray = DB.GetChipParameterArray(ChipWorkData, ChipMethod, ChipCommand, NumberOfBytes, ProgrammerModell, BxUsbDeviceUtilities.GetLatestFirmwareVersion(5))
        ' The command byte is emitted behind a leading semicolon, so the generated line is a
        ' comment in the assembler source.
        PinConnText.AppendLine("    ;MOV CommandByte,	#" & Format(ParameterArray(0), "X3") & "h")
        PinConnText.AppendLine("    MOV MethodByte,	#" & Format(ParameterArray(1), "X3") & "h")
        PinConnText.AppendLine("    MOV BitsPerAddress,	#" & Format(ParameterArray(2), "X3") & "h")
        PinConnText.AppendLine("    MOV BytesPerPageH,	#" & Format(ParameterArray(3), "X3") & "h")
        PinConnText.AppendLine("    MOV BytesPerPageL,	#" & Format(ParameterArray(4), "X3") & "h")
        PinConnText.AppendLine("    MOV ChipAddress3,	#" & Format(ParameterArray(5), "X3") & "h")
        PinConnText.AppendLine("    MOV ChipAddress2,	#" & Format(ParameterArray(6), "X3") & "h")
        PinConnText.AppendLine("    MOV ChipAddress1,	#" & Format(ParameterArray(7), "X3") & "h")
        PinConnText.AppendLine("    MOV ChipAddress0,	#" & Format(ParameterArray(8), "X3") & "h")
        PinConnText.AppendLine("    MOV AddressCount3,	#" & Format(ParameterArray(9), "X3") & "h")
        PinConnText.AppendLine("    MOV AddressCount2,	#" & Format(ParameterArray(10), "X3") & "h")
        PinConnText.AppendLine("    MOV AddressCount1,	#" & Format(ParameterArray(11), "X3") & "h")
        PinConnText.AppendLine("    MOV AddressCount0,	#" & Format(ParameterArray(12), "X3") & "h")
        ' Indices 13–16 become the four bit parameters and indices 17–30 the fourteen byte
        ' parameters.
        For Index = 0 To 3
            PinConnText.AppendLine("    MOV BxMethodBitPar" & Index.ToString & ",	#" & Format(ParameterArray(13 + Index), "X3") & "h")
        Next
        For Index = 0 To 13
            PinConnText.AppendLine("    MOV BxMethodBytePar" & Index.ToString & ",	#" & Format(ParameterArray(17 + Index), "X3") & "h")
        Next
        PinConnText.AppendLine()
        PinConnText.AppendLine("    INC MaxRetryH")
        PinConnText.AppendLine("    INC MaxRetryL")

        ' WinForms clipboard calls must run on an STA thread, so this method has to be called from
        ' the UI thread.
        System.Windows.Forms.Clipboard.Clear()
        System.Windows.Forms.Clipboard.SetText(PinConnText.ToString)
        MsgBox("Die Anweisungen für den Unit Test wurden in den Zwischenspeicher kopiert!")

    End Sub
End Class
End Namespace
