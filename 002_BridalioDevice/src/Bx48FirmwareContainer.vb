''' <summary>
''' The unpacked BX48 firmware: three records [length As Int32, little-endian][data], in the order
''' EncryptBX48Firmware writes them: Cypress CY7C68013A, Silabs C8051F132, Altera FPGA configuration.
''' </summary>
Public Class Bx48FirmwareContainer

    Public ReadOnly Property CypressFirmware As Byte()
    Public ReadOnly Property SilabsFirmware As Byte()
    Public ReadOnly Property AlteraFirmware As Byte()

    Public Sub New(ByVal firmwareFile As Byte())
        Dim offset As Integer = 0
        CypressFirmware = ReadDataRecord(firmwareFile, offset)
        SilabsFirmware = ReadDataRecord(firmwareFile, offset)
        AlteraFirmware = ReadDataRecord(firmwareFile, offset)
    End Sub

    Private Shared Function ReadDataRecord(ByVal data As Byte(), ByRef offset As Integer) As Byte()
        Dim length As Integer = BitConverter.ToInt32(data, offset)
        Dim record(length - 1) As Byte
        Array.Copy(data, offset + 4, record, 0, length)
        offset += 4 + length
        Return record
    End Function

End Class
