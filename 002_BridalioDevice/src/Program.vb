''' <summary>
''' bxusb, the helper of the firmware update GUI:
'''   bxusb list                   one line per connected programmer
'''   bxusb flash BBB:DDD file.bin flashes the firmware file onto the programmer at that USB bus and address;
'''                                the exit code is 0 only when nothing went wrong.
''' </summary>
Public Module Program

    Public Function Main(ByVal args As String()) As Integer
        Try
            If args.Length = 1 AndAlso args(0) = "list" Then
                ListDevices()
                Return 0
            End If
            Dim address As Match = If(args.Length = 3 AndAlso args(0) = "flash", Regex.Match(args(1), "^(\d{1,3}):(\d{1,3})$"), Match.Empty)
            If address.Success Then
                Dim stdErr As TextWriter = Console.Error
                Dim errors As New ErrorWatch(stdErr)
                Console.SetError(errors)
                Try
                    Call New BxFirmwareTools().Flash(CInt(address.Groups(1).Value), CInt(address.Groups(2).Value), args(2))
                Finally
                    Console.SetError(stdErr)
                End Try
                Return If(errors.Written, 1, 0)
            End If
            Console.Error.WriteLine("usage: bxusb list | bxusb flash BBB:DDD <firmware.bin>")
            Return 2
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
    End Function

    ''' <summary>Prints e.g. "ID: 004:007, BX40 Bagero II, SN: 15021427, HW: 02.06, FW: 01.06" per programmer.</summary>
    Private Sub ListDevices()
        For Each profile As MonoUsbProfile In BxLibUsb.GetInstance().FindBridalioDevices()
            Dim connection As New BxNixUsbConnection(profile)
            Try
                Dim model As String = connection.DeviceModel.ToString()
                Dim name As String = connection.DeviceName.Replace($"Bridalio {model} ", "")
                Console.WriteLine($"ID: {profile.BusNumber:D3}:{profile.DeviceAddress:D3}, {model} {name}, SN: {connection.SerialNumber}, HW: {connection.HardwareVersion}, FW: {connection.Firmware}")
            Finally
                connection.Close()
            End Try
        Next
    End Sub

    ''' <summary>Passes standard error through and notes whether anything was written to it.</summary>
    Private Class ErrorWatch
        Inherits TextWriter

        Private ReadOnly myWriter As TextWriter
        Public Property Written As Boolean

        Public Sub New(ByVal writer As TextWriter)
            myWriter = writer
        End Sub

        Public Overrides ReadOnly Property Encoding As Encoding
            Get
                Return myWriter.Encoding
            End Get
        End Property

        Public Overrides Sub Write(ByVal value As Char)
            Written = True
            myWriter.Write(value)
        End Sub
    End Class

End Module
