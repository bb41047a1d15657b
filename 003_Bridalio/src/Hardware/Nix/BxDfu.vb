' Drives the bootloader of a USB device through DFU class control transfers to erase flash,
' program firmware, set two configuration bytes, read them back and restart the application.
' Commands go out through SendToDevice as DFU_DNLOAD payloads whose first bytes select the
' operation. Most of them are then confirmed by GetStatus before reporting success. FlashFirmware
' ties these together: it locates the device by bus and address, erases it, programs 1024-byte
' frames and sets both configuration bytes. It then restarts the device whether or not those steps
' succeeded.
Option Strict On

Imports MonoLibUsb
Imports MonoLibUsb.Profile

Imports Bridalio.Windows.Forms

Namespace Hardware.Nix

  Public Class BxDfu


    Public Shared Function SendToDevice(ByVal deviceHandle As MonoUsbDeviceHandle, ByVal request As DfuRequest, _
                                       ByVal ParamArray args() As Byte) As Boolean
      ' &H21 is the standard request type for a host-to-device class request to an interface.
      Dim bmRequestType As Byte = &H21
      Dim paddedArgs As Byte()
      ' An empty argument list stays empty and becomes a zero-length transfer. Non-empty lists
      ' shorter than 32 bytes are zero-padded to 32, so [04 00 FF] goes out as 32 bytes.
      If args.Length = 0 Then
        paddedArgs = args
      ElseIf args.Length < 32 Then
        paddedArgs = New Byte(31) {}
        Array.Copy(args, paddedArgs, args.Length)
      Else
        paddedArgs = args
      End If

      Dim isSuccessfull As Boolean = False
      Dim iRet = MonoUsbApi.ControlTransfer(deviceHandle, bmRequestType, CByte(request), _
                                    0, 1024, paddedArgs, CType(paddedArgs.Length, Short), _
                                    60000)
      ' Success means the device accepted exactly as many bytes as were sent; a negative libusb
      ' error code or a short transfer gives False.
      If iRet = paddedArgs.Length Then isSuccessfull = True
      Return isSuccessfull
    End Function

    Public Shared Function ReadFromDevice(ByVal deviceHandle As MonoUsbDeviceHandle, ByVal request As DfuRequest, _
                                         ByVal buffer As Byte(), ByVal length As Integer) As Boolean
      ' &HA1 is the device-to-host counterpart of &H21, used for GETSTATUS and UPLOAD replies.
      Dim bmRequestType As Byte = &HA1
      Dim isSuccessfull As Boolean = False
      Dim iRet = MonoUsbApi.ControlTransfer(deviceHandle, bmRequestType, CByte(request), _
                      0, 4, buffer, CType(length, Short), 10000)
      If iRet = length Then isSuccessfull = True
      Return isSuccessfull
    End Function


    Public Shared Function GetStatus(ByVal deviceHandle As MonoUsbDeviceHandle) As DfuStatus
      ' A DFU status reply is six bytes, and only its first byte (the status) is used here.
      Dim lResult(5) As Byte
      ' If the read fails, the result stays errUNKNOWN, which callers treat like any non-OK
      ' status.
      GetStatus = DfuStatus.errUNKNOWN
      If ReadFromDevice(deviceHandle, DfuRequest.DFU_GETSTATUS, lResult, lResult.Length) Then
        GetStatus = CType(lResult(0), DfuStatus)
      End If
    End Function

    Public Shared Function TryReadSSB(ByVal deviceHandle As MonoUsbDeviceHandle, ByRef ssb As Byte) As Boolean
      Dim retval As Byte()
      TryReadSSB = False
      ReDim retval(0)

      ' These are the same bytes TryReadConfigByte sends for DfuConfigByte.SSB (&H105 split into
      ' 01 05).
      If Not SendToDevice(deviceHandle, DfuRequest.DFU_DNLOAD, &H5, &H1, &H5) Then Return False
      If GetStatus(deviceHandle) <> DfuStatus.OK Then Return False
      If ReadFromDevice(deviceHandle, DfuRequest.DFU_UPLOAD, retval, retval.Length) Then
        ssb = retval(0)
        TryReadSSB = True
      End If
    End Function

    Shared Function StartApplication(ByVal deviceHandle As MonoUsbDeviceHandle, ByVal hardwareReset As Boolean) As Boolean
      If hardwareReset Then
        ' Both variants end with a zero-length download, and the result is True only when both
        ' transfers were fully accepted.
        StartApplication = SendToDevice(deviceHandle, DfuRequest.DFU_DNLOAD, &H4, &H3, &H0)
      Else
        StartApplication = SendToDevice(deviceHandle, DfuRequest.DFU_DNLOAD, &H4, &H3, &H1, &H0, &H0)
      End If
      If StartApplication Then
        StartApplication = SendToDevice(deviceHandle, DfuRequest.DFU_DNLOAD)
      End If
    End Function

    Public Shared Function SetSoftwareSecurityByte(ByVal devicehandle As MonoUsbDeviceHandle, _
                                                   ByVal value As Byte) As Boolean
      SetSoftwareSecurityByte = False
      ' Sends [04 01 05 value], the same message WriteConfigurationByte builds for
      ' DfuConfigByte.SSB.
      If SendToDevice(devicehandle, DfuRequest.DFU_DNLOAD, &H4, &H1, &H5, value) Then
        If GetStatus(devicehandle) = DfuStatus.OK Then
          SetSoftwareSecurityByte = True
        End If
      End If
    End Function

    Public Shared Function SetHardwareSecurityByte(ByVal deviceHandle As MonoUsbDeviceHandle, ByVal value As Byte) As Boolean
      SetHardwareSecurityByte = False
      ' Sends [04 02 00 value], the same message WriteConfigurationByte builds for
      ' DfuConfigByte.HSB.
      If SendToDevice(deviceHandle, DfuRequest.DFU_DNLOAD, &H4, &H2, &H0, value) Then
        If GetStatus(deviceHandle) = DfuStatus.OK Then
          SetHardwareSecurityByte = True
        End If
      End If
    End Function

    Public Shared Function EraseFlashMemory(ByVal deviceHandle As MonoUsbDeviceHandle) As Boolean
      EraseFlashMemory = False
      ' Equivalent to the overload called with DfuErasePart.All.
      If SendToDevice(deviceHandle, DfuRequest.DFU_DNLOAD, &H4, &H0, &HFF) Then
        If GetStatus(deviceHandle) = DfuStatus.OK Then
          EraseFlashMemory = True
        End If
      End If
    End Function

    Public Shared Function ProgramFirmwareFrame(ByVal deviceHandle As MonoUsbDeviceHandle, ByVal firmwareBuffer() As Byte, ByVal startAddress As Integer, ByVal length As Integer) As Boolean
      Dim endAddress As UInt16
      Dim sAddress As UInt16
      Dim tmpbuf As Byte()
      Dim padstartaddress As Integer
      ProgramFirmwareFrame = False
      sAddress = CType(startAddress, UInt16)
      ' Both addresses must fit in UInt16; under VB's default overflow checking, values above
      ' 65535 raise OverflowException. For example, start 0 with length 1024 gives end 1023, sent
      ' as bytes 03 FF.
      endAddress = CType(startAddress + length - 1, UInt16)

      ' The buffer holds a 32-byte header (six bytes set, the rest zero), the data, then 16 bytes
      ' of &HFF, so a 1024-byte frame makes a 1072-byte message with data at 32 to 1055 and
      ' padding at 1056 to 1071.
      ReDim tmpbuf(length + 32 + (32 \ 2) - 1)

      tmpbuf(0) = 1
      tmpbuf(1) = 0
      tmpbuf(2) = CType((sAddress >> 8) And &HFF, Byte)
      tmpbuf(3) = CType(sAddress And &HFF, Byte)
      tmpbuf(4) = CType((endAddress >> 8) And &HFF, Byte)
      tmpbuf(5) = CType(endAddress And &HFF, Byte)
      'copy data to programming buff
      Buffer.BlockCopy(firmwareBuffer, startAddress, tmpbuf, 32, length)
      'pad remaining data with FF
      padstartaddress = tmpbuf.Length - (32 \ 2)
      ' The buffer is already at least 48 bytes, so SendToDevice passes it through unpadded.
      For i = padstartaddress To tmpbuf.Length - 1
        tmpbuf(i) = &HFF
      Next


      If SendToDevice(deviceHandle, DfuRequest.DFU_DNLOAD, tmpbuf) Then
        If GetStatus(deviceHandle) = DfuStatus.OK Then
          ProgramFirmwareFrame = True
        End If
      End If
    End Function

    Public Shared Function FlashFirmware(ByVal busNumber As Integer, ByVal deviceAddress As Integer, ByVal rawFirmware() As Byte, ByVal progress As BxPercentProgressBar) As Boolean
      Dim SSB As Byte
      FlashFirmware = False
      Using sessionHandle As New MonoUsbSessionHandle
        Dim list As New MonoUsbProfileList
        list.Refresh(sessionHandle)

        For Each device As MonoUsbProfile In list
          If device.DeviceDescriptor.VendorID = &H19B2 AndAlso _
          device.BusNumber = busNumber AndAlso device.DeviceAddress = deviceAddress Then
            ' Product IDs 16 to 18 are programmed, while 19 only has its SSB read, so
            ' FlashFirmware returns False for it; any other ID, or no matching device, also
            ' returns False.
            Select Case device.DeviceDescriptor.ProductID
              Case 16 To 18
                Using dfuDeviceHandle = device.OpenDeviceHandle
                  progress.Visible = True
                  progress.Value = 0
                  Application.DoEvents()

                  ' If erasing fails, nothing is programmed and the device is not restarted.
                  If EraseFlashMemory(dfuDeviceHandle) Then
                    'we have to program the firmware in packages of 1024 bytes

                    Dim remainingLength As Integer = rawFirmware.Length
                    Dim success As Boolean = True
                    Dim startAddress As Integer = 0

                    ' Programming stops at the first frame that fails; later steps still run but
                    ' the result is False.
                    While success AndAlso remainingLength > 0
                      Dim lTmp As Integer = Math.Min(remainingLength, 1024)

                      success = ProgramFirmwareFrame(dfuDeviceHandle, rawFirmware, startAddress, lTmp)

                      startAddress += lTmp
                      remainingLength -= lTmp
                      ' Progress follows bytes sent. A 2500-byte image goes out as 1024, 1024 and
                      ' 452 bytes, giving 41, 82 and 100 percent. An empty image skips the loop,
                      ' so there is no division by zero.
                      progress.Value = CInt((rawFirmware.Length - remainingLength) / rawFirmware.Length * 100)
                      Application.DoEvents()
                    End While

                    ' The result becomes True only if every frame and both configuration writes
                    ' succeeded.
                    If SetHardwareSecurityByte(dfuDeviceHandle, &H78) Then 'es war immer 78
                      If SetSoftwareSecurityByte(dfuDeviceHandle, &HFC) Then
                        FlashFirmware = success
                      End If
                    End If

                    ' Both restart variants and the USB reset run regardless of whether
                    ' programming succeeded.
                    StartApplication(dfuDeviceHandle, True)
                    StartApplication(dfuDeviceHandle, False)
                    MonoUsbApi.ResetDevice(dfuDeviceHandle)
                  End If
                  progress.Visible = False
                End Using
              Case 19
                Using dfuDeviceHandle = device.OpenDeviceHandle
                  TryReadSSB(dfuDeviceHandle, SSB)

                End Using
            End Select
          End If
        Next
      End Using
    End Function

    ''' <summary>
    ''' Reads a configuration byte: the read is selected by a download [05 selector] and confirmed
    ''' by status before a one-byte upload returns it; value is left unchanged on any failure.
    ''' </summary>
    Public Shared Function TryReadConfigByte(ByVal deviceHandle As MonoUsbDeviceHandle, ByVal configByte As DfuConfigByte, ByRef value As Byte) As Boolean
      Dim retval(0) As Byte
      ' The selector is split high byte first, so SSB (&H105) is sent as [05 01 05] and HSB
      ' (&H200) as [05 02 00].
      If Not SendToDevice(deviceHandle, DfuRequest.DFU_DNLOAD, &H5, CByte(CInt(configByte) >> 8), CByte(CInt(configByte) And &HFF)) Then Return False
      If GetStatus(deviceHandle) <> DfuStatus.OK Then Return False
      If Not ReadFromDevice(deviceHandle, DfuRequest.DFU_UPLOAD, retval, retval.Length) Then Return False
      value = retval(0)
      Return True
    End Function

    Public Shared Function WriteConfigurationByte(ByVal deviceHandle As MonoUsbDeviceHandle, ByVal configByte As DfuConfigByte, ByVal value As Byte) As Boolean
      ' AndAlso skips the status read when the download already failed.
      Return SendToDevice(deviceHandle, DfuRequest.DFU_DNLOAD, &H4, CByte(CInt(configByte) >> 8), CByte(CInt(configByte) And &HFF), value) AndAlso
             GetStatus(deviceHandle) = DfuStatus.OK
    End Function

    ''' <summary>Erases one flash block, or the whole chip with DfuErasePart.All.</summary>
    Public Shared Function EraseFlashMemory(ByVal deviceHandle As MonoUsbDeviceHandle, ByVal part As DfuErasePart) As Boolean
      Return SendToDevice(deviceHandle, DfuRequest.DFU_DNLOAD, &H4, &H0, CByte(part)) AndAlso GetStatus(deviceHandle) = DfuStatus.OK
    End Function

    ''' <summary>A plain DFU download of length bytes, not padded; True when all were sent.</summary>
    Public Shared Function DfuDnload(ByVal deviceHandle As MonoUsbDeviceHandle, ByVal blockNumber As Integer, ByVal length As Integer, ByVal data As Byte(), ByVal timeout As Integer) As Boolean
      ' Unlike SendToDevice, the block number goes into wValue and wIndex is 0. CShort throws
      ' OverflowException for a block number or length above 32767.
      Return MonoUsbApi.ControlTransfer(deviceHandle, &H21, CByte(DfuRequest.DFU_DNLOAD), CShort(blockNumber), 0, data, CShort(length), timeout) = length
    End Function
  End Class

  ''' <summary>Configuration bytes of the Atmel bootloader: the two selector bytes of the read [05 ..] and write [04 ..] commands.</summary>
  Public Enum DfuConfigByte
    ''' <summary>
    ''' The high byte of each value becomes the first selector byte and the low byte the second.
    ''' </summary>
    SSB = &H105
    HSB = &H200
  End Enum

  ''' <summary>Flash blocks of the Atmel bootloader's erase command [04 00 part].</summary>
  Public Enum DfuErasePart As Byte
    Block0 = &H0
    Block1 = &H20
    Block2 = &H40
    Block3 = &H80
    ''' <summary>
    ''' &amp;HFF selects the whole chip; the other values name single blocks.
    ''' </summary>
    All = &HFF
  End Enum


End Namespace
