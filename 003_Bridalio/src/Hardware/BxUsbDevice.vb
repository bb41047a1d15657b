' Represents one connected programmer reached through a USB connection object, and keeps the
' model, series, programmer id, serial number and versions that were read when it was built. The
' constructor passes a BxNixUsbConnection to InitializeDevice, which copies those values and
' stores the connection. Every later command goes through UsbConnection as a short bulk write on
' an out pipe followed by a bulk read on an in pipe. Several BX48 commands count a reply of the
' echoed opcode followed by &H5A as success. Firmware loading powers the BX48 down before FPGA
' work and back up afterwards, and moves a percent bar between two given bounds as it goes.
Option Strict On
Option Infer On

Imports System.Runtime.InteropServices
Imports Bridalio.Shared
Imports Bridalio.Shared.BXIO
Imports Bridalio.Shared.Utitilities
Imports Bridalio.Hardware.Nix
Imports Bridalio.Windows.Forms

Namespace Hardware


#Region " BxUsbDevice"
' the interface to the device
' don't create instances of this class directly, this is done internaly!
Public MustInherit Class BxUsbDevice

    'internals 
    'USB connection object
    Private myUsbConnection As IBxUsbConnection
    Protected mController As BxUsbController 'which wrapper dll was used to open this device
    Protected mUsbDriverName As String   'name of USB-Driver
    'this is the number of the used usb channel 1,2,3 max
    'every delphi and labview programmer can use up to 3 channels at the same time parallel
    Private mUsbChannelNumber As [Byte]


    ''' <summary>
    ''' is the device connected 
    ''' </summary>
    ''' <remarks>necessary for disconnection handling in GetDeviceList</remarks>
    Protected mConnected As Boolean 'is programmer connected

    Protected mDeviceSeries As BxDeviceSeries   'type of programmer series
    ''' <summary>
    ''' the detailed model of the programmer
    ''' </summary>
    ''' <remarks>DON'T SET DIRECTLY, use SetDeviceModel(ByVal DeviceModel as BxDeviceModel)</remarks>
    Protected mDeviceModel As BxDeviceModel
    Private iDeviceName As String      'programmer name


    Protected mProgrammerId As Integer  'programmer id
    'in the actual releases Chip Master uses this 
    'BATUPO 2 programmer id =1, 
    'BARLINO (XS) programmer id =2, 
    'BAGERO (XM) programmer id =3, 
    'BATEGO (XL) programmer id =4, 
    'BATEGO ++ programmer id =5, 
    'USB_ChipProg2 programmer id =6, 
    'USB_ChipProg3 programmer id =7,
    'BXT48 programmer id =8,

    Protected mSerialNumber As String   'we need some unique identification for every
    Protected mHardwareVersion As String                       ' programmer and for all connected bootloaders
    Protected mFirmwareVersion As String                       'bootloader firmware version
#Region " definitions to setable variables"

    ''' <summary>
    ''' instance of the device physical connection implementation
    ''' </summary>
    Public ReadOnly Property UsbConnection() As IBxUsbConnection
        Get
            Return myUsbConnection
        End Get
    End Property

#Region " Properties "
    Public ReadOnly Property Controller() As BxUsbController
        Get
            Return mController
        End Get
    End Property
    Public ReadOnly Property UsbDriverName() As String
        Get
            Return mUsbDriverName
        End Get
    End Property

    ''' <summary>
    ''' this is the number of the used usb channel 1,2,3 max
    ''' every delphi and labview programmer can use up to 3 channels at the same time parallel
    ''' </summary>
    ''' <remarks>used internally</remarks>
    Public ReadOnly Property UsbChannelNumber() As [Byte]
        Get
            Return mUsbChannelNumber
        End Get
    End Property

    ''' <summary>
    ''' Sets the used usb channel number to processing enviroment
    ''' </summary>
    ''' <remarks>used internally</remarks>
    Friend Sub SetUsbChannelNumber(ByVal Channel As [Byte])
        ' Only stored here; nothing in this class reads the channel back except the
        ' UsbChannelNumber property.
        mUsbChannelNumber = Channel
    End Sub


    ''' <summary> true if the device is connected at last check</summary>
    ''' <value>true if connected, otherwise false</value>
    ''' <remarks>necessary for disconnection handling in GetDeviceList</remarks>
    Public Property Connected() As Boolean 'is programmer connected
        Get
            Return mConnected
        End Get
        Set(ByVal value As Boolean)
            ' Callers may overwrite this flag, so it shows the result of the last check, not a
            ' live state. InitializeDevice sets it to True.
            mConnected = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the device series
    ''' </summary>
    Public ReadOnly Property DeviceSeries() As BxDeviceSeries
        Get
            Return mDeviceSeries
        End Get
    End Property
    ''' <summary>
    ''' Gets the device model
    ''' </summary>
    Public ReadOnly Property DeviceModel() As BxDeviceModel
        Get
            Return mDeviceModel
        End Get
    End Property

    ''' <summary>
    ''' Gets a set of information collections nescessary for fw updates
    ''' </summary>
    Public ReadOnly Property ProgrammerHardwareInfo() As BxProgrammerHardwareInfo
        Get
            ' A new info object is built on each read from the current model and hardware version,
            ' so later changes to either are picked up.
            Return New BxProgrammerHardwareInfo(DeviceModel, HardwareVersion)
        End Get
    End Property

    ''' <summary>
    ''' The model can be replaced only while it is still NotRecognized or AT89C5130Bootloader. Once
    ''' a real model is set, further calls are silently ignored.
    ''' </summary>
    Public Sub SetDeviceModel(ByVal DeviceModel As BxDeviceModel)
        If mDeviceModel = BxDeviceModel.NotRecognized Or mDeviceModel = BxDeviceModel.AT89C5130Bootloader Then
            mDeviceModel = DeviceModel
        End If
    End Sub

    ''' <summary>
    ''' Name of the device
    ''' </summary>
    Protected WriteOnly Property mName() As String
        Set(ByVal Value As String)
            iDeviceName = Value
        End Set
    End Property

    ''' <summary>
    ''' Get the device name from detected Device
    ''' </summary>
    Public ReadOnly Property DeviceName() As String
        Get
            Return iDeviceName
        End Get
    End Property


    ''' <summary>
    ''' Get ProgrammerId 
    ''' e.g. 5 for BxT48 revision 2
    ''' </summary>
    Public ReadOnly Property ProgrammerID() As Integer  'programmer id
        Get
            Return mProgrammerId
        End Get
    End Property


    ''' <summary>
    ''' Get/Set Serial Number
    ''' </summary>
    Public Property SerialNumber() As String   'we need some unique identification for every
        Get
            Return mSerialNumber
        End Get
        Set(ByVal Value As String)
            mSerialNumber = Value
        End Set
    End Property

    Public Property HardwareVersion() As String
        Get
            Return mHardwareVersion
        End Get
        Set(ByVal Value As String)
            mHardwareVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets the firmware version
    ''' </summary>
    Public Property FirmwareVersion() As String                       'bootloader firmware version
        Get
            Return mFirmwareVersion
        End Get
        Set(ByVal Value As String)
            mFirmwareVersion = Value
        End Set
    End Property
#End Region

#End Region

#Region " the public interface "


    ''' <summary>
    ''' Checks if the device connection is still given
    ''' </summary>
    Friend Function TestIfDeviceIsStillValid() As Boolean
        ' Only a BxNixUsbConnection is probed, by starting a bulk transfer and ending it again.
        ' Any other connection type, or Nothing, skips the probe and reports True. A failed start
        ' or any exception reports False.
        Try
            Dim lBxNixUsbConnection As Nix.BxNixUsbConnection = TryCast(UsbConnection, Nix.BxNixUsbConnection)
            If Not lBxNixUsbConnection Is Nothing Then
                If lBxNixUsbConnection.BeginBulkTransfer Then
                    lBxNixUsbConnection.EndBulkTransfer()
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function


#End Region

#Region " internal functions and stuff "

    ''' <summary>
    ''' Fills every identity field from the connection. mDeviceModel must be assigned before the
    ''' programmer id is derived, because the DeviceModel property used there reads that field.
    ''' </summary>
    Private Sub InitializeDevice(ByVal usbConn As BxNixUsbConnection)


        'this initilization stuff works anyway
        'all varibales needed are gathered automaticaly
        mController = BxUsbController.libusb

        mDeviceModel = usbConn.DeviceModel

        ' feature of the first couple of the BxT48 ;-)
        If usbConn.DeviceModel = BxDeviceModel.BX48 AndAlso usbConn.Firmware.StartsWith("03") Then
            ' A BX48 whose firmware string starts with "03" gets id 5. Every other device takes
            ' the id mapped from its model.
            mProgrammerId = 5
        Else
            mProgrammerId = BxProgrammerUtilities.GetProgrammerIDFromModel(DeviceModel)
        End If

        mConnected = True
        ' The driver name is this fixed text, while the controller is set to libusb.
        mUsbDriverName = "WINUSB"

        'reset usb device
        'added for bxt48
        usbConn.ResetDevice()

        ' These values are read from the connection after ResetDevice has been called on it.
        mSerialNumber = usbConn.SerialNumber
        mFirmwareVersion = usbConn.Firmware
        mHardwareVersion = usbConn.HardwareVersion
        myUsbConnection = usbConn
        mDeviceSeries = BxDeviceSeries.BxProgrammerSeries
        mName = usbConn.DeviceName
    End Sub


    ''' <summary>
    ''' The class is MustInherit, so this constructor runs only from a derived class. All of the
    ''' state comes from the connection that is passed in.
    ''' </summary>
    Public Sub New(ByVal aUsbConnection As BxNixUsbConnection)
        InitializeDevice(aUsbConnection)
    End Sub


    Friend Function GetDeviceSerialNumber() As String
        ' Forwards directly to the connection and does not update mSerialNumber.
        Return UsbConnection.GetDeviceSerialNumber()
    End Function

    Friend Function GetDeviceHardwareVersionNumber() As String
        ' Query &HC2 returns a reply of up to 32 bytes. A first byte of 61 marks a valid answer,
        ' and the bytes after it, up to the first zero or the reported length, are turned into
        ' characters one by one. For example, a reply of 61, 'A', '1', 0 gives "A1".
        Dim buffer(31) As Byte
        Dim returnText As String = ""
        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, New Byte() {&HC2}, 1)
        Dim returnLength As Integer = UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, buffer, 32)
        If buffer(0) = 61 Then
            For i = 1 To returnLength - 1
                If buffer(i) = 0 Then Exit For
                returnText &= Chr(buffer(i))
            Next
        Else
            ' Any other first byte, including a zero byte in an empty reply, returns this fixed
            ' German text instead of a version, so callers get a string rather than an exception.
            returnText = "Nicht erkannt!"
        End If
        Return returnText
    End Function

    Friend Function GetDeviceFirmwareVersionNumber() As String
        Dim buffer(31) As Byte
        Dim returnText As String = ""
        ' Uses the same reply format as the hardware version query, but with opcode &HC3.
        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, New Byte() {&HC3}, 1)
        Dim returnLength As Integer = UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, buffer, 32)
        If buffer(0) = 61 Then
            For i = 1 To returnLength - 1
                If buffer(i) = 0 Then Exit For
                returnText &= Chr(buffer(i))
            Next
        Else
            returnText = "Nicht erkannt!"
        End If
        Return returnText
    End Function

    ''' <summary>
    ''' Evaluates and sets programmer id from DeviceName
    ''' </summary>
    Protected Sub SetProgrammerIdByProgrammerName()
        ' Matching ignores case because of ToLower. The plain and "ii" variants of each name share
        ' an id, and any unlisted name sets the id to -1.
        Select Case DeviceName.ToLower
            Case "bx32 batupo"
                mProgrammerId = 1
            Case "bx32 batupo ii"
                mProgrammerId = 1
            Case "bx32p barlino"
                mProgrammerId = 2
            Case "bx32p barlino ii"
                mProgrammerId = 2
            Case "bx40 bagero"
                mProgrammerId = 3
            Case "bx40 bagero ii"
                mProgrammerId = 3
            Case "bx48 batego"
                mProgrammerId = 4
            Case "bx48 batego ii"
                mProgrammerId = 4
            Case "usb chip programmer"
                mProgrammerId = 6
            Case "bxt48"
                mProgrammerId = 8
            Case Else
                mProgrammerId = -1
        End Select
    End Sub

#Region " methods by serie "
    Public Sub StartBootloader()
        Dim usb_txdata(0) As Byte
        ' A device already named "bootloader" (in any case) gets nothing sent.
        If DeviceName.ToLower = "bootloader" Then
            Exit Sub
        End If
        usb_txdata(0) = &H55
        ' UBound of a one-element array is 0, so exactly one byte is sent.
        Dim usb_tx_len As Integer = UBound(usb_txdata) + 1
        UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, usb_txdata, usb_tx_len)
    End Sub


    Public Sub SetX2Bit(ByVal X2Enabled As Boolean)
        Dim usb_txdata(0) As Byte
        If X2Enabled Then
            ' &H56 enables the bit and &H57 disables it. Both are sent as a single byte on the
            ' method pipe.
            usb_txdata(0) = &H56
        Else
            usb_txdata(0) = &H57
        End If

        Dim usb_tx_len As Integer = UBound(usb_txdata) + 1
        UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, usb_txdata, usb_tx_len)
    End Sub

    Public Function LoadFirmwareFileIntoDevice(ByVal FirmwarePath As String, ByVal FirmwareTarget As BxFirmwareTarget, ByVal Progressbar As BxPercentProgressBar, ByVal PercentStart As Integer, ByVal PercentEnd As Integer) As Boolean
        ' Only BX48 and CY7C68013A models are accepted, and every other model throws. For the
        ' USBController target nothing is sent and the function returns False, which is the
        ' Boolean default.
        If DeviceModel = BxDeviceModel.BX48 Or DeviceModel = BxDeviceModel.CY7C68013A Then
            Select Case FirmwareTarget
                Case BxFirmwareTarget.USBController
                Case BxFirmwareTarget.SecondController
                    Return Bx48MainMCFlashProgram(FirmwarePath, Progressbar, PercentStart, PercentEnd, 0)
                Case BxFirmwareTarget.FPGA
                    ' The FPGA erase uses the first 15 percent points, from PercentStart to
                    ' PercentStart+15, and programming uses the rest of the range. If the erase
                    ' fails, programming is not started.
                    If Not Bx48FpgaConfigurationMemoryErase(Progressbar, PercentStart, PercentStart + 15) Then
                        Return False
                    End If
                    ' 524288 bytes, 512 KiB, is the full configuration image length written in
                    ' 32-byte packets.
                    If Not Bx48FpgaConfigurationMemoryProgram(FirmwarePath, Progressbar, PercentStart + 15, PercentEnd, 0, 524288) Then
                        Return False
                    End If
                    Return True
            End Select
        Else
            Throw New Exception("This function is only for BX48 programmer valid.")
        End If
    End Function

    Private Sub BX48MainMCStartBootloader()
        Dim cmd() As Byte = {&HD2}
        Dim returnData(63) As Byte
        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, cmd, cmd.Length)
        ' Success is a reply of exactly two bytes: the echoed &HD2 and then &H5A. Anything else
        ' throws.
        If UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, returnData, returnData.Length) <> 2 OrElse returnData(0) <> &HD2 Or returnData(1) <> &H5A Then
            Throw New Exception("BX48 communication error!")
        End If
    End Sub

    Friend Sub BX48MainMCandFPGAPowerDown()
        Dim cmd() As Byte = {&HD0}
        Dim returnData(63) As Byte
        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, cmd, cmd.Length)
        ' Uses the same handshake as the other D-commands, with opcode &HD0. The FPGA erase and
        ' program routines call this before they touch configuration memory.
        If UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, returnData, returnData.Length) <> 2 OrElse returnData(0) <> &HD0 Or returnData(1) <> &H5A Then
            Throw New Exception("BX48 communication error!")
        End If
    End Sub
    Friend Sub BX48StartPowerUpSequence()
        Dim cmd() As Byte = {&HD1}
        Dim returnData(63) As Byte
        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, cmd, cmd.Length)
        ' Opcode &HD1 runs after FPGA erase and programming, whether they succeeded or not.
        If UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, returnData, returnData.Length) <> 2 OrElse returnData(0) <> &HD1 Or returnData(1) <> &H5A Then
            Throw New Exception("BX48 communication error!")
        End If
    End Sub
    Public Sub BX48RestartFPGA()
        Dim cmd() As Byte = {&HD3}
        Dim returnData(63) As Byte
        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, cmd, cmd.Length)
        ' Opcode &HD3 uses the same two-byte echo and &H5A handshake, and it throws on any other
        ' reply.
        If UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, returnData, returnData.Length) <> 2 OrElse returnData(0) <> &HD3 Or returnData(1) <> &H5A Then
            Throw New Exception("BX48 communication error!")
        End If
    End Sub

    Private Function Bx48MainMCFlashProgram(ByVal FirmwareFilePath As String, ByVal Progressbar As BxPercentProgressBar, ByVal PercentStart As Integer, ByVal PercentEnd As Integer, Optional ByVal Offset As Integer = 0) As Boolean
        ' This start value is overwritten by the fixed 64511 below before it is ever used.
        Dim SectorAddress As Integer = Offset + 61440
        Dim returnData As Byte() = New Byte(64) {}
        Dim writeLength As Byte = 32
        ' Each packet is a 7-byte header followed by up to 32 data bytes, so the buffer holds 39
        ' bytes.
        Dim programmData(7 + writeLength - 1) As Byte
        Dim fileData(-1) As Byte
        ' The Intel hex file is loaded into fileData, and the programming loop copies from it at
        ' Offset.
        BxFileIO.LoadFile(FirmwareFilePath, HexFileFormat.Intel, fileData, 0, False, -1, -1, 0)

        BX48MainMCStartBootloader()
        ' The erase loop sends the last address of each 1 KiB sector from the top down: 64511,
        ' 63487, … 1023. That is 63 erase commands, covering the 64512 bytes that are programmed
        ' later.
        SectorAddress = 64511
        Dim tempHighestPercent As Integer
        Do
            programmData(0) = 1
            programmData(1) = CByte((SectorAddress >> 24) And 255)
            programmData(2) = CByte((SectorAddress >> 16) And 255)
            programmData(3) = CByte((SectorAddress >> 8) And 255)
            programmData(4) = CByte(SectorAddress And 255)
            programmData(5) = 0
            ' Erase packet: opcode 1, four-byte big-endian address, then 0. Only these 6 bytes are
            ' sent.
            UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, programmData, 6)
            Dim length As Integer = UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, returnData, returnData.Length)
            If length <> 2 OrElse returnData(0) <> 1 Then
                Throw New Exception("Error while erasing main controller flash!" & Environment.NewLine & _
                    "Send: " & Formating.GetStringFromByteArray(programmData, "{0:X2}, ", 6) & Environment.NewLine & _
                    "Received: " & Formating.GetStringFromByteArray(returnData, "{0:X2}, ", length))
            End If
            SectorAddress -= 1024
        Loop Until SectorAddress < 1023

        Dim progressLength As Integer
        Do
            ' The length is capped so that the last packet does not go past 64512. With 32-byte
            ' steps from 0, 2016 full packets are sent.
            writeLength = CByte(Math.Min(writeLength, 64512 - Offset))
            programmData(0) = 2
            programmData(1) = CByte((Offset >> 24) And 255)
            programmData(2) = CByte((Offset >> 16) And 255)
            programmData(3) = CByte((Offset >> 8) And 255)
            programmData(4) = CByte(Offset And 255)
            programmData(5) = 0
            programmData(6) = writeLength
            ' Program packet: opcode 2, big-endian offset, 0, length, then the data. The whole
            ' 39-byte buffer is sent.
            Array.Copy(fileData, Offset, programmData, 7, writeLength)
            UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, programmData, programmData.Length)
            Dim length As Integer = UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, returnData, returnData.Length)
            If length <> 2 OrElse returnData(0) <> 2 Then
                Throw New Exception("Error while programming main controller flash!" & Environment.NewLine & _
                    "Send: " & Formating.GetStringFromByteArray(programmData, "{0:X2}, ", 7) & Environment.NewLine & _
                    "Received: " & Formating.GetStringFromByteArray(returnData, "{0:X2}, ", length))
            End If
            Offset += writeLength
            If Progressbar IsNot Nothing Then
                ' Progress is scaled to the bar range and pushed only when it grows, to avoid
                ' redundant redraws. For example, Offset 32256 with a range of 0 to 100 gives 50.
                ' DoEvents keeps the UI responsive during the long loop.
                progressLength = CInt(Math.Round((Offset) / 64512 * (PercentEnd - PercentStart)))
                If progressLength > tempHighestPercent Then
                    Progressbar.Value = progressLength + PercentStart
                    Progressbar.Refresh()
                    Application.DoEvents()
                    tempHighestPercent = progressLength
                End If
            End If
        Loop Until Offset >= 64512

        ' Opcode &HF ends programming. The result is True only for a two-byte &HF, &H5A reply.
        programmData(0) = &HF
        UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, programmData, 1)
        Dim length2 As Integer = UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, returnData, returnData.Length)
        Return Not (length2 <> 2 OrElse returnData(0) <> &HF Or returnData(1) <> &H5A)
    End Function

    Public Function Bx48FpgaConfigurationMemoryErase(ByVal Progressbar As BxPercentProgressBar, ByVal PercentStart As Integer, ByVal PercentEnd As Integer) As Boolean
        Dim command() As Byte = {&HE1}
        Dim returnData(63) As Byte
        ' The FPGA is powered down before the erase, and the power-up sequence runs afterwards
        ' even if the erase failed.
        BX48MainMCandFPGAPowerDown()
        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, command, command.Length)
        Dim failed As Boolean = False
        Dim count, tempHighestPercent As Integer
        Do
            ' Replies that are not two bytes starting with &HE1 are skipped and the read is
            ' repeated. The loop ends only on status 90 or on an unexpected status byte.
            If UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, returnData, returnData.Length) = 2 AndAlso returnData(0) = &HE1 Then
                Select Case returnData(1)
                    Case 85
                        count += 1
                        If Progressbar IsNot Nothing Then
                            ' Progress assumes 38 status-85 ticks for a full erase. For example,
                            ' tick 19 on a 0 to 15 range gives 8 (7.5 rounded to even).
                            Dim progressLength As Integer = CInt(Math.Round(((count) / 38) * (PercentEnd - PercentStart)))
                            If progressLength > tempHighestPercent Then
                                Progressbar.Value = progressLength + PercentStart
                                Progressbar.Refresh()
                                Application.DoEvents()
                                tempHighestPercent = progressLength
                            End If
                        End If
                    Case 90
                        Exit Do
                    Case Else
                        failed = True
                        Exit Do
                End Select
            End If
        Loop
        BX48StartPowerUpSequence()
        ' failed is inverted for the return value.
        Return Not failed
    End Function

    Public Function Bx48FpgaConfigurationMemoryProgram(ByVal FirmwareFileName As String, ByVal Progressbar As BxPercentProgressBar, ByVal PercentStart As Integer, ByVal PercentEnd As Integer, Optional ByVal Offset As Integer = 0, Optional ByVal ByteCount As Integer = 524288) As Boolean
        Dim returnData(63) As Byte
        Dim programmData(37) As Byte
        Dim fileContent(-1) As Byte
        BX48MainMCandFPGAPowerDown()
        ' The binary image has BxArrayUtil.BitReverser applied to its bytes before sending.
        BxFileIO.LoadFile(FirmwareFileName, HexFileFormat.Binary, fileContent, 0, False, -1, -1, 0)
        BxArrayUtil.BitReverser(fileContent)
        Dim tempHighestPercent As Integer
        Dim failed As Boolean
        Do
            programmData(0) = &HE2
            programmData(1) = CByte((Offset >> 24) And 255)
            programmData(2) = CByte((Offset >> 16) And 255)
            programmData(3) = CByte((Offset >> 8) And 255)
            programmData(4) = CByte(Offset And 255)
            programmData(5) = 32
            ' Packet layout: &HE2, big-endian offset, 32, then 32 file bytes, for 38 bytes in
            ' total. With the defaults, 16384 packets are sent.
            Array.Copy(fileContent, Offset, programmData, 6, 32)

            UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, programmData, programmData.Length)
            ' The first bad reply stops the loop. The power-up sequence below still runs and the
            ' function returns False.
            If UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, returnData, returnData.Length) <> 2 OrElse returnData(0) <> &HE2 Or returnData(1) <> &H5A Then
                failed = True
                Exit Do
            End If
            If Progressbar IsNot Nothing Then
                Dim progressLength As Integer = CInt(Math.Round((Offset / ByteCount) * (PercentEnd - PercentStart)))
                If progressLength > tempHighestPercent Then
                    Progressbar.Value = progressLength + PercentStart
                    Progressbar.Refresh()
                    Application.DoEvents()
                    tempHighestPercent = progressLength
                End If
            End If
            Offset += 32
        Loop Until Offset >= ByteCount
        BX48StartPowerUpSequence()
        Return Not failed
    End Function

    Public Function Bx48FpgaConfigurationMemoryRead(Optional ByVal Offset As Integer = 0, Optional ByVal ByteCount As Integer = 524288) As Byte()
        ' Returns a zero-filled array of ByteCount bytes and performs no USB transfer.
        Dim returnData(ByteCount - 1) As Byte
        Return returnData
    End Function

    Public Sub BX48InitTouchKeyIC()
        Dim returnData(4) As Byte
        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, New Byte() {&HB0}, 1)
        ' Opcode &HB0; the two-byte reply is read but not checked.
        UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, returnData, 2)
    End Sub

    Public Function BX48GetTouchKey() As BxTouchKey
        Dim returnData(7) As Byte
        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, New Byte() {&HB1}, 1)
        ' The reply is read into an 8-byte buffer whose length is not checked.
        UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, returnData, 8)
        Select Case DeviceModel
            Case BxDeviceModel.BX48
                ' The OK bit (value 4 in byte 4) is tested before Esc (value 2 in byte 5), so OK
                ' wins when both are set. Models other than BX48 return the BxTouchKey default.
                If (returnData(4) And 4) <> 0 Then
                    Return BxTouchKey.OK
                ElseIf (returnData(5) And 2) <> 0 Then
                    Return BxTouchKey.Esc
                Else
                    Return BxTouchKey.None
                End If
        End Select
    End Function

    Public Sub BX48Reset()
        UsbConnection.ResetDevice()
    End Sub
#End Region

#End Region

End Class
#End Region
End Namespace
