' Wraps a single shared MonoLibUsb session and finds Bridalio devices on it. GetInstance creates
' the object on first use. FindBridalioDevices refreshes the profile list and keeps only profiles
' with vendor ID &H19B2. Resession and Shutdown first close the devices held by
' BxUsbDeviceManager, then close and dispose the session.
Imports MonoLibUsb
Imports MonoLibUsb.Profile

Namespace Hardware

Public Class BxLibUsb

    Private Shared mySingleton As BxLibUsb

    Private theUsbSession As MonoUsbSessionHandle

    ''' <summary>
    ''' The first call creates the instance; every later call returns that same object.
    ''' </summary>
    Public Shared Function GetInstance() As BxLibUsb
        If mySingleton Is Nothing Then mySingleton = New BxLibUsb()
        Return mySingleton
    End Function

    Private ReadOnly Property UsbSession() As MonoUsbSessionHandle
        Get
            Return theUsbSession
        End Get
    End Property

    ''' <summary>
    ''' Private, so instances come only through GetInstance. Problems with the new handle are only
    ''' written to the console.
    ''' </summary>
    Private Sub New()
        theUsbSession = New MonoUsbSessionHandle

        If theUsbSession.IsClosed Then Console.WriteLine("Die Session ist closed")

        If theUsbSession.IsInvalid AndAlso (MonoUsbSessionHandle.LastErrorString IsNot Nothing) Then
            Console.WriteLine("Der MonoLibUsbSessionHandle ist ungültig: " + MonoUsbSessionHandle.LastErrorString)
        End If

        MonoUsbApi.SetDebug(UsbSession, 0)
    End Sub

    ''' <summary>
    ''' Used as the FindAll predicate. Rejected profiles are closed here, so only matching profiles
    ''' stay open in the returned list.
    ''' </summary>
    Public Function IsBridalioVendor(Profile As MonoUsbProfile) As Boolean
        If Profile.DeviceDescriptor.VendorID = &H19B2 Then
            Return True
        Else
            Profile.Close()
            Return False
        End If
    End Function

    Public Function FindBridalioDevices() As BxLibUsbDeviceList
        '    baue liste der gefundenen Bridalio Geräte
        Dim deviceList As List(Of MonoUsbProfile) = New List(Of MonoUsbProfile)

        Dim usbProfileList As New MonoUsbProfileList


        ' An invalid session is left unchanged; a closed one is replaced with a new handle.
        If theUsbSession.IsInvalid Then
            Console.WriteLine("USB-Session is invalid, Sorry!")
        Else
            If theUsbSession.IsClosed Then
                theUsbSession = New MonoUsbSessionHandle
            End If
        End If

        ' When the session cannot be used, an empty device list is returned.
        If Not UsbSession.IsInvalid AndAlso Not UsbSession.IsClosed Then
            ' refresh
            usbProfileList.Refresh(UsbSession)

            ' create a list of bridalio devices
            deviceList = usbProfileList.GetList().FindAll(AddressOf IsBridalioVendor)
        End If

        Return (New BxLibUsbDeviceList(deviceList))
    End Function

    Public Sub Close()
        UsbSession.Close()
    End Sub

    ''' <summary>
    ''' Returns True only when the replacement handle is valid and open.
    ''' </summary>
    Public Function Resession() As Boolean
        BxUsbDeviceManager.Singleton.CloseAndDispose()
        theUsbSession.Close()
        theUsbSession.Dispose()
        theUsbSession = New MonoUsbSessionHandle
        Return (Not theUsbSession.IsInvalid AndAlso Not theUsbSession.IsClosed)
    End Function

    Public Function Shutdown() As Boolean
        BxUsbDeviceManager.Singleton.CloseAndDispose()
        theUsbSession.Close()
        theUsbSession.Dispose()
        Return True
    End Function

End Class

End Namespace
