Imports Bridalio.Hardware

Namespace Hardware
    <Collection("SimulatedProgrammer")>
    Public Class ChipListExportTests

        <Fact>
        Public Sub ListsTheChipsTheProgrammerSupportsWithTheirSignatures()
            ' The export reads the chip databases, so they are loaded first.
            App.AppTestEnvironment.UseBuiltDatabases()
            ' GetTempFileName creates the file; the Finally block deletes it.
            Dim file As String = Path.GetTempFileName()
            Try
                ' The BX40 (hardware 02.06) does not support the PLCC variant (4).
                BxChipListExport.Singleton.SaveChipListFile("BX40", &H20600, file)
                ' One line per supported variant: manufacturer; name; package; variant ID; then
                ' address: value pairs of the signature, none for the AT24C16.
                Assert.Equal({"AMD; AM29F010;DIP 32 ;2;0x0: 0x1, 0x1: 0x20",
                              "Atmel; AT24C16;DIP 8 ;3;",
                              "Intern; Autodetect JEDEC 32 pin;DIP 32 ;1;0x0: 0xFF, 0x1: 0xFF"}, IO.File.ReadAllLines(file))

                ' A programmer name the databases don't know gives an empty file, not an error.
                BxChipListExport.Singleton.SaveChipListFile("BX99", &H20600, file)
                ' The same file is written over, so a leftover line from the first export would
                ' fail this check.
                Assert.Empty(IO.File.ReadAllLines(file))
            Finally
                IO.File.Delete(file)
            End Try
        End Sub

    End Class
End Namespace
