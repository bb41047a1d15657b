' Stand-in for the programmer device this machine lacks (part of the MonoLibUsb stand-in): one simulated
' BX40-class programmer on the USB bus. It answers the identity commands (0xC1 serial, 0xC2 hardware
' version, 0xC3 firmware, 0xC4 device key) on its command endpoint, enters its Atmel DFU bootloader on 0x55,
' and there takes erase, program-frame, security-byte and start-application requests, keeping the flash
' memory and security bytes in memory for later requests. Other bulk commands go to ChipCommand
' (SimulatedProgrammer.Chip.vb).
Namespace MonoLibUsb

    Partial Public Class SimulatedProgrammer

        ''' <summary>The devices on the simulated bus of this process.</summary>
        Public Shared ReadOnly Connected As New List(Of SimulatedProgrammer) From {
            New SimulatedProgrammer(1, 9, &H12, "40150617", "02.06", "01.06",
                                    Text.Encoding.ASCII.GetBytes("BX40-SIMULATED-PROGRAMMER-KEY-01"))}

        Private Const CommandEndpoint As Byte = &H1
        Private Const ReplyEndpoint As Byte = &H84

        ' DFU class requests and status codes (USB DFU 1.0).
        Private Const DfuDnload As Byte = 1
        Private Const DfuUpload As Byte = 2
        Private Const DfuGetStatus As Byte = 3
        Private Const StatusOk As Byte = 0
        Private Const StatusErrWrite As Byte = 3
        Private Const StatusErrAddress As Byte = 8
        Private Const StatusErrUnknown As Byte = &HE

        Private Shared lastId As Integer

        Public ReadOnly Property Id As Integer
        Public ReadOnly Property VendorId As Short = &H19B2S
        Public ReadOnly Property ProductId As Short
        Public ReadOnly Property BusNumber As Byte
        Public ReadOnly Property DeviceAddress As Byte
        Public Property IsConnected As Boolean = True
        Public Property SerialNumber As String
        Public Property HardwareVersion As String
        Public Property FirmwareVersion As String
        Public ReadOnly Property CryptKey As Byte()

        ''' <summary>True while the Atmel DFU bootloader runs instead of the programmer firmware.</summary>
        Public Property InBootloader As Boolean
        ''' <summary>The MCU's flash memory (64 KiB).</summary>
        Public ReadOnly Property FlashMemory As Byte() = New Byte(&HFFFF) {}
        ''' <summary>Software security byte: &amp;HFF none, &amp;HFE write, &amp;HFC read and write protected.</summary>
        Public Property SoftwareSecurityByte As Byte = &HFC
        Public Property HardwareSecurityByte As Byte = &H7B

        Private ReadOnly replies As New Dictionary(Of Byte, Queue(Of Byte()))
        Private dfuStatus As Byte = StatusOk
        Private uploadData As Byte() = New Byte() {}
        Private startPending As Boolean

        Public Sub New(ByVal busNumber As Byte, ByVal deviceAddress As Byte, ByVal productId As Short, ByVal serialNumber As String,
                       ByVal hardwareVersion As String, ByVal firmwareVersion As String, ByVal cryptKey As Byte())
            Id = Threading.Interlocked.Increment(lastId)
            Me.BusNumber = busNumber
            Me.DeviceAddress = deviceAddress
            Me.ProductId = productId
            Me.SerialNumber = serialNumber
            Me.HardwareVersion = hardwareVersion
            Me.FirmwareVersion = firmwareVersion
            Me.CryptKey = cryptKey
            For i As Integer = 0 To FlashMemory.Length - 1
                FlashMemory(i) = &HFF
            Next
        End Sub

        ''' <summary>Queues a reply that the next bulk read from that IN endpoint returns.</summary>
        Private Sub Answer(ByVal inEndpoint As Byte, ByVal reply As Byte())
            If Not replies.ContainsKey(inEndpoint) Then replies(inEndpoint) = New Queue(Of Byte())
            replies(inEndpoint).Enqueue(reply)
        End Sub

        Private Shared Function Identity(ByVal command As Byte, ByVal value As String) As Byte()
            Dim bytes As Byte() = Text.Encoding.ASCII.GetBytes(value)
            Dim reply(bytes.Length) As Byte
            reply(0) = command
            Array.Copy(bytes, 0, reply, 1, bytes.Length)
            Return reply
        End Function

        Friend Sub Reset()
            replies.Clear()
        End Sub

        Friend Function BulkOut(ByVal endpoint As Byte, ByVal data As Byte()) As Integer
            ' The bootloader has no bulk endpoints.
            If InBootloader Then Return MonoUsbError.ErrorPipe
            If endpoint = CommandEndpoint AndAlso data.Length > 0 Then
                Select Case data(0)
                    Case &HC1 : Answer(ReplyEndpoint, Identity(data(0), SerialNumber)) : Return MonoUsbError.ErrorSuccess
                    Case &HC2 : Answer(ReplyEndpoint, Identity(data(0), HardwareVersion)) : Return MonoUsbError.ErrorSuccess
                    Case &HC3 : Answer(ReplyEndpoint, Identity(data(0), FirmwareVersion)) : Return MonoUsbError.ErrorSuccess
                    Case &HC4 : Answer(ReplyEndpoint, CType(CryptKey.Clone(), Byte())) : Return MonoUsbError.ErrorSuccess
                    Case &H55
                        InBootloader = True
                        dfuStatus = StatusOk
                        Return MonoUsbError.ErrorSuccess
                End Select
            End If
            Return If(ChipCommand(endpoint, data), MonoUsbError.ErrorSuccess, MonoUsbError.ErrorPipe)
        End Function

        Friend Function BulkIn(ByVal endpoint As Byte, ByVal buffer As Byte(), ByVal length As Integer, ByRef transferred As Integer) As Integer
            If InBootloader Then Return MonoUsbError.ErrorPipe
            If Not replies.ContainsKey(endpoint) OrElse replies(endpoint).Count = 0 Then Return MonoUsbError.ErrorTimeout
            Dim reply As Byte() = replies(endpoint).Dequeue()
            transferred = Math.Min(length, reply.Length)
            Array.Copy(reply, buffer, transferred)
            Return If(reply.Length > length, MonoUsbError.ErrorOverflow, MonoUsbError.ErrorSuccess)
        End Function

        ''' <summary>DFU requests of the bootloader: &amp;H21 downloads, &amp;HA1 uploads and status. Outside the
        ''' bootloader every control request stalls.</summary>
        Friend Function Control(ByVal requestType As Byte, ByVal request As Byte, ByVal data As Byte(), ByVal length As Integer) As Integer
            If Not InBootloader Then Return MonoUsbError.ErrorPipe
            If requestType = &H21 AndAlso request = DfuDnload Then
                Download(data, length)
                Return length
            ElseIf requestType = &HA1 AndAlso request = DfuUpload Then
                Dim n As Integer = Math.Min(length, uploadData.Length)
                Array.Copy(uploadData, data, n)
                Return n
            ElseIf requestType = &HA1 AndAlso request = DfuGetStatus Then
                ' bStatus, bwPollTimeout (3 bytes), bState (2 dfuIDLE, 10 dfuERROR), iString
                Dim status As Byte() = {dfuStatus, 0, 0, 0, If(dfuStatus = StatusOk, CByte(2), CByte(10)), 0}
                Dim n As Integer = Math.Min(length, status.Length)
                Array.Copy(status, data, n)
                Return n
            End If
            Return MonoUsbError.ErrorPipe
        End Function

        ''' <summary>Atmel bootloader commands: 01 program frame, 04 00 erase, 04 01 05 SSB, 04 02 00 HSB,
        ''' 04 03 start application (on the following zero-length download), 05 select a config byte to upload.</summary>
        Private Sub Download(ByVal data As Byte(), ByVal length As Integer)
            dfuStatus = StatusOk
            If length = 0 Then
                If startPending Then
                    startPending = False
                    InBootloader = False
                End If
                Return
            End If
            If length < 3 Then
                dfuStatus = StatusErrUnknown
                Return
            End If
            Select Case data(0)
                Case 1
                    Dim start As Integer = data(2) * 256 + data(3)
                    Dim count As Integer = data(4) * 256 + data(5) - start + 1
                    If count <= 0 OrElse length < 32 + count Then
                        dfuStatus = StatusErrAddress
                    ElseIf SoftwareSecurityByte <> &HFF Then
                        dfuStatus = StatusErrWrite
                    Else
                        ' Programming flash only clears bits.
                        For i As Integer = 0 To count - 1
                            FlashMemory(start + i) = FlashMemory(start + i) And data(32 + i)
                        Next
                    End If
                Case 4
                    Select Case data(1)
                        Case 0 : EraseFlash(data(2))
                        Case 1 : If data(2) = 5 Then SoftwareSecurityByte = SoftwareSecurityByte And data(3) Else dfuStatus = StatusErrUnknown
                        Case 2 : If data(2) = 0 Then HardwareSecurityByte = data(3) Else dfuStatus = StatusErrUnknown
                        Case 3 : startPending = True
                        Case Else : dfuStatus = StatusErrUnknown
                    End Select
                Case 5
                    If data(1) = 1 AndAlso data(2) = 5 Then
                        uploadData = New Byte() {SoftwareSecurityByte}
                    ElseIf data(1) = 2 AndAlso data(2) = 0 Then
                        uploadData = New Byte() {HardwareSecurityByte}
                    Else
                        dfuStatus = StatusErrUnknown
                    End If
                Case Else
                    dfuStatus = StatusErrUnknown
            End Select
        End Sub

        ''' <summary>&amp;HFF erases the whole chip and clears the security; a block erase (00, 20, 40, 80, C0 for
        ''' the blocks from 0, 8, 16, 32 and 48 KiB on) is refused while the chip is secured.</summary>
        Private Sub EraseFlash(ByVal part As Byte)
            Dim first, last As Integer
            Select Case part
                Case &HFF : first = 0 : last = &HFFFF
                Case &H0 : first = 0 : last = &H1FFF
                Case &H20 : first = &H2000 : last = &H3FFF
                Case &H40 : first = &H4000 : last = &H7FFF
                Case &H80 : first = &H8000 : last = &HBFFF
                Case &HC0 : first = &HC000 : last = &HFFFF
                Case Else
                    dfuStatus = StatusErrUnknown
                    Return
            End Select
            If part <> &HFF AndAlso SoftwareSecurityByte <> &HFF Then
                dfuStatus = StatusErrWrite
                Return
            End If
            For i As Integer = first To last
                FlashMemory(i) = &HFF
            Next
            If part = &HFF Then SoftwareSecurityByte = &HFF
        End Sub

    End Class

End Namespace
