' Stand-in for the programmer device (part of the MonoLibUsb stand-in): the chip-level bulk commands of
' the simulated programmer. SimulatedProgrammer.vb hands every bulk command it does not know to ChipCommand.
' It keeps the programmer's pin masks, DAC voltages, control register and the chip in its socket
' (SimulatedChip), and answers the protocol of BxProgrammerBX3248: method parameter blocks (&H20 read,
' &H30 signature, &H34 read options, &H40 erase, &H45 protect, &H46 unprotect, &H50 program with the data
' on endpoint 5), command sequences &H60, DAC &H90, ADC &H91, pin voltages &H92, pin connect &HB4, pin
' contact test &HB5, register write &HDF and the latch command &HDE. Every reply comes from the request
' and this state.
Namespace MonoLibUsb

    Partial Public Class SimulatedProgrammer

        Private Const ProgramDataEndpoint As Byte = &H5
        Private Const Ok As Byte = &H5A
        Private Const Failed As Byte = &HE1

        ''' <summary>The chip in the socket; Nothing for an empty socket.</summary>
        Public Property Socket As SimulatedChip = SimulatedChip.FromEnvironment()

        ''' <summary>DAC channels in mV (mA for channel 4): VCC, VCCIO, V1, V2, Imax, VPP, VHH, LCD.</summary>
        Private ReadOnly dac(7) As Integer
        Private ReadOnly registers(255) As Byte
        ''' <summary>Latch bytes of the last &amp;HDE command: VPP, VCC/GND and second VCC mask first.</summary>
        Private latch As Byte() = New Byte(2) {}
        ''' <summary>Pin codes set by &amp;HB4 (index = socket pin - 1); 127 is not connected.</summary>
        Private ReadOnly pinCodes As Integer() = NewPinCodes()
        ''' <summary>Data byte of the last command sequence step (&amp;HF0 read, &amp;H90 autoselect, &amp;HA0 program, &amp;H10 chip erase).</summary>
        Private jedecMode As Integer = &HF0
        Private pendingProgram As Byte()
        Private pendingProgramAddress As Long
        Private pendingProgramData As New List(Of Byte)

        ''' <summary>Control register &amp;HE8: bit 0 green, 1 red, 2 yellow LED, bit 7 VPP driver.</summary>
        Public ReadOnly Property ControlRegister As Byte
            Get
                Return registers(&HE8)
            End Get
        End Property

        Private Function ChipCommand(ByVal endpoint As Byte, ByVal data As Byte()) As Boolean
            If endpoint = ProgramDataEndpoint Then Return ProgramData(data)
            If endpoint <> CommandEndpoint OrElse data.Length = 0 Then Return False
            Select Case data(0)
                Case &HDF
                    If data.Length < 3 Then Return False
                    registers(data(1)) = data(2)
                Case &HDE
                    latch = New Byte(Math.Max(2, data.Length - 2)) {}
                    Array.Copy(data, 1, latch, 0, data.Length - 1)
                    Answer(ReplyEndpoint, New Byte() {&H21})
                Case &H90
                    If data.Length < 26 Then Return False
                    For channel As Integer = 0 To 7
                        If data(2 + channel * 3) <= 7 Then dac(data(2 + channel * 3)) = data(3 + channel * 3) * 256 + data(4 + channel * 3)
                    Next
                    Answer(ReplyEndpoint, New Byte() {&H90, Ok})
                Case &H91 : Answer(ReplyEndpoint, AdcReply())
                Case &H92 : Answer(ReplyEndpoint, PinVoltageReply(data))
                Case &HB4
                    If data.Length < 3 Then Return False
                    If data(1) = 0 Then
                        For i As Integer = 0 To 47
                            pinCodes(i) = data(2)
                        Next
                    ElseIf data(1) <= 48 Then
                        pinCodes(data(1) - 1) = data(2)
                    End If
                Case &HB5 : Answer(ReplyEndpoint, ContactReply())
                Case &H60
                    If data.Length < 3 + data(1) * 5 Then Return False
                    If data(1) > 0 Then jedecMode = data(2 + data(1) * 5)
                    Answer(ReplyEndpoint, New Byte() {&H60, Ok})
                Case &H20, &H30, &H34, &H40, &H45, &H46, &H50
                    If data.Length < 13 Then Return False
                    RunMethod(data)
                Case Else
                    Return False
            End Select
            Return True
        End Function

        Private Shared Function NewPinCodes() As Integer()
            Dim codes(47) As Integer
            For i As Integer = 0 To 47
                codes(i) = 127
            Next
            Return codes
        End Function

        Private Shared Function BigEndian(ByVal data As Byte(), ByVal offset As Integer) As Long
            Return (CLng(data(offset)) << 24) Or (CLng(data(offset + 1)) << 16) Or (CLng(data(offset + 2)) << 8) Or data(offset + 3)
        End Function

        ''' <summary>
        ''' The chip works when it sits in the socket, VCC is on and its VCC and GND pins are connected:
        ''' through the BX40 masks of the latch, or through BX48 pin codes (1 VCC, 4 GND).
        ''' </summary>
        Private Function ChipIsPowered() As Boolean
            If Socket Is Nothing OrElse dac(0) < 2000 Then Return False
            Dim vccPin As Integer = Socket.SocketPin(Socket.PinCount)
            Dim gndPin As Integer = Socket.SocketPin(Socket.PinCount \ 2)
            If pinCodes(vccPin - 1) = 1 AndAlso pinCodes(gndPin - 1) = 4 Then Return True
            Return (VccMask(vccPin) And latch(1)) <> 0 AndAlso (GndMask(gndPin) And latch(1)) <> 0
        End Function

        ''' <summary>Bits of the BX40 VCC/GND mask byte per socket pin (VCC 1 to 16, GND 32 to 128).</summary>
        Private Shared Function VccMask(ByVal socketPin As Integer) As Byte
            Select Case socketPin
                Case 44 : Return 1
                Case 40 : Return 2
                Case 38 : Return 4
                Case 36 : Return 8
                Case 28 : Return 16
                Case Else : Return 0
            End Select
        End Function

        Private Shared Function GndMask(ByVal socketPin As Integer) As Byte
            Select Case socketPin
                Case 24 : Return 32
                Case 15 : Return 64
                Case 25 : Return 128
                Case Else : Return 0
            End Select
        End Function

        Private Shared Function VppMask(ByVal socketPin As Integer) As Byte
            Select Case socketPin
                Case 5 : Return 1
                Case 9 : Return 2
                Case 11 : Return 4
                Case 32 : Return 8
                Case 34 : Return 16
                Case 35 : Return 32
                Case 30 : Return 64
                Case 33 : Return 128
                Case Else : Return 0
            End Select
        End Function

        ''' <summary>Voltage in mV that drives a socket pin, from the latch masks or the pin codes.</summary>
        Private Function PinMillivolts(ByVal socketPin As Integer) As Integer
            Dim vppOn As Boolean = (registers(&HE8) And &H80) <> 0
            If vppOn AndAlso (latch(0) And VppMask(socketPin)) <> 0 Then Return dac(5)
            If (latch(1) And VccMask(socketPin)) <> 0 Then Return dac(0)
            Select Case pinCodes(socketPin - 1)
                Case 1 : Return dac(0)
                Case 2 : Return If(vppOn, dac(5), 0)
                Case 3 : Return If(vppOn, dac(6), 0)
                Case 5 : Return dac(1)
            End Select
            Return 0
        End Function

        ''' <summary>[&amp;H92, &amp;H5A, then per requested pin its voltage as 1024 counts of 24 V, high byte first].</summary>
        Private Function PinVoltageReply(ByVal request As Byte()) As Byte()
            Dim reply(49) As Byte
            reply(0) = &H92
            reply(1) = Ok
            For k As Integer = 1 To Math.Min(24, request.Length - 1)
                Dim pin As Integer = request(k)
                Dim counts As Integer = If(pin >= 1 AndAlso pin <= 48, CInt(Math.Min(1023, PinMillivolts(pin) * 1024.0 / 24000)), 0)
                reply(k * 2) = CByte(counts \ 256)
                reply(k * 2 + 1) = CByte(counts Mod 256)
            Next
            Return reply
        End Function

        ''' <summary>[&amp;H91, &amp;H5A, nine channels of 1024 counts of 3 V behind their dividers]: V1 (channel 5, /8),
        ''' V2 (channel 7, /4) and the programmer's VCC (channel 4, /4).</summary>
        Private Function AdcReply() As Byte()
            Dim reply(19) As Byte
            reply(0) = &H91
            reply(1) = Ok
            Dim millivolts As Integer() = {0, 0, 0, 0, 5000 \ 4, dac(2) \ 8, 0, dac(3) \ 4, 0}
            For i As Integer = 0 To 8
                Dim counts As Integer = CInt(Math.Min(1023, Math.Round(millivolts(i) * 1024.0 / 3000)))
                reply(2 + i * 2) = CByte(counts \ 256)
                reply(3 + i * 2) = CByte(counts Mod 256)
            Next
            Return reply
        End Function

        ''' <summary>Pairs of socket pin and contact (1 where a chip pin sits) for all 48 pins.</summary>
        Private Function ContactReply() As Byte()
            Dim reply(95) As Byte
            For pin As Integer = 1 To 48
                reply((pin - 1) * 2) = CByte(pin)
                If Socket IsNot Nothing AndAlso pin >= Socket.SocketPin(1) AndAlso pin <= Socket.SocketPin(Socket.PinCount) Then reply((pin - 1) * 2 + 1) = 1
            Next
            Return reply
        End Function

        ''' <summary>
        ''' A method parameter block: byte 0 command, 1 method byte, 2 bits per address, 5-8 start address,
        ''' 9-12 address count.
        ''' </summary>
        Private Sub RunMethod(ByVal parameters As Byte())
            Dim command As Byte = parameters(0)
            Dim bits As Integer = Math.Max(1, CInt(parameters(2)))
            Dim address As Long = BigEndian(parameters, 5) * bits \ 8
            Dim count As Long = BigEndian(parameters, 9)
            Dim byteCount As Integer = CInt(Math.Ceiling(count * bits / 8))
            Dim powered As Boolean = ChipIsPowered()
            Select Case command
                Case &H20, &H30
                    Dim bytes(byteCount - 1) As Byte
                    For i As Integer = 0 To byteCount - 1
                        bytes(i) = ReadByte(address + i, powered)
                    Next
                    AnswerData(bytes)
                Case &H34
                    ' Method byte 10 reads the sector protection (one byte per sector), others the option bytes.
                    Dim bytes(CInt(count) - 1) As Byte
                    For i As Integer = 0 To bytes.Length - 1
                        If parameters(1) = 10 Then
                            bytes(i) = If(powered AndAlso i < Socket.SectorProtected.Length AndAlso Socket.SectorProtected(i), CByte(1), CByte(0))
                        Else
                            bytes(i) = &HFF
                        End If
                    Next
                    AnswerData(bytes)
                Case &H40
                    Answer(ReplyEndpoint, New Byte() {command, If(EraseRange(address, byteCount, powered), Ok, Failed)})
                Case &H45, &H46
                    ' Sector protection needs the 12 V of VHH.
                    Dim done As Boolean = powered AndAlso dac(6) >= 11500 AndAlso (registers(&HE8) And &H80) <> 0
                    If done Then
                        For sector As Long = address \ Socket.SectorSize To Math.Min(Socket.SectorProtected.Length - 1, (address + byteCount - 1) \ Socket.SectorSize)
                            Socket.SectorProtected(CInt(sector)) = (command = &H45)
                        Next
                    End If
                    Answer(ReplyEndpoint, New Byte() {command, If(done, Ok, Failed)})
                Case &H50
                    pendingProgram = parameters
                    pendingProgramAddress = address
                    pendingProgramData.Clear()
                    If byteCount = 0 Then FinishProgram(0)
            End Select
        End Sub

        ''' <summary>Read data goes out in replies of at most 16 KiB, the host's read size.</summary>
        Private Sub AnswerData(ByVal bytes As Byte())
            For offset As Integer = 0 To bytes.Length - 1 Step &H4000
                Dim chunk(Math.Min(&H4000, bytes.Length - offset) - 1) As Byte
                Array.Copy(bytes, offset, chunk, 0, chunk.Length)
                Answer(ReplyEndpoint, chunk)
            Next
        End Sub

        ''' <summary>An unpowered chip reads &amp;HFF; a flash in autoselect mode reads its signature.</summary>
        Private Function ReadByte(ByVal address As Long, ByVal powered As Boolean) As Byte
            If Not powered OrElse address < 0 OrElse address >= Socket.Memory.Length Then Return &HFF
            If Socket.IsJedecFlash AndAlso jedecMode = &H90 Then
                Return If(address < Socket.Signature.Length, Socket.Signature(CInt(address)), CByte(0))
            End If
            Return Socket.Memory(CInt(address))
        End Function

        ''' <summary>A flash erases only after the chip-erase sequence and keeps its protected sectors.</summary>
        Private Function EraseRange(ByVal address As Long, ByVal byteCount As Integer, ByVal powered As Boolean) As Boolean
            If Not powered OrElse (Socket.IsJedecFlash AndAlso jedecMode <> &H10) Then Return False
            For i As Long = Math.Max(0, address) To Math.Min(Socket.Memory.Length, address + byteCount) - 1
                If Not Socket.IsSectorProtected(i) Then Socket.Memory(CInt(i)) = &HFF
            Next
            jedecMode = &HF0
            Return True
        End Function

        Private Function ProgramData(ByVal data As Byte()) As Boolean
            If pendingProgram Is Nothing Then Return False
            Dim bits As Integer = Math.Max(1, CInt(pendingProgram(2)))
            Dim byteCount As Integer = CInt(Math.Ceiling(BigEndian(pendingProgram, 9) * bits / 8))
            pendingProgramData.AddRange(data)
            If pendingProgramData.Count >= byteCount Then FinishProgram(byteCount)
            Return True
        End Function

        ''' <summary>
        ''' Writes the received data: a flash needs the program sequence and only clears bits, so a byte
        ''' that is not erased fails; protected sectors and an unpowered chip fail too.
        ''' </summary>
        Private Sub FinishProgram(ByVal byteCount As Integer)
            Dim command As Byte = pendingProgram(0)
            Dim success As Boolean = ChipIsPowered() AndAlso Not (Socket.IsJedecFlash AndAlso jedecMode <> &HA0)
            For i As Integer = 0 To byteCount - 1
                If Not success Then Exit For
                Dim address As Long = pendingProgramAddress + i
                If address >= Socket.Memory.Length OrElse Socket.IsSectorProtected(address) Then
                    success = False
                ElseIf Socket.IsJedecFlash Then
                    Socket.Memory(CInt(address)) = Socket.Memory(CInt(address)) And pendingProgramData(i)
                    success = Socket.Memory(CInt(address)) = pendingProgramData(i)
                Else
                    Socket.Memory(CInt(address)) = pendingProgramData(i)
                End If
            Next
            pendingProgram = Nothing
            Answer(ReplyEndpoint, New Byte() {command, If(success, Ok, Failed)})
        End Sub

    End Class

End Namespace
