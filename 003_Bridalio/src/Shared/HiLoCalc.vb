' Splits a 64-bit value into bytes, words and halves and joins them back by overlaying fields on
' the same eight bytes. Each method writes its input into the overlay and then reads another
' field, so each call overwrites the state the last one left. "Low" follows the machine's byte
' order, and on a little-endian machine Byte0 is the least significant byte.
Namespace [Shared]
<Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Explicit)> _
Public Structure HiLoCalc
    <Runtime.InteropServices.FieldOffset(0)> _
    Public Long0 As Long

    <Runtime.InteropServices.FieldOffset(0)> _
    Public Integer0 As Integer

    <Runtime.InteropServices.FieldOffset(4)> _
    Public Integer1 As Integer

    <Runtime.InteropServices.FieldOffset(0)> _
    Public Short0 As Short

    <Runtime.InteropServices.FieldOffset(2)> _
    Public Short1 As Short


    <Runtime.InteropServices.FieldOffset(4)> _
    Public Short2 As Short

    <Runtime.InteropServices.FieldOffset(6)> _
    Public Short3 As Short


    <Runtime.InteropServices.FieldOffset(0)> _
    Public Byte0 As Byte

    <Runtime.InteropServices.FieldOffset(1)> _
    Public Byte1 As Byte

    <Runtime.InteropServices.FieldOffset(2)> _
    Public Byte2 As Byte

    <Runtime.InteropServices.FieldOffset(3)> _
    Public Byte3 As Byte


    <Runtime.InteropServices.FieldOffset(4)> _
    Public Byte4 As Byte

    <Runtime.InteropServices.FieldOffset(5)> _
    Public Byte5 As Byte

    <Runtime.InteropServices.FieldOffset(6)> _
    Public Byte6 As Byte

    <Runtime.InteropServices.FieldOffset(7)> _
    Public Byte7 As Byte

    <Diagnostics.DebuggerStepThrough()> _
    Public Function LoByte(ByVal Value As Long) As Byte
        Long0 = Value
        Return Byte0
    End Function

    <Diagnostics.DebuggerStepThrough()> _
    Public Function HiByte(ByVal Value As Long) As Byte
        Long0 = Value
        Return Byte1
    End Function

    <Diagnostics.DebuggerStepThrough()> _
    Public Function LoWord(ByVal Value As Long) As Short
        Long0 = Value
        Return Short0
    End Function

    <Diagnostics.DebuggerStepThrough()> _
    Public Function HiWord(ByVal Value As Long) As Short
        Long0 = Value
        Return Short1
    End Function

    <Diagnostics.DebuggerStepThrough()> _
    Public Function LoInt32(ByVal Value As Long) As Integer
        Long0 = Value
        ' Integer0 is signed, so &HFFFFFFFF gives -1.
        Return Integer0
    End Function

    <Diagnostics.DebuggerStepThrough()> _
    Public Function HiInt32(ByVal Value As Long) As Integer
        Long0 = Value
        Return Integer1
    End Function

    <Diagnostics.DebuggerStepThrough()> _
    Public Function MakeShort(ByVal LoByte As Byte, ByVal HiByte As Byte) As Short
        ' Only bytes 0 and 1 are written, and the other six keep earlier values without reaching
        ' the result.
        Byte0 = LoByte
        Byte1 = HiByte
        Return Short0
    End Function

    <Diagnostics.DebuggerStepThrough()> _
    Public Function MakeInt32(ByVal LoWord As Short, ByVal HiWord As Short) As Integer
        Short0 = LoWord
        Short1 = HiWord
        Return Integer0
    End Function

    <Diagnostics.DebuggerStepThrough()> _
    Public Function MakeLong(ByVal LoInt32 As Integer, ByVal HiInt32 As Integer) As Long
        ' On a little-endian machine, MakeLong(1, 2) gives 2 * 2^32 + 1 = 8589934593.
        Integer0 = LoInt32
        Integer1 = HiInt32
        Return Long0
    End Function

    <Diagnostics.DebuggerStepThrough()> _
    Public Function ExtractByte2(ByVal Value As Long) As Byte
        Long0 = Value
        Return Byte2
    End Function

    <Diagnostics.DebuggerStepThrough()> _
    Public Function ExtractByte3(ByVal Value As Long) As Byte
        Long0 = Value
        Return Byte3
    End Function

End Structure
End Namespace
