' Models one instruction of a code snippet program as a byte array whose byte 0 is the command
' code. The constructor sizes the array by command: 4 bytes, 8 bytes, or empty for NONE, LABEL and
' FUNCTION. The Insert methods then fill the operand slots: pin numbers, 8-bit values, a 32-bit
' data value, a two-byte jump target and register addresses. Registers are first kept as
' BxCodeVariable references and written into the bytes only by GetAndInsertVariableAddresses, so
' that call has to follow the assignment of the variables' final addresses. csAddress places the
' command in an address space counted in 4-byte steps.
Imports Microsoft.VisualBasic.Information
Imports Bridalio.Shared
Namespace Hardware
    ''' <summary>
    ''' Represents a Bridalio Microcontroller command code snippet command
    ''' </summary>
    Public Class BxCodesnippetCommand

        Private mCommand As BxCsCommands
        ''' <summary>
        ''' Address of this command in 4-byte units; GetFirstCsAddressBehind adds the command's own
        ''' length in those units to find the next address.
        ''' </summary>
        Public csAddress As Integer
        Public SourceCodeLineNumber As Integer
        Public SourceCodeCodeSnippet As BxIncludedCodeSnippet

        Public JumpTarget As BxCodesnippetCommand
        Public JumpType As BxCsJumpType
        Public CompareConstantTrue As Boolean
        Public CompareConstantFalse As Boolean


        ''' <summary>
        ''' Byte 0 holds the command code and, for CTRL, byte 1 holds the sub-command; the other
        ''' slots depend on the command and are set by the Insert methods.
        ''' </summary>
        Private mByteCode() As Byte
        ''' <summary>
        ''' Kept until GetAndInsertVariableAddresses copies their Address values into the byte code.
        ''' </summary>
        Private mRegister1, mRegister2 As BxCodeVariable

        Private Sub New()
            'only default contructor hidden
        End Sub


        ''' <summary>
        ''' Pin, single-register, jump, call, return and CTRL commands take 4 bytes. MOVD, the
        ''' compare-and-jump commands, the arithmetic-with-constant commands and WAIT take 8. NONE,
        ''' LABEL and FUNCTION take none, and an unlisted command shows a message and also gets an
        ''' empty array.
        ''' </summary>
        Friend Sub New(ByVal Command As BxCsCommands, Optional ByVal CtrlCommand As BxCsSpecialCommands = BxCsSpecialCommands.NONE)

            Dim byteCodeLength As Integer
            Select Case Command
                Case BxCsCommands.SETPIN, BxCsCommands.CLRPIN, BxCsCommands.JPHIGH, BxCsCommands.JPLOW, BxCsCommands.ICJANE, BxCsCommands.MOVR, BxCsCommands.STORE, BxCsCommands.LOAD, BxCsCommands.JUMP, BxCsCommands.CTRL, BxCsCommands.SL, BxCsCommands.SR, BxCsCommands.ADDR, BxCsCommands.SUBBR, BxCsCommands.ORLR, BxCsCommands.ANLR, BxCsCommands.XRLR
                    byteCodeLength = 4
                Case BxCsCommands.CALL, BxCsCommands.RET
                    byteCodeLength = 4
                Case BxCsCommands.MOVD, BxCsCommands.CMPJE, BxCsCommands.CMPJNE, BxCsCommands.CMPJER, BxCsCommands.CMPJNER, BxCsCommands.ADD, BxCsCommands.SUBB, BxCsCommands.ORL, BxCsCommands.ANL, BxCsCommands.XRL, BxCsCommands.WAIT
                    byteCodeLength = 8
                Case BxCsCommands.NONE, BxCsCommands.LABEL, BxCsCommands.FUNCTION
                    byteCodeLength = 0
                Case Else
                    MsgBox(String.Format("Die Anzahl der Codebytes für den Befehl {0} müssen noch definiert werden.", Command))
                    byteCodeLength = 0
            End Select
            ' For byteCodeLength = 0 this makes an empty array, not Nothing.
            ReDim mByteCode(byteCodeLength - 1)

            mCommand = Command
            If byteCodeLength > 0 Then
                ' Guarded because the empty array of a zero-length command has no byte 0.
                mByteCode(0) = Command
            End If
            If mCommand = BxCsCommands.CTRL Then
                ' Insert8BitValue and InsertPinNumber read this sub-command back to decide where
                ' their value goes.
                mByteCode(1) = CtrlCommand
            End If
        End Sub


        Public ReadOnly Property Command() As BxCsCommands
            Get
                Return mCommand
            End Get
        End Property

        ''' <summary>
        ''' Valid indexes run from 0 to ByteCodeCount - 1; any other index throws
        ''' IndexOutOfRangeException.
        ''' </summary>
        Default Public ReadOnly Property ByteCode(ByVal ByteNumber As Integer) As Byte
            Get
                Return mByteCode(ByteNumber)
            End Get
        End Property


        ''' <summary>
        ''' Gives 0 for zero-length commands as well, because the constructor leaves an empty array
        ''' there.
        ''' </summary>
        Public ReadOnly Property ByteCodeCount() As Integer
            Get
                If mByteCode Is Nothing Then Return 0
                Return mByteCode.Length
            End Get
        End Property


        Public Function GetByteCodeString() As String
            ' Each byte is rendered as two uppercase hex digits through the "{0:X2}, " pattern of
            ' the Formating helper.
            Return Formating.GetStringFromByteArray(mByteCode, "{0:X2}, ", -1)
        End Function


        ''' <summary>
        ''' Returns a separate array, so callers can change or keep it without touching this
        ''' command; a zero-length command yields an empty array.
        ''' </summary>
        Public Function GetByteCodeArrayCopy() As Byte()
            Dim ByteCode(mByteCode.Length - 1) As Byte
            Array.Copy(mByteCode, ByteCode, mByteCode.Length)
            Return ByteCode
        End Function

        ''' <summary>
        ''' Derived from the upper bound. A 4-byte command has upper bound 3 and CInt(0.75) gives 1.
        ''' An 8-byte command has 7 and CInt(1.75) gives 2. An empty command has -1 and CInt(-0.25)
        ''' gives 0, so a label shares the address of the command after it.
        ''' </summary>
        Friend Function GetFirstCsAddressBehind() As Integer
            If mByteCode Is Nothing Then
                Return csAddress
            Else
                Return csAddress + CInt(mByteCode.GetUpperBound(0) / 4)
            End If
        End Function

        ''' <summary>
        ''' Writes byte 1 of the target at the MSB position and byte 0 right after it. That is bytes
        ''' 2 and 3 for the jump, compare-and-jump and call commands, and bytes 6 and 7 for MOVD.
        ''' Only these two bytes of the value are written, and any other command throws
        ''' InvalidOperationException.
        ''' </summary>
        Friend Sub InsertJumpTarget(ByVal TargetAddress As Integer)
            If mByteCode Is Nothing Then Exit Sub
            Dim TargetAddress_MSB_Position As Integer
            Select Case Command
                Case BxCsCommands.JPLOW, BxCsCommands.JPHIGH
                    TargetAddress_MSB_Position = 2
                Case BxCsCommands.CMPJE, BxCsCommands.CMPJNE
                    TargetAddress_MSB_Position = 2
                Case BxCsCommands.CMPJER, BxCsCommands.CMPJNER
                    TargetAddress_MSB_Position = 2
                Case BxCsCommands.ICJANE
                    TargetAddress_MSB_Position = 2
                Case BxCsCommands.MOVD
                    TargetAddress_MSB_Position = 6
                Case BxCsCommands.JUMP
                    TargetAddress_MSB_Position = 2
                Case BxCsCommands.CALL
                    TargetAddress_MSB_Position = 2
                Case Else
                    Throw New InvalidOperationException("in InsertJumpTarget(): unexpected command")
            End Select
            mByteCode(TargetAddress_MSB_Position) = Number.GetByteFromInteger(TargetAddress, 1)
            mByteCode(TargetAddress_MSB_Position + 1) = Number.GetByteFromInteger(TargetAddress, 0)
        End Sub


        Friend Sub Insert32BitDataValue(ByVal Value As Long)
            ' Writes the value as four big-endian bytes at indexes 4 to 7, the second half of an
            ' 8-byte command.
            Number.InsertIntegerIntoByteArray(Value, 4, mByteCode, 4, BxTypes.BxByteOrder.BigEndian)
        End Sub


        ''' <summary>
        ''' Only records the variable; its address goes into byte 1 later. For a command without a
        ''' first register a message is shown and any earlier variable stays in place.
        ''' </summary>
        Friend Sub InsertRegister1(ByVal Variable As BxCodeVariable)
            Select Case Command
                Case BxCsCommands.MOVR, BxCsCommands.MOVD, BxCsCommands.CMPJE, BxCsCommands.CMPJNE, BxCsCommands.CMPJER, BxCsCommands.CMPJNER, BxCsCommands.STORE, BxCsCommands.LOAD, BxCsCommands.SL, BxCsCommands.SR, BxCsCommands.ADD, BxCsCommands.SUBB, BxCsCommands.ORL, BxCsCommands.ANL, BxCsCommands.XRL, BxCsCommands.ADDR, BxCsCommands.SUBBR, BxCsCommands.ORLR, BxCsCommands.ANLR, BxCsCommands.XRLR
                Case Else
                    MsgBox("Register 1 not available at " & Command.ToString)
                    Exit Sub
            End Select
            mRegister1 = Variable
        End Sub

        ''' <summary>
        ''' The byte that receives the second register differs by command (2, 3 or 5) and is chosen
        ''' in GetAndInsertVariableAddresses.
        ''' </summary>
        Friend Sub InsertRegister2(ByVal Variable As BxCodeVariable)
            Select Case Command
                Case BxCsCommands.MOVR, BxCsCommands.CMPJNER, BxCsCommands.CMPJER, BxCsCommands.ADDR, BxCsCommands.SUBBR, BxCsCommands.ORLR, BxCsCommands.ANLR, BxCsCommands.XRLR, BxCsCommands.SL, BxCsCommands.SR
                Case Else
                    MsgBox("Register 2 not available at " & Command.ToString)
                    Exit Sub
            End Select
            mRegister2 = Variable
        End Sub

        ''' <summary>
        ''' SETPIN byte 3 becomes 1 when the pin is to be driven and 0 otherwise; any other command
        ''' is left unchanged without a message.
        ''' </summary>
        Friend Sub SetPinDriver(ByVal DrivePin As Boolean)
            If Command = BxCsCommands.SETPIN Then
                If DrivePin Then
                    mByteCode(3) = 1
                Else
                    mByteCode(3) = 0
                End If
            End If
        End Sub

        ''' <summary>
        ''' The value always lands in byte 2. For CTRL it is written only when byte 1 holds one of
        ''' the listed sub-commands and a message appears otherwise, while commands outside the list
        ''' are ignored.
        ''' </summary>
        Friend Sub Insert8BitValue(ByVal value As Byte)
            Select Case Command
                Case BxCsCommands.SETPIN, BxCsCommands.CLRPIN
                    mByteCode(2) = value
                Case BxCsCommands.CTRL
                    Select Case mByteCode(1)
                        Case BxCsSpecialCommands.PINCON
                            mByteCode(2) = value
                        Case BxCsSpecialCommands.BXDATA
                            mByteCode(2) = value
                        Case BxCsSpecialCommands.VOLTAGE, BxCsSpecialCommands.VOLTAGE2, BxCsSpecialCommands.CALIBRATE, BxCsSpecialCommands.IRQ, BxCsSpecialCommands.READCHIP
                            mByteCode(2) = value
                        Case Else
                            MsgBox(String.Format("Insert 8 bit value not available at {0}.", Command.ToString))
                    End Select
                Case BxCsCommands.SL, BxCsCommands.SR
                    mByteCode(2) = value
                Case Else
                    'Ignored
            End Select
        End Sub


        ''' <summary>
        ''' Pin commands keep the pin in byte 1. For CTRL, byte 1 is taken by the sub-command, so
        ''' the pin goes to byte 3 and byte 2 stays free for Insert8BitValue.
        ''' </summary>
        Friend Sub InsertPinNumber(ByVal pin As Byte)
            Select Case Command
                Case BxCsCommands.SETPIN, BxCsCommands.CLRPIN, BxCsCommands.JPHIGH, BxCsCommands.JPLOW
                    mByteCode(1) = pin
                Case BxCsCommands.CTRL
                    Select Case mByteCode(1)
                        Case BxCsSpecialCommands.PINCON, BxCsSpecialCommands.BXDATA, BxCsSpecialCommands.BXENA
                            mByteCode(3) = pin  'Port pin!
                        Case Else
                            MsgBox(String.Format("Insert pin number not available at {0} - {1}", Command.ToString, mByteCode(1)))
                            Exit Sub
                    End Select
                Case Else
                    'Ignored
            End Select
        End Sub


        ''' <summary>
        ''' Copies the Address each recorded register holds at this moment, which is 255 for a
        ''' variable created without one. Register 1 always goes to byte 1. Register 2 goes to byte
        ''' 2 for MOVR and the register arithmetic commands, to byte 3 for SL and SR (where byte 2
        ''' carries the shift value), and to byte 5 for CMPJER and CMPJNER.
        ''' </summary>
        Friend Sub GetAndInsertVariableAddresses()
            If Not mRegister1 Is Nothing Then
                Select Case Command

                    Case BxCsCommands.MOVR, BxCsCommands.MOVD, BxCsCommands.STORE, BxCsCommands.LOAD, BxCsCommands.CMPJNER, BxCsCommands.CMPJER, BxCsCommands.CMPJNE, BxCsCommands.CMPJE, BxCsCommands.SL, BxCsCommands.SR, BxCsCommands.ADD, BxCsCommands.SUBB, BxCsCommands.ORL, BxCsCommands.ANL, BxCsCommands.XRL, BxCsCommands.ADDR, BxCsCommands.SUBBR, BxCsCommands.ORLR, BxCsCommands.ANLR, BxCsCommands.XRLR
                        mByteCode(1) = mRegister1.Address
                    Case Else
                        MsgBox("Register 1 not available at " & Command.ToString)
                        ' Exiting here also skips the register 2 step.
                        Exit Sub
                End Select
            End If
            If Not mRegister2 Is Nothing Then
                Select Case Command
                    Case BxCsCommands.MOVR
                        mByteCode(2) = mRegister2.Address
                    Case BxCsCommands.CMPJER, BxCsCommands.CMPJNER
                        mByteCode(5) = mRegister2.Address
                    Case BxCsCommands.ADDR, BxCsCommands.SUBBR, BxCsCommands.ORLR, BxCsCommands.ANLR, BxCsCommands.XRLR
                        mByteCode(2) = mRegister2.Address
                    Case BxCsCommands.SL, BxCsCommands.SR
                        mByteCode(3) = mRegister2.Address
                    Case Else
                        MsgBox("Register 2 not available at " & Command.ToString)
                End Select
            End If
        End Sub
    End Class
End Namespace
