Imports Bridalio.Hardware

Namespace Hardware
    Public Class IICConverterTests

        <Fact>
        Public Sub IntelHexBecomesTheFlashImageBesideTheIICFile()
            Dim folder As String = Path.Combine(Path.GetTempPath(), "iic" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(folder)
            ' Four bytes at 0x0010 and two at 0x4002, past an extended segment address record.
            File.WriteAllLines(Path.Combine(folder, "key.hex"), {":0400100001020304E2", ":020000020400F8", ":02000200AABB97", ":00000001FF"})
            ' The converter program is expected beside the test assembly.
            Dim converter As String = Path.Combine(Path.GetDirectoryName(GetType(IICConverterTests).Assembly.Location), "Hex2Bix.exe")
            Assert.True(BxIICConverter.ConvertFile(converter, Path.Combine(folder, "key.hex"), Path.Combine(folder, "key.bix")))
            Dim image As Byte() = File.ReadAllBytes(Path.Combine(folder, "key.bix"))
            ' The image is always 0x8000 bytes long, with 0xFF wherever the hex file gives no
            ' data.
            Assert.Equal(&H8000, image.Length)
            ' Offsets 0xF to 0x14: the bytes just before 0x10 and just after 0x13 stay 0xFF,
            ' bracketing the four data bytes.
            Assert.Equal(New Byte() {&HFF, 1, 2, 3, 4, &HFF}, image.Skip(&HF).Take(6).ToArray())
            ' The segment record moves the base, so the next record's offset of 2 lands at 0x4002.
            Assert.Equal(New Byte() {&HAA, &HBB}, image.Skip(&H4002).Take(2).ToArray())
        End Sub

    End Class
End Namespace
