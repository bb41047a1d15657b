Namespace Hardware

    ''' <summary>
    ''' The byte-level connection a BxUsbDevice talks through (BxNixUsbConnection).
    ''' </summary>
    Public Interface IBxUsbConnection
        ReadOnly Property DeviceModel() As BxDeviceModel
        ReadOnly Property HardwareVersion() As String
        ReadOnly Property DeviceName() As String
        ReadOnly Property MaxPacketSize() As Integer
        ''' <summary>
        ''' The pipe is passed ByRef, so an implementation may reassign the caller's variable;
        ''' unlike MaxPacketSize, the result is asked for per pipe.
        ''' </summary>
        Function GetMaxTransferSize(ByRef pn As BxUsbPipes) As Integer
        Function GetDeviceSerialNumber() As String
        Sub ResetDevice()
        Sub HardReset()
        Sub Close()
        ''' <summary>
        ''' ReadArray is ByRef, so an implementation may hand back a different array than the one
        ''' passed in; ByteCount is -1 when the caller omits it.
        ''' </summary>
        Function usb_get_bulk(ByRef theUsbPipe As BxUsbPipes, ByRef ReadArray As Byte(), Optional ByVal ByteCount As Integer = -1) As Integer
        Sub usb_send_bulk(ByRef theUsbPipe As BxUsbPipes, ByRef aBuffer() As Byte, ByVal aLength As Integer)
    End Interface

End Namespace
