' USB device type whose constructor only hands its connection to BxUsbDevice.
Namespace Hardware
Public Class BXT1
    Inherits BxUsbDevice

    Public Sub New(ByVal aUsbConnection As Bridalio.Hardware.Nix.BxNixUsbConnection)
        MyBase.New(aUsbConnection)
    End Sub


End Class
End Namespace
