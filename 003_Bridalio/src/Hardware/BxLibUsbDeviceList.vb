' Holds the Bridalio profiles found by BxLibUsb.FindBridalioDevices. ContainsDeviceHandle checks
' whether a device's USB profile is among them.
Imports MonoLibUsb.Profile

Namespace Hardware

Public Class BxLibUsbDeviceList : Inherits List(Of MonoUsbProfile)

    Public Sub New(ByVal collection As IEnumerable(Of MonoUsbProfile))
        MyBase.New(collection)
    End Sub

    Public Function ContainsDeviceHandle(aUsbDevice As BxUsbDevice) As Boolean
        ' Matches by the native profile handle pointer, not by object identity.
        Dim myDevicePtr As IntPtr = TryCast(aUsbDevice.UsbConnection, Nix.BxNixUsbConnection).UsbProfile.ProfileHandle.DangerousGetHandle()
        For Each myProfile In Me
            If myProfile.ProfileHandle.DangerousGetHandle() = myDevicePtr Then Return True
        Next
        Return False
    End Function

End Class

End Namespace
