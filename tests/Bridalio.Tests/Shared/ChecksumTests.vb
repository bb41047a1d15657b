Imports Bridalio.Shared.Security
Imports Algorithm = Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm

Namespace [Shared]
    Public Class ChecksumTests

        Private Shared ReadOnly CheckString As Byte() = Text.Encoding.ASCII.GetBytes("123456789")

        <Theory>
        <InlineData(Algorithm.Sum, "01DD")>
        <InlineData(Algorithm.Sum32, "000001DD")>
        <InlineData(Algorithm.MD5, "25F9E794323B453885F5181F1B624D0B")>
        <InlineData(Algorithm.SHA1, "F7C3BC1D808E04732ADF679965CCC34CA7AE3441")>
        <InlineData(Algorithm.CRC32, "CBF43926")>
        <InlineData(Algorithm.EPT1CRC16, "BEEF")>
        Public Sub ChecksumOfTheCheckString(algorithm As Algorithm, expected As String)
            Assert.Equal(expected, ChecksumProvider.CalculateChecksum(algorithm, CheckString))
        End Sub

        <Fact>
        Public Sub ChecksumOfAFileAndOfBlocks()
            Dim path As String = IO.Path.GetTempFileName() & ".bin"
            Try
                IO.File.WriteAllBytes(path, CheckString)
                Assert.Equal("CBF43926", ChecksumProvider.CalculateChecksum(Algorithm.CRC32, path))
            Finally
                IO.File.Delete(path)
            End Try
            ' EPT1 hashes 256-byte blocks from the last to the first; a partial last block counts.
            Dim data As Byte() = Enumerable.Range(0, 256).Select(Function(i) CByte(i)).Concat(CheckString).ToArray()
            Assert.Equal("3793", ChecksumProvider.CalculateChecksum(Algorithm.EPT1CRC16, data))
            ' CRC32 calculated in pieces, as the programmer does while reading a chip.
            Dim crc As New CRC32HashProvider()
            crc.Initialize()
            crc.ContinueCalculation(CheckString, 0, 4)
            crc.ContinueCalculation(CheckString, 4, 5)
            Assert.Equal("CB-F4-39-26", BitConverter.ToString(crc.GetChecksum()))
            ' CRC16 fed in two blocks gives the check value of the whole string, BB3D.
            Dim crc16 As New CRC16HashProvider()
            crc16.TransformBlock(CheckString, 0, 4, Nothing, 0)
            crc16.TransformFinalBlock(CheckString, 4, 5)
            Assert.Equal("BB-3D", BitConverter.ToString(crc16.Hash))
            ' EPT1 of a range hashes that range alone, as the engine tuner's checksum search asks.
            Assert.Equal(ChecksumProvider.CalculateChecksum(Algorithm.EPT1CRC16, data.Skip(5).Take(100).ToArray()),
                         ChecksumProvider.CalculateChecksum(Algorithm.EPT1CRC16, data, 5, 100))
        End Sub

    End Class
End Namespace
