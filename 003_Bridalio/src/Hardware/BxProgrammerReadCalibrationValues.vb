' Reads the programmer's internal calibration block over USB and returns it as multi-line text. It
' sends a one-byte command, reads a 258-byte reply, then formats the single-byte and 16-bit fields
' followed by three 48-byte tables printed in hex.
Imports Bridalio.Shared

Namespace Hardware

    Public Class BxProgrammerReadCalibrationValues
        Public Shared Function ReadCalibrationValues(ByVal Programmer As BxProgrammer) As String

            ' A null programmer fails here, before any USB traffic.
            If Programmer Is Nothing Then
                Throw New ArgumentException("Programmer")
            End If

            Dim CommandBuffer(0) As Byte
            ' An upper bound of 257 gives a 258-byte receive buffer; only bytes 2 to 154 are used
            ' below.
            Dim ReadData(257) As Byte
            Dim CalibrationData(47) As Byte
            Dim OutputString As String

            CommandBuffer(0) = 160
            ' The command must be sent on MethodDataOut before the reply is read on ReadDataIn.
            Programmer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, CommandBuffer, CommandBuffer.Length)
            Programmer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, ReadData, ReadData.Length)
            OutputString = "Internal calibration information: " & Environment.NewLine
            OutputString &= "Calibration version: 1." & CStr(ReadData(2)) & Environment.NewLine
            OutputString &= "V1: " & CStr(ReadData(4)) & Environment.NewLine
            OutputString &= "V2: " & CStr(ReadData(5)) & Environment.NewLine
            OutputString &= "VCCIO: " & CStr(ReadData(6)) & Environment.NewLine
            ' Offsets are 16-bit big-endian: byte 7 = 1 and byte 8 = 44 give 300.
            OutputString &= "VCC offset: " & CStr((ReadData(7) * 256) + ReadData(8)) & Environment.NewLine
            OutputString &= "VCCIO offset: " & CStr((ReadData(9) * 256) + ReadData(10)) & Environment.NewLine

            ' The tables lie back to back: VCC in bytes 11–58, VHH in 59–106, VPP in 107–154.
            ' CalibrationData is reused, and each copy overwrites all 48 bytes.
            Array.Copy(ReadData, 11, CalibrationData, 0, 48)
            OutputString &= "VCC: " & Bridalio.Shared.Formating.GetStringFromByteArray(CalibrationData, "{0:X2}, ", 48) & Environment.NewLine

            Array.Copy(ReadData, 59, CalibrationData, 0, 48)
            OutputString &= "VHH: " & Bridalio.Shared.Formating.GetStringFromByteArray(CalibrationData, "{0:X2}, ", 48) & Environment.NewLine

            Array.Copy(ReadData, 107, CalibrationData, 0, 48)
            OutputString &= "VPP: " & Bridalio.Shared.Formating.GetStringFromByteArray(CalibrationData, "{0:X2}, ", 48) & Environment.NewLine
            Return OutputString
        End Function

    End Class

End Namespace
