' Stand-in for MonoLibUsb (the libusb-1.0 layer of LibUsbDotNet): sessions, device handles and the
' transfer calls that 002 and 003's Hardware use. There is no USB bus behind it: every transfer goes to
' the simulated programmers in SimulatedProgrammer.Connected.
Namespace MonoLibUsb

    ''' <summary>libusb-1.0 return codes (0 and the negative errors).</summary>
    Public Enum MonoUsbError
        ErrorSuccess = 0
        ErrorIO = -1
        ErrorInvalidParam = -2
        ErrorNoDevice = -4
        ErrorNotFound = -5
        ErrorTimeout = -7
        ErrorOverflow = -8
        ErrorPipe = -9
    End Enum

    ''' <summary>Base of the handles: a non-zero value is a valid handle.</summary>
    Public MustInherit Class MonoUsbHandle
        Inherits SafeHandle

        Private Shared lastHandle As Integer

        Protected Sub New(ByVal valid As Boolean)
            MyBase.New(IntPtr.Zero, True)
            If valid Then SetHandle(New IntPtr(Threading.Interlocked.Increment(lastHandle)))
        End Sub

        Protected Sub New(ByVal value As IntPtr)
            MyBase.New(IntPtr.Zero, True)
            SetHandle(value)
        End Sub

        Public Overrides ReadOnly Property IsInvalid As Boolean
            Get
                Return handle = IntPtr.Zero
            End Get
        End Property

        Protected Overrides Function ReleaseHandle() As Boolean
            Return True
        End Function
    End Class

    ''' <summary>A libusb context.</summary>
    Public Class MonoUsbSessionHandle
        Inherits MonoUsbHandle

        Public Shared ReadOnly Property LastErrorString As String

        Public Sub New()
            MyBase.New(True)
        End Sub
    End Class

    ''' <summary>An open device; invalid when the device could not be opened.</summary>
    Public Class MonoUsbDeviceHandle
        Inherits MonoUsbHandle

        Public Shared Property LastErrorString As String

        Friend ReadOnly Device As SimulatedProgrammer

        Friend Sub New(ByVal device As SimulatedProgrammer)
            MyBase.New(device IsNot Nothing)
            Me.Device = device
        End Sub
    End Class

    ''' <summary>The reference to a device in a device list; its value is the same for one device in every list.</summary>
    Public Class MonoUsbProfileHandle
        Inherits MonoUsbHandle

        Friend Sub New(ByVal deviceId As Integer)
            MyBase.New(New IntPtr(deviceId))
        End Sub
    End Class

    Public NotInheritable Class MonoUsbApi

        Private Sub New()
        End Sub

        Private Shared Function Usable(ByVal handle As MonoUsbDeviceHandle) As Boolean
            Return handle IsNot Nothing AndAlso Not handle.IsInvalid AndAlso Not handle.IsClosed AndAlso handle.Device.IsConnected
        End Function

        Public Shared Sub SetDebug(ByVal session As MonoUsbSessionHandle, ByVal level As Integer)
        End Sub

        Public Shared Function ResetDevice(ByVal handle As MonoUsbDeviceHandle) As Integer
            If Not Usable(handle) Then Return MonoUsbError.ErrorNoDevice
            handle.Device.Reset()
            Return MonoUsbError.ErrorSuccess
        End Function

        Public Shared Function SetConfiguration(ByVal handle As MonoUsbDeviceHandle, ByVal configuration As Integer) As Integer
            If Not Usable(handle) Then Return MonoUsbError.ErrorNoDevice
            ' The programmer has one configuration, number 1.
            Return If(configuration = 1, MonoUsbError.ErrorSuccess, MonoUsbError.ErrorNotFound)
        End Function

        Public Shared Function ClaimInterface(ByVal handle As MonoUsbDeviceHandle, ByVal interfaceNumber As Integer) As Integer
            If Not Usable(handle) Then Return MonoUsbError.ErrorNoDevice
            ' The programmer has one interface, number 0.
            Return If(interfaceNumber = 0, MonoUsbError.ErrorSuccess, MonoUsbError.ErrorNotFound)
        End Function

        Public Shared Function ReleaseInterface(ByVal handle As MonoUsbDeviceHandle, ByVal interfaceNumber As Integer) As Integer
            Return ClaimInterface(handle, interfaceNumber)
        End Function

        ''' <summary>Bit 7 of the endpoint set reads from the device, clear writes to it. Returns 0 or an error.</summary>
        Public Shared Function BulkTransfer(ByVal handle As MonoUsbDeviceHandle, ByVal endpoint As Byte, ByVal data As Byte(),
                                            ByVal length As Integer, ByRef transferred As Integer, ByVal timeout As Integer) As Integer
            transferred = 0
            If Not Usable(handle) Then Return MonoUsbError.ErrorNoDevice
            If data Is Nothing OrElse length < 0 OrElse length > data.Length Then Return MonoUsbError.ErrorInvalidParam
            If (endpoint And &H80) <> 0 Then Return handle.Device.BulkIn(endpoint, data, length, transferred)
            Dim written(length - 1) As Byte
            Array.Copy(data, written, length)
            Dim result As Integer = handle.Device.BulkOut(endpoint, written)
            If result = MonoUsbError.ErrorSuccess Then transferred = length
            Return result
        End Function

        ''' <summary>Returns the number of bytes transferred, or an error.</summary>
        Public Shared Function ControlTransfer(ByVal handle As MonoUsbDeviceHandle, ByVal requestType As Byte, ByVal request As Byte,
                                               ByVal value As Short, ByVal index As Short, ByVal data As Byte(),
                                               ByVal dataLength As Short, ByVal timeout As Integer) As Integer
            If Not Usable(handle) Then Return MonoUsbError.ErrorNoDevice
            If dataLength < 0 OrElse dataLength > If(data Is Nothing, 0, data.Length) Then Return MonoUsbError.ErrorInvalidParam
            Return handle.Device.Control(requestType, request, If(data, New Byte() {}), dataLength)
        End Function

    End Class

End Namespace
