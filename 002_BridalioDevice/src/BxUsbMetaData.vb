''' <summary>Identity and key requests to a programmer on an open device handle.</summary>
Public Class BxUsbMetaData

    Private Const CommandEndpoint As Byte = &H1

    ''' <summary>
    ''' Sends the one-byte command and reads the reply from inEndpoint into buffer; length is the
    ''' number of bytes received. False when either transfer fails.
    ''' </summary>
    Public Shared Function SendBxCommand(ByVal handle As MonoUsbDeviceHandle, ByVal command As Byte, ByVal inEndpoint As Byte,
                                         ByRef buffer As Byte(), ByRef length As Byte) As Boolean
        Dim transferred As Integer
        If MonoUsbApi.BulkTransfer(handle, CommandEndpoint, New Byte() {command}, 1, transferred, 1000) <> 0 Then Return False
        If MonoUsbApi.BulkTransfer(handle, inEndpoint, buffer, Math.Min(buffer.Length, Byte.MaxValue), transferred, 1000) <> 0 Then Return False
        length = CByte(transferred)
        Return True
    End Function

End Class
