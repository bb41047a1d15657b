Imports Bridalio.Hardware
Imports Bridalio.Shared.BXIO

Namespace Hardware
    ''' <summary>
    ''' Runs in the "SimulatedProgrammer" collection with the other tests that use the shared
    ''' databases.
    ''' </summary>
    <Collection("SimulatedProgrammer")>
    Public Class SerialNumberTests

        <Fact>
        Public Sub GeneratorWritesEachCopysNumberAtItsChipAddress()
            App.AppTestEnvironment.UseBuiltDatabases()
            ' Generator mode writes a four-byte number starting at chip address 0x10 of each copy.
            Dim serials As New SerialNumberSettings With {
                .SerialNumberMode = SerialNumberSettings.SerialNumberModeEnum.UseSerialNumberGenerator,
                .NumberOfBytesGenerator = 4, .ChipAddressStartSerialNumberFromGenerator = &H10}
            ' The first copy gets 41.
            serials.NextSerialNumberDec = 41
            ' The chip options of an unsplit 29F010 leave chip and buffer addresses equal.
            Dim options As New BxChipWorkDataSettings(2)

            Dim firstCopy As New BxBinaryDocument()
            ' In the default settings the number goes in as ASCII decimal, padded with zeros to
            ' four characters: "0041".
            serials.InsertSerialNumberIntoBinaryDocument(firstCopy, options)
            ' Moves on to 42 for the next copy.
            serials.IncrementSerialNumber()
            ' Hex base, binary format and little-endian turn 42 (0x2A) into the bytes 2A 00 00 00.
            serials.NumberBase = SerialNumberSettings.NumberBaseEnum.Hex
            serials.NumberFormat = SerialNumberSettings.NumberFormatEnum.Binary
            serials.Endian = SerialNumberSettings.EndianEnum.LittleEndian
            Dim secondCopy As New BxBinaryDocument()
            serials.InsertSerialNumberIntoBinaryDocument(secondCopy, options)

            Assert.Equal("0041", Text.Encoding.ASCII.GetString(firstCopy.ReadAll(), &H10, 4))
            Assert.Equal(New Byte() {&H2A, 0, 0, 0}, secondCopy.ReadAll().Skip(&H10).Take(4).ToArray())
            ' The string shows 41 in decimal and, as 0029h, in hex.
            Assert.Equal("0041/0029h", serials.GetLastSerialNumberString())
        End Sub

    End Class
End Namespace
