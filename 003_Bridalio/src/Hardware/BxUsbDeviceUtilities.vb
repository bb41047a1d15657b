' Static helpers for programmer USB handling. They convert firmware versions between packed
' integers and dotted strings, look up the latest firmware version in the chip database, map
' logical pipes to endpoint addresses per model, unpack raw USB device descriptors and resolve
' model names to enum values.
Option Strict On
Option Infer On

Imports System
Imports System.Runtime.InteropServices
Imports Bridalio.Shared


Namespace Hardware


Public Class BxUsbDeviceUtilities
    ''' <summary>
    ''' A single shared database instance is opened when the type is first used and is reused by
    ''' GetLatestFirmwareVersion.
    ''' </summary>
    Private Shared db As Bridalio.Database.SqLiteDb = Bridalio.Database.SqLiteDb.GetInstance(Bridalio.Database.DataBaseEnum.ChipDb, False)


    ''' <summary>
    ''' Get Version as formated String
    ''' </summary>
    ''' <param name="ShortVersion">true x.y, false x.xx.xx</param>
    Public Shared Function GetVersionString(ByVal Version As Integer, ByVal ShortVersion As Boolean) As String
        Dim buif As Integer
        Dim buif2 As String
        Dim u As Integer
        Dim u2 As Integer
        Dim v As Integer
        Dim v2 As Integer
        Dim z As Integer
        Dim z2 As Integer


        ' Major comes from bits 16-23 and minor from bits 8-15; the patch from the low byte is
        ' added in the long form only. E.g. &H010203 gives major 1, minor 2 and patch 3.
        buif = Version
        buif = (buif And &HFF0000) >> 16
        buif2 = buif.ToString

        u = buif
        u2 = u

        v = Version
        v = (v And &HFF00) >> 8
        v2 = v

        z = Version
        z = z And &HFF
        z2 = z

        buif2 = z.ToString
        If ShortVersion Then
            ' The short form shows major and minor only, e.g. 1.2. The long form pads all three
            ' parts to two digits, e.g. 01.02.03.
            Return Format(Bridalio.Shared.Number.BxValPlus(CStr(u2)), "0") & "." & Format(Bridalio.Shared.Number.BxValPlus(CStr(v2)), "0")
        Else
            Return Format(Bridalio.Shared.Number.BxValPlus(CStr(u2)), "00") & "." & Format(Bridalio.Shared.Number.BxValPlus(CStr(v2)), "00") & "." & Format(Bridalio.Shared.Number.BxValPlus(CStr(z2)), "00")
        End If
    End Function

    ''' <summary>
    ''' Get Version Integer from Version String
    ''' </summary>
    Public Shared Function GetVersionInteger(ByVal Version As String) As Integer
        Dim vArray As String()
        Dim i As Integer
        Dim result As Integer

        ' Nothing gives 0. Commas count as dots, and any part that is not numeric, including an
        ' empty string, gives 1.
        If Version Is Nothing Then
            Return 0
        End If
        Version = Version.Replace(",", ".")
        vArray = Version.Split(CType(".", Char()))

        For i = 0 To vArray.Length - 1
            If Not IsNumeric(vArray(i)) Then
                Return &H1
            End If
        Next

        ' The major part moves to bits 16-23. A one-digit minor or patch is multiplied by 10, so
        ' "1.5" equals "1.50". Parts longer than two digits are ignored. For example, "2.05.3"
        ' gives &H02051E.
        result = CInt(vArray(0)) << 16
        If vArray.Length >= 2 Then
            Select Case vArray(1).Length
                Case 1
                    result += CInt(vArray(1).Substring(0, 1)) * 10 << 8
                Case 2
                    result += CInt(vArray(1)) << 8
            End Select
        End If

        If vArray.Length >= 3 Then
            Select Case vArray(2).Length
                Case 1
                    result += CInt(vArray(2).Substring(0, 1)) * 10
                Case 2
                    result += CInt(vArray(2))
            End Select
        End If
        Return result
    End Function

    Public Shared Function GetLatestFirmwareVersion(ByVal ProgrammerID As Integer) As String
        ' The id is inserted as text into the query, and the single LatestFirmwareVersion value is
        ' returned as a string.
        Dim sql = "SELECT LatestFirmwareVersion FROM Programmer WHERE ProgrammerID = " & ProgrammerID
        Return db.GetDataString(sql, True)
    End Function


    Public Shared Function UsbPipeToEndpoint(ByVal aPipe As BxUsbPipes, ByVal aDeviceModel As BxDeviceModel) As Byte
        Select Case aDeviceModel
            Case BxDeviceModel.BX32, BxDeviceModel.BX40, BxDeviceModel.BX48c676x2
                Select Case aPipe
                    Case BxUsbPipes.HardwareDataIn, BxUsbPipes.ReadDataIn
                        ' Endpoint addresses with the &H80 bit set are IN endpoints. On these
                        ' models both IN pipes share &H84, and hardware and method output share
                        ' &H01.
                        Return &H84
                    Case BxUsbPipes.HardwareDataOut, BxUsbPipes.MethodDataOut
                        Return &H1
                    Case BxUsbPipes.ProgramDataOut
                        Return &H5
                    Case Else
                        Throw New Exception("unknown usb pipe detected")
                End Select
            Case BxDeviceModel.BX48
                Select Case aPipe
                    Case BxUsbPipes.HardwareDataIn
                        Return &H81
                    Case BxUsbPipes.HardwareDataOut
                        Return &H1
                    Case BxUsbPipes.MethodDataOut
                        Return &H4
                    Case BxUsbPipes.ProgramDataOut
                        Return &H2
                    Case BxUsbPipes.ReadDataIn
                        Return &H86
                    Case Else
                        ' Models not listed above fall through and return 0, the default Byte.
                        Throw New Exception("unsupported usb pipe")
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Field order follows the standard 18-byte USB device descriptor. Its two-byte fields are kept
    ''' in Integer fields.
    ''' </summary>
    Public Structure TDevDesc
        Public bDescLen As [Byte]
        Public bType As [Byte]
        Public iSpecRel As Integer
        Public bDevClass As [Byte]
        Public bDevSub As [Byte]
        Public bDevProt As [Byte]
        Public bMaxPack As [Byte]
        Public iVendId As Integer
        Public iProdId As Integer
        Public iDevRel As Integer
        Public bStrManuf As [Byte]
        Public bStrProd As [Byte]
        Public bStrSer As [Byte]
        Public bNumConf As [Byte]
    End Structure 'TDevDesc

    Friend Shared Function GetDevDescFromArray(ByVal Bytearray() As Byte) As TDevDesc
        Dim DeviceDesc As New TDevDesc()
        ' The array must hold at least 18 bytes. Two-byte fields are read low byte first, e.g.
        ' bytes &H34, &H12 give &H1234.
        DeviceDesc.bDescLen = Bytearray(0)
        DeviceDesc.bType = Bytearray(1)
        DeviceDesc.iSpecRel = Bytearray(2) + Bytearray(3) * 256
        DeviceDesc.bDevClass = Bytearray(4)
        DeviceDesc.bDevSub = Bytearray(5)
        DeviceDesc.bDevProt = Bytearray(6)
        DeviceDesc.bMaxPack = Bytearray(7)
        DeviceDesc.iVendId = Bytearray(8) + Bytearray(9) * 256
        DeviceDesc.iProdId = Bytearray(10) + Bytearray(11) * 256
        DeviceDesc.iDevRel = Bytearray(12) + Bytearray(13) * 256
        DeviceDesc.bStrManuf = Bytearray(14)
        DeviceDesc.bStrProd = Bytearray(15)
        DeviceDesc.bStrSer = Bytearray(16)
        DeviceDesc.bNumConf = Bytearray(17)
        Return DeviceDesc
    End Function

    ''' <summary>
    ''' Liefert den passenden Device-Model-Enum zum Kurznamen weller vom Programmer ausgelesen wird
    ''' </summary>
    ''' <returns>Teil-Model</returns>
    Public Shared Function GetBxDeviceModel(ByVal ProgrammerShortName As String) As BxDeviceModel
        For Each model In [Enum].GetValues(GetType(BxDeviceModel))
            ' Compares enum member names exactly, so case matters. No match returns NotRecognized.
            If model.ToString = ProgrammerShortName Then
                Return DirectCast(model, BxDeviceModel)
            End If
        Next
        Return BxDeviceModel.NotRecognized
    End Function
End Class
End Namespace
