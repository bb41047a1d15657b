' Wraps one USB device opened through MonoLibUsb and exposes the IBxUsbConnection operations on
' it: model detection, identity strings read from the hardware, bulk reads and writes, and resets.
' The USB vendor and product IDs decide the model, and the model in turn picks packet sizes,
' transfer limits and endpoints. Every bulk operation claims interface 0, transfers with a 10000
' ms timeout and releases the interface again. Identity strings come from a one-byte request sent
' through TalkToHardware and are cached in fields until a reset clears them.
Imports System.IO
Imports MonoLibUsb.Profile
Imports MonoLibUsb
Imports Bridalio.Hardware.Nix


Namespace Hardware.Nix


Public Class BxNixUsbConnection
    Implements IBxUsbConnection

    ''' <summary>
    ''' Profile of the device this connection was built from; HardReset swaps it for a newly found
    ''' profile.
    ''' </summary>
    Private myUsbProfile As MonoUsbProfile
    Private myUsbDeviceHandle As MonoUsbDeviceHandle
    ''' <summary>
    ''' Null means not yet read; the identity properties fill these caches on first access and the
    ''' reset methods set most of them back to Nothing.
    ''' </summary>
    Private myHardwareVersion As String = Nothing
    Private myDeviceName As String = Nothing
    Private mySerial As String = Nothing
    Private myFirmware As String = Nothing


    Public ReadOnly Property UsbProfile() As MonoLibUsb.Profile.MonoUsbProfile
        Get
            Return myUsbProfile
        End Get
    End Property

    Public ReadOnly Property UsbHandle() As MonoLibUsb.MonoUsbDeviceHandle
        Get
            Return myUsbDeviceHandle
        End Get
    End Property

    ''' if you call code in this property, please make sure, to reset 
    ''' your references to existing bx-usb connection instances,
    ''' qhen you call the method ResetDevice.
    ''' this method might call the method ResetDevice of this instance,
    ''' so the values of this connection gets refreshed and do not match 
    ''' the devices characteristic any longer.
    ''' 
    Public ReadOnly Property DeviceModel() As BxDeviceModel Implements IBxUsbConnection.DeviceModel
        Get
            ' Any vendor ID other than the two listed throws here, so DeviceName, MaxPacketSize,
            ' the bulk methods and TalkToHardware all fail the same way for foreign devices.
            Select Case myUsbProfile.DeviceDescriptor.VendorID
                Case Is = &H9466S, &H19B2S
                Case Else
                    Throw New NotSupportedException("creating bxconnections to non bridalio devices is not allowed.")
            End Select

            ' Product IDs &H13 and &H15 map to the same model, and unlisted IDs give NotRecognized
            ' rather than an exception.
            Select Case myUsbProfile.DeviceDescriptor.ProductID
                Case Is = &H10
                    Return BxDeviceModel.BX32
                Case Is = &H11
                    Return BxDeviceModel.BX32P
                Case Is = &H12
                    Return BxDeviceModel.BX40
                Case Is = &H13
                    Return BxDeviceModel.BX48
                Case Is = &H15
                    Return BxDeviceModel.BX48
                Case Is = &HC1E8S 'Generic BxScan Device
                    Return BxDeviceModel.UsbChipProgrammer
                Case Is = &H20
                    Return BxDeviceModel.BXT48
                Case Is = &H21
                    Return BxDeviceModel.BXT1
                Case Else
                    Return BxDeviceModel.NotRecognized
            End Select
        End Get
    End Property

    ''' <summary>
    ''' returns the hardware version from the usb device
    ''' egg: returns 03000101 for the batupo 1.1
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property HardwareVersion() As String Implements IBxUsbConnection.HardwareVersion
        Get
            If myHardwareVersion Is Nothing Then
                ' Command byte 194 goes out on the hardware pipe, and the reply's first byte is
                ' dropped; a 9-byte reply yields an 8-character ASCII string. A reply with no
                ' bytes makes the count -1, and GetString throws.
                Dim theResponse As Byte() = TalkToHardware(194)
                myHardwareVersion = System.Text.Encoding.ASCII.GetString(theResponse, 1, (theResponse.Length - 1))
            End If
            Return myHardwareVersion
        End Get
    End Property

    Public ReadOnly Property DeviceName() As String Implements IBxUsbConnection.DeviceName
        Get
            If myDeviceName Is Nothing Then
                Dim hw As String = HardwareVersion
                ' Leading zeros are trimmed before the "2" test: "02000101" becomes "2000101" and
                ' gets the " II" suffix, while "03000101" becomes "3000101" and gets none.
                hw = hw.TrimStart("0"c)
                ' DeviceModel can throw for an unsupported vendor, in which case no name is
                ' cached.
                Select Case DeviceModel
                    Case BxDeviceModel.BX32
                        myDeviceName = "Bridalio BX32 Batupo"
                        If hw.StartsWith("2") Then myDeviceName &= " II"
                    Case BxDeviceModel.BX32P
                        myDeviceName = "Bridalio BX32P Barlino"
                        If hw.StartsWith("2") Then myDeviceName &= " II"
                    Case BxDeviceModel.BX40
                        myDeviceName = "Bridalio BX40 Bagero"
                        If hw.StartsWith("2") Then myDeviceName &= " II"
                    Case BxDeviceModel.BX48
                        myDeviceName = "Bridalio BX48 Batego"
                        If hw.StartsWith("2") Then myDeviceName &= " II"
                    Case BxDeviceModel.BXT1
                        myDeviceName = "Bridalio BXT1 Batesto"
                    Case BxDeviceModel.BXT48
                        myDeviceName = "Bridalio BXT48 Bamesso"
                    Case BxDeviceModel.UsbChipProgrammer
                        myDeviceName = "Bridalio UCP"
                    Case Else
                        myDeviceName = "unknown programmer"
                End Select
            End If
            Return myDeviceName
        End Get
    End Property


    ''' <summary>
    ''' returns the serial number as stored in the device
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SerialNumber() As String
        Get
            If mySerial Is Nothing Then
                ' Same reply layout as HardwareVersion, with command byte 193. Neither reset
                ' method clears this cache, so the serial read before a reset is still returned
                ' afterwards.
                Dim theResponse As Byte() = TalkToHardware(193)
                mySerial = System.Text.Encoding.ASCII.GetString(theResponse, 1, theResponse.Length - 1)
            End If
            Return mySerial
        End Get
    End Property

    Public ReadOnly Property Firmware() As String
        Get
            If myFirmware Is Nothing Then
                ' Command byte 195, with the first reply byte skipped as in HardwareVersion.
                Dim theResponse As Byte() = TalkToHardware(195)
                myFirmware = System.Text.Encoding.ASCII.GetString(theResponse, 1, (theResponse.Length - 1))
            End If
            Return myFirmware
        End Get
    End Property

    Sub New(ByVal aProfile As MonoUsbProfile)
        myUsbProfile = aProfile
        ' The message is built before any checks so that it carries the vendor and product IDs as
        ' four hex digits each.
        Dim theErrorMessage As String = String.Format("failed to open a usb-device-handle for the usb device: {0:X4}:{1:X4}", aProfile.DeviceDescriptor.VendorID, aProfile.DeviceDescriptor.ProductID)
        ' Invalid or closed profile handles are rejected before any attempt to open the device.
        If aProfile.ProfileHandle.IsInvalid Then
            Throw New NotSupportedException("invalid device handle in BxNixUsbConnection")
        End If
        If aProfile.ProfileHandle.IsClosed Then
            Throw New NotSupportedException("closed handle error in BxNixUsbConnection")
        End If
        ' Any failure while opening, including the IOException thrown just below, ends up as a new
        ' IOException carrying the base message.
        Try
            myUsbDeviceHandle = aProfile.OpenDeviceHandle
            If myUsbDeviceHandle Is Nothing OrElse myUsbDeviceHandle.IsInvalid Then
                If Not MonoUsbDeviceHandle.LastErrorString Is Nothing Then
                    theErrorMessage &= " Reason: " & MonoUsbDeviceHandle.LastErrorString
                End If
                Throw New IOException(theErrorMessage)
            End If
        Catch ex As Exception
            Throw New IOException(theErrorMessage)
        End Try
    End Sub


    Public Sub Close() Implements IBxUsbConnection.Close
        ' Nothing is released when the handle is missing or invalid, so a failed open leaves the
        ' profile untouched. HardReset relies on this method before it replaces the handle.
        If Not myUsbDeviceHandle Is Nothing AndAlso Not myUsbDeviceHandle.IsInvalid Then
            If Not myUsbDeviceHandle.IsClosed Then
                myUsbDeviceHandle.Close()
            End If
            myUsbDeviceHandle.Dispose()
            myUsbProfile.Close()
        End If
    End Sub


    Public Function GetDeviceSerialNumber() As String Implements IBxUsbConnection.GetDeviceSerialNumber
        Return SerialNumber
    End Function


    ''' <summary>
    ''' the maximum number of bytes of data to transfer at once
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MaxPacketSize() As Integer Implements IBxUsbConnection.MaxPacketSize
        Get
            ' Only one model uses 512-byte packets; every other model, NotRecognized included,
            ' gets 64. ReceiveBulk sizes its buffer from this value.
            Select Case DeviceModel
                Case BxDeviceModel.BX32, BxDeviceModel.BX40, BxDeviceModel.BX32P
                    Return 64

                Case BxDeviceModel.BX48
                    Return 512
            End Select
            Return 64
        End Get
    End Property


    Public Function GetMaxTransferSize(ByRef pn As BxUsbPipes) As Integer Implements IBxUsbConnection.GetMaxTransferSize
        ' Both model groups currently get &H800 bytes for ProgramDataOut and &H4000 for
        ' ReadDataIn. Any other model or pipe reaches End Function without a Return, so Visual
        ' Basic yields 0.
        Select Case DeviceModel
            Case BxDeviceModel.BX32, BxDeviceModel.BX32P, BxDeviceModel.BX40
                Select Case pn
                    Case BxUsbPipes.ProgramDataOut
                        Return &H800
                    Case BxUsbPipes.ReadDataIn
                        Return &H4000
                End Select
            Case BxDeviceModel.BX48
                Select Case pn
                    Case BxUsbPipes.ProgramDataOut
                        Return &H800
                    Case BxUsbPipes.ReadDataIn
                        Return &H4000
                End Select
        End Select
    End Function

    Public Sub ResetDevice() Implements IBxUsbConnection.ResetDevice
        myFirmware = Nothing
        myHardwareVersion = Nothing
        myDeviceName = Nothing
        ' Caches are cleared before the reset so the next property access asks the device again.
        MonoUsbApi.ResetDevice(Me.UsbHandle)
    End Sub

    Public Sub HardReset() Implements IBxUsbConnection.HardReset
        ' save values of current device 
        Dim aBusNumber As Integer = Me.myUsbProfile.BusNumber
        Dim aDeviceAdress As Integer = Me.myUsbProfile.DeviceAddress
        ' clear variables, 'cause we will 
        ' refresh them now
        Me.myFirmware = Nothing
        Me.myHardwareVersion = Nothing
        Me.myDeviceName = Nothing
        ' search for the given device 
        ' after a reset procedure, it will have a different 
        ' device address, if we find a device at the last bus, 
        ' has the same address, we found the right one.
        ' If not, the usb connection will also take a wrong 
        ' physical device. But there's no chance to find anything 
        ' better, so we will just try, and hope, that there's 
        ' just one bx-device connected.
        Using aSessionHandle As New MonoUsbSessionHandle
            ' A fresh session enumerates the devices again; the profile list is matched on the bus
            ' number and address saved above.
            Dim aUsbProfileList As New MonoUsbProfileList
            aUsbProfileList.Refresh(aSessionHandle)
            Dim aProfile As MonoUsbProfile = Nothing
            For Each aPotentialProfile As MonoUsbProfile In aUsbProfileList
                If aPotentialProfile.BusNumber = aBusNumber AndAlso _
                    aPotentialProfile.DeviceAddress = aDeviceAdress Then
                    aProfile = aPotentialProfile
                    Exit For
                End If
            Next
            ' The old handle is closed only when a match exists. Without one, the connection keeps
            ' its old handle but still has empty caches.
            If Not aProfile Is Nothing Then
                Me.Close()
                myUsbProfile = aProfile
                myUsbDeviceHandle = myUsbProfile.OpenDeviceHandle()
            End If
        End Using
    End Sub

    Public Function usb_get_bulk(ByRef theUsbPipe As BxUsbPipes, ByRef ReadArray As Byte(), Optional ByVal ByteCount As Integer = -1) As Integer Implements IBxUsbConnection.usb_get_bulk
        ' The endpoint is derived from the pipe and model. Bit &H80 set marks an IN endpoint in
        ' USB, so a clear bit here means the pipe points the wrong way for a read.
        Dim ep As Byte = BxUsbDeviceUtilities.UsbPipeToEndpoint(theUsbPipe, DeviceModel)
        ' The default of -1 means "read as much as the pipe allows"; for example, ReadDataIn on a
        ' known model gives &H4000 bytes.
        If ByteCount = -1 Then ByteCount = GetMaxTransferSize(theUsbPipe)
        If (ep And &H80) <> &H80 Then
            Throw New System.IO.IOException("used output endpoint for input bulk transfer")
        End If
        If Not BeginBulkTransfer() Then
            Throw New System.IO.IOException("failed to claim usb interface for a bulk transfer")
        End If
        ' ReadArray is replaced by a new array of ByteCount bytes, and the returned length may be
        ' smaller than that when the device sends less.
        ReDim ReadArray(0 To ByteCount - 1)
        Dim length As Integer
        Try
            length = BulkTransfer(ep, ReadArray, ReadArray.Length, 10000)
        Catch
            EndBulkTransfer()
            Throw
        End Try
        If Not EndBulkTransfer() Then
            Throw New System.IO.IOException("failed to release an usb interface after a bulk transfer.")
        End If
        Return length
    End Function


    Public Sub usb_send_bulk(ByRef theUsbPipe As BxUsbPipes, ByRef aBuffer() As Byte, ByVal aLength As Integer) Implements IBxUsbConnection.usb_send_bulk
        Dim ep As Byte = BxUsbDeviceUtilities.UsbPipeToEndpoint(theUsbPipe, DeviceModel)
        ' A set &H80 bit marks an IN endpoint, which cannot carry outgoing data.
        If (ep And &H80) = &H80 Then
            Throw New IOException("used input endpoint for output bulk transfer")
        End If
        If Not BeginBulkTransfer() Then
            Throw New System.IO.IOException("failed to claim usb interface for a bulk transfer")
        End If
        Dim written As Integer
        Try
            written = BulkTransfer(ep, aBuffer, aLength, 10000)
        Catch
            EndBulkTransfer()
            Throw
        End Try
        ' A short write counts as a failure: the interface is released first, then the error is
        ' raised.
        If Not written = aLength Then
            EndBulkTransfer()
            Throw New System.IO.IOException("written byte count doesn't match the expected byte count")
        End If
        If Not EndBulkTransfer() Then
            Throw New System.IO.IOException("failed to release an usb interface after a bulk transfer.")
        End If
    End Sub

    Public Function BeginBulkTransfer() As Boolean
        ' libusb claim and release calls return 0 on success, so any other code becomes False
        ' here.
        Return (MonoUsbApi.ClaimInterface(Me.UsbHandle, 0) = 0)
    End Function

    Public Function EndBulkTransfer() As Boolean
        Return (MonoUsbApi.ReleaseInterface(Me.UsbHandle, 0) = 0)
    End Function


    Public Function BulkTransfer(ByVal ep As Byte, ByVal aBuffer() As Byte, ByVal count As Integer, ByVal timeout As Integer) As Integer
        Dim aBytesTransfered As Integer
        ' Any status other than ErrorSuccess throws, including timeouts, so callers only ever see
        ' the transferred count.
        Dim i As Integer = MonoUsbApi.BulkTransfer(Me.UsbHandle, ep, aBuffer, count, aBytesTransfered, timeout)
        If i <> MonoUsbError.ErrorSuccess Then
            Throw New IOException("bulk io error")
        End If
        Return aBytesTransfered
    End Function

    ''' <summary>
    ''' ParamArray lets callers pass single command bytes directly; the whole array is sent.
    ''' </summary>
    Public Function SendBulk(ByVal ep As Byte, ByVal ParamArray aBuffer As Byte()) As Integer
        Return BulkTransfer(ep, aBuffer, aBuffer.Length, 10000)
    End Function

    Public Function ReceiveBulk(ByVal ep As Byte) As Byte()
        ' A Static local in an instance method exists once per instance and is sized on the first
        ' call only, so it keeps the packet size of the model seen at that time.
        Static aReceiveBuffer(0 To MaxPacketSize - 1) As Byte
        Dim length As Integer = BulkTransfer(ep, aReceiveBuffer, aReceiveBuffer.Length, 10000)
        ' Only the bytes actually received are copied out, so the shared buffer is never handed to
        ' the caller.
        Dim Antwort(0 To length - 1) As Byte
        Array.Copy(aReceiveBuffer, Antwort, length)
        Return Antwort
    End Function

    ''' <summary>
    ''' handles a request and a response to and from the bridalio device 
    ''' with focused on a bulk transfer
    ''' </summary>
    ''' <param name="request">array of bytes to send to the device</param>
    ''' <returns>response from the device</returns>
    ''' <remarks></remarks>
    Public Function TalkToHardware(ByVal ParamArray request As Byte()) As Byte()
        ' Both endpoints are computed on the first call and kept for the life of the instance,
        ' even after HardReset swaps the device profile.
        Static EpOut As Byte = BxUsbDeviceUtilities.UsbPipeToEndpoint(BxUsbPipes.HardwareDataOut, DeviceModel)
        Static EpIn As Byte = BxUsbDeviceUtilities.UsbPipeToEndpoint(BxUsbPipes.HardwareDataIn, DeviceModel)
        ' Claiming here nests with nothing else, because none of the identity properties claim the
        ' interface themselves. The Finally block releases it even when sending or receiving
        ' throws.
        Me.BeginBulkTransfer()
        Try
            Me.SendBulk(EpOut, request)
            Return Me.ReceiveBulk(EpIn)
        Finally
            Me.EndBulkTransfer()
        End Try
    End Function

End Class
End Namespace
