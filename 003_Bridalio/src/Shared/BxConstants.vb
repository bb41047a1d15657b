' Holds shared constants: byte-size multiples, the USB vendor and product IDs and endpoint
' addresses used to recognise Bridalio and Atmel DFU devices, and a list of archive file
' extensions.
Namespace [Shared]
Public Class BxConstants

    Public Sub New()
    End Sub

    Public Const Kilobyte As Int32 = 1024
    Public Const Megabyte As Int32 = Kilobyte * 1024
    Public Const Gigabyte As Int32 = Megabyte * 1024

    ''' <summary>
    ''' KiloBit is bytes per kilobit: 1024 bits divided by 8 gives 128, so MegaBit is 1024 × 128 =
    ''' 131072 and GigaBit 1048576 × 128 = 134217728.
    ''' </summary>
    Public Const KiloBit As Int32 = 1024 \ 8
    Public Const MegaBit As Int32 = Kilobyte * KiloBit
    Public Const GigaBit As Int64 = Megabyte * KiloBit


#Region "Bridalio USB Interface"
    Public Const USB_VID_BRIDALIO As Int32 = &H19B2
    Public Const USB_PID_BX32_BATUPO As Int32 = &H10
    Public Const USB_PID_BX32P_BARLINO As Int32 = &H11
    Public Const USB_PID_BX40_BAGERO As Int32 = &H12
    Public Const USB_PID_BX48_BAGERO As Int32 = &H13
    Public Const USB_PID_BX48_BAVISTO As Int32 = &H15
    Public Const USB_PID_BXT48_BAMESSO As Int32 = &H20
    Public Const USB_PID_BXT1_BATESTO As Int32 = &H21


    Public Const USB_ENDPOINT_BX48_HARDWAREDATA As Byte = &H81 'EP1 IN bcontroller speak
    Public Const USB_ENDPOINT_BX3240_HARDWAREDATA As Byte = &H84 'EP4 IN bcontroller speak

    Public Const USB_VID_ATMEL As Int32 = &H3EB
    Public Const USB_PID_ATMEL_DFU_BOOTLOADER As Int32 = &H2FFD
#End Region

#Region "Dateiendungen"
    ''' <summary>
    ''' Entries include the leading dot, e.g. ".zip".
    ''' </summary>
    Public Shared FileExtentionsArchiv() As String = {".7z", ".zip", ".rar", ".gz", ".gzip", ".tgz", ".bz2", ".bzip2", ".tbz2", ".tbz", ".tar", ".lzma", ".cab", ".arj", ".taz", ".lzh", ".lha"}
#End Region

End Class
End Namespace
