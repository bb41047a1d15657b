Namespace [Shared]
Public Class HiLo

    ''' <summary>
    ''' Shared across all callers of GetHiLoCalc and filled lazily by its first call.
    ''' </summary>
    Private Shared _hiloInstance As HiLoCalc
    ''' <summary>
    ''' The first call creates the HiLoCalc and every later call returns that same instance.
    ''' </summary>
    Public Shared Function GetHiLoCalc() As HiLoCalc
        If IsNothing(_hiloInstance) Then
            _hiloInstance = New HiLoCalc()
        End If

        Return _hiloInstance
    End Function


    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these one-line helpers.
    ''' </summary>
    <DebuggerStepThrough()> _
    Public Shared Function LoByte(ByVal Value As Long) As Byte
        ' The mask keeps bits 0 to 7, so the result is always 0 to 255 and CByte cannot overflow,
        ' even for negative input; for example, -1 And 255 gives 255.
        Return CByte(Value And &HFF&)
    End Function

    ''' <summary>
    ''' CLSCompliant(False) marks overloads whose signatures use unsigned types.
    ''' </summary>
    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function LoByte(ByVal Value As ULong) As Byte
        Return CByte(Value And &HFFUL)
    End Function

    <DebuggerStepThrough()> _
    Public Shared Function LoByte(ByVal Value As Integer) As Byte
        Return CByte(Value And &HFF)
    End Function

    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function LoByte(ByVal Value As UInteger) As Byte
        Return CByte(Value And &HFFUL)
    End Function

    <DebuggerStepThrough()> _
    Public Shared Function LoByte(ByVal Value As Short) As Byte
        ' The Integer literal widens the Short before masking, which still leaves only the low
        ' eight bits.
        Return CByte(Value And &HFF%)
    End Function

    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function LoByte(ByVal Value As UShort) As Byte
        Return CByte(Value And &HFFUS)
    End Function

    <DebuggerStepThrough()> _
    Public Shared Function HiByte(ByVal Value As Long) As Byte
        ' In Visual Basic, >> binds tighter than And, so this is (Value >> 8) And &HFF. For
        ' example, &H1234 gives &H12. A negative Long shifts in sign bits, which the mask removes,
        ' so -1 gives 255.
        Return CByte(Value >> 8 And &HFF&)
    End Function

    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function HiByte(ByVal Value As ULong) As Byte
        Return CByte(Value >> 8 And &HFFUL)
    End Function

    <DebuggerStepThrough()> _
    Public Shared Function HiByte(ByVal Value As Integer) As Byte
        Return CByte(Value >> 8 And &HFF)
    End Function

    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function HiByte(ByVal Value As UInteger) As Byte
        Return CByte(Value >> 8 And &HFFUL)
    End Function

    <DebuggerStepThrough()> _
    Public Shared Function HiByte(ByVal Value As Short) As Byte
        Return CByte(Value >> 8 And &HFF%)
    End Function

    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function HiByte(ByVal Value As UShort) As Byte
        Return CByte(Value >> 8 And &HFFUS)
    End Function
    ' *****************************
    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function LoWord(ByVal Value As Long) As UShort
        ' Masking to 16 bits before CUShort keeps the value in 0 to 65535; for example, &H12345678
        ' gives &H5678.
        Return CUShort(Value And &HFFFF&)
    End Function

    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function LoWord(ByVal Value As ULong) As UShort
        Return CUShort(Value And &HFFFFUL)
    End Function

    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function LoWord(ByVal Value As Integer) As UShort
        ' The unsuffixed &HFFFF is an Integer literal with the value 65535, not -1, so the upper
        ' 16 bits are cleared.
        Return CUShort(Value And &HFFFF)
    End Function

    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function LoWord(ByVal Value As UInteger) As UShort
        Return CUShort(Value And &HFFFFUI)
    End Function

    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function HiWord(ByVal Value As Long) As UShort
        Return CUShort(Value >> 16 And &HFFFF&)
    End Function

    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function HiWord(ByVal Value As ULong) As UShort
        Return CUShort(Value >> 16 And &HFFFFUL)
    End Function

    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function HiWord(ByVal Value As Integer) As UShort
        ' Shift then mask gives bits 16 to 31; for example, &H12345678 gives &H1234, and -1 gives
        ' 65535.
        Return CUShort(Value >> 16 And &HFFFF)
    End Function

    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function HiWord(ByVal Value As UInteger) As UShort
        Return CUShort(Value >> 16 And &HFFFFUI)
    End Function

    ' *****************************
    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function LoDWord(ByVal Value As Long) As UInteger
        ' &HFFFFFFFF& is the Long value 4294967295, so the result fits a UInteger for any input,
        ' including negative values.
        Return CUInt(Value And &HFFFFFFFF&)
    End Function

    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function LoDWord(ByVal Value As ULong) As UInteger
        Return CUInt(Value And &HFFFFFFFFUL)
    End Function

    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function HiDWord(ByVal Value As Long) As UInteger
        ' The arithmetic shift of a negative Long fills with sign bits, and the mask cuts them off
        ' before CUInt.
        Return CUInt(Value >> 32 And &HFFFFFFFF&)
    End Function

    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function HiDWord(ByVal Value As ULong) As UInteger
        Return CUInt(Value >> 32 And &HFFFFFFFFUL)
    End Function
    ' *****************************
    <DebuggerStepThrough()> _
    Public Shared Function MakeShort(ByVal HiByte As Byte, ByVal LoByte As Byte) As Short
        ' Takes the high byte first, unlike MakeWord. MakeShort(&H12, &H34) gives &H1234. A high
        ' byte of &H80 or more sets the sign bit, so MakeShort(&HFF, &HFF) gives -1.
        Return CShort(HiByte) << 8 Or LoByte
    End Function

    ' *****************************
    <DebuggerStepThrough()> _
    <CLSCompliant(False)> _
    Public Shared Function MakeWord(ByVal LoByte As Byte, ByVal HiByte As Byte) As UShort
        ' Takes the low byte first. The shifted high byte is at most &HFF00, so the Or stays
        ' within 16 bits and CUShort cannot overflow. MakeWord(&H34, &H12) gives &H1234.
        Return CUShort(CUInt(CUShort(HiByte) << 8) Or CUInt(LoByte))
    End Function
End Class
End Namespace
