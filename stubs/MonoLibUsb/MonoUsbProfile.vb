' Stand-in for MonoLibUsb.Profile (LibUsbDotNet's device list): the profiles list the simulated
' programmers in SimulatedProgrammer.Connected instead of the devices on a USB bus.
Namespace MonoLibUsb.Profile

    Public Class MonoUsbDeviceDescriptor
        Public ReadOnly Property VendorID As Short
        Public ReadOnly Property ProductID As Short

        Friend Sub New(ByVal vendorId As Short, ByVal productId As Short)
            Me.VendorID = vendorId
            Me.ProductID = productId
        End Sub
    End Class

    ''' <summary>One device of a device list.</summary>
    Public Class MonoUsbProfile
        Private ReadOnly myDevice As SimulatedProgrammer

        Public ReadOnly Property ProfileHandle As MonoUsbProfileHandle
        Public ReadOnly Property DeviceDescriptor As MonoUsbDeviceDescriptor

        Friend Sub New(ByVal device As SimulatedProgrammer)
            myDevice = device
            ProfileHandle = New MonoUsbProfileHandle(device.Id)
            DeviceDescriptor = New MonoUsbDeviceDescriptor(device.VendorId, device.ProductId)
        End Sub

        Public ReadOnly Property BusNumber As Byte
            Get
                Return myDevice.BusNumber
            End Get
        End Property

        Public ReadOnly Property DeviceAddress As Byte
            Get
                Return myDevice.DeviceAddress
            End Get
        End Property

        ''' <summary>The handle is invalid when the profile is closed or the device is gone.</summary>
        Public Function OpenDeviceHandle() As MonoUsbDeviceHandle
            If ProfileHandle.IsClosed OrElse Not myDevice.IsConnected Then
                MonoUsbDeviceHandle.LastErrorString = "No such device"
                Return New MonoUsbDeviceHandle(Nothing)
            End If
            Return New MonoUsbDeviceHandle(myDevice)
        End Function

        Public Sub Close()
            ProfileHandle.Close()
        End Sub
    End Class

    ''' <summary>The devices found by the last Refresh.</summary>
    Public Class MonoUsbProfileList
        Implements IEnumerable(Of MonoUsbProfile)

        Private ReadOnly myProfiles As New List(Of MonoUsbProfile)

        ''' <summary>Returns the number of devices, or an error for an unusable session.</summary>
        Public Function Refresh(ByVal session As MonoUsbSessionHandle) As Integer
            If session Is Nothing OrElse session.IsInvalid OrElse session.IsClosed Then Return MonoUsbError.ErrorInvalidParam
            myProfiles.Clear()
            For Each device As SimulatedProgrammer In SimulatedProgrammer.Connected
                If device.IsConnected Then myProfiles.Add(New MonoUsbProfile(device))
            Next
            Return myProfiles.Count
        End Function

        Public Function GetList() As List(Of MonoUsbProfile)
            Return New List(Of MonoUsbProfile)(myProfiles)
        End Function

        Public Sub Close()
            For Each p As MonoUsbProfile In myProfiles
                p.Close()
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of MonoUsbProfile) Implements IEnumerable(Of MonoUsbProfile).GetEnumerator
            Return myProfiles.GetEnumerator()
        End Function

        Private Function GetEnumeratorUntyped() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace
