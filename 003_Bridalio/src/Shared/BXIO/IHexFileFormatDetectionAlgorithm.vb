Imports System.IO

Namespace [Shared].BXIO
    ''' <summary>
    ''' One link of the file format detection chain. It returns HexFileFormat.Unknown for a buffer
    ''' it does not recognise.
    ''' </summary>
    Public Interface IHexFileFormatDetectionAlgorithm
        Function CheckBuffer(ByVal file As FileInfo, ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As HexFileFormat
    End Interface
End Namespace
