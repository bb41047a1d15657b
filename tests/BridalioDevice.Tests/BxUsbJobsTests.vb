''' <summary>The jobs of bxusb.exe (002) against the simulated programmer of the MonoLibUsb stand-in.</summary>
Public Class BxUsbJobsTests

    ''' <summary>
    ''' The first connected programmer, shared by every test, so a test that changes its state or
    ''' the bus restores both in a Finally. The flash tests read its memory after bxusb runs, so
    ''' bxusb must reach this same object.
    ''' </summary>
    Private Shared ReadOnly Device As SimulatedProgrammer = SimulatedProgrammer.Connected(0)
    ''' <summary>
    ''' Bus and address are each padded to three digits, so bus 1, address 5 gives "001:005". That
    ''' is the form the list regex captures and the flash job takes.
    ''' </summary>
    Private Shared ReadOnly DeviceId As String = $"{Device.BusNumber:D3}:{Device.DeviceAddress:D3}"
    ' bxusb.exe and its firmware folder, built beside the tests as in lib/bxusb/
    Private Shared ReadOnly HelperDir As String = Path.GetDirectoryName(New Uri(GetType(Program).Assembly.CodeBase).LocalPath)
    Private Shared ReadOnly FirmwarePath As String = Path.Combine(HelperDir, "firmware", "BX40", "V2", "Bx40v107ek.bin")

    ''' <summary>Runs bxusb's Main in this process and returns its exit code, with what it wrote to stdout and stderr.</summary>
    Private Shared Function Run(ByRef out As String, ByRef err As String, ParamArray args As String()) As Integer
        Dim capturedOut As New StringWriter(), capturedErr As New StringWriter()
        Dim oldOut As TextWriter = Console.Out, oldErr As TextWriter = Console.Error
        Console.SetOut(capturedOut)
        Console.SetError(capturedErr)
        Try
            Return Program.Main(args)
        Finally
            Console.SetOut(oldOut)
            Console.SetError(oldErr)
            out = capturedOut.ToString()
            err = capturedErr.ToString()
        End Try
    End Function

    <Fact>
    Public Sub ListPrintsTheProgrammerInTheFormTheGuiParses()
        ' Run as 001 runs it: mono bxusb.exe list, reading standard output.
        Dim psi As New Diagnostics.ProcessStartInfo("mono", $"""{Path.Combine(HelperDir, "bxusb.exe")}"" list") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Dim out As String
        ' The output is read to its end before WaitForExit, so the child cannot block on a full
        ' pipe while the test waits for it to exit.
        Using p As Diagnostics.Process = Diagnostics.Process.Start(psi)
            out = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Assert.Equal(0, p.ExitCode)
        End Using
        ' The regex of 001's MainWindow.UpdateDeviceList
        Dim m As Match = Regex.Match(out, "ID:\s(?<bus>\d{3}):(?<dev>\d{3}),\s+(?<model>BX\d{2}P?)\s(?<name>[^,]+),\sSN:\s(?<serial>[^,]+),\sHW:\s(\d{2})\.(\d{2}),\sFW:\s(\d{2})\.(\d{2})")
        Assert.True(m.Success, out)
        Assert.Equal(DeviceId, $"{m.Groups("bus").Value}:{m.Groups("dev").Value}")
        Assert.Equal("BX40", m.Groups("model").Value)
        Assert.Equal("Bagero II", m.Groups("name").Value)
        Assert.Equal(Device.SerialNumber, m.Groups("serial").Value)
        ' The version groups are unnamed, so the versions are checked as text in the whole output.
        Assert.Contains($"HW: {Device.HardwareVersion}, FW: {Device.FirmwareVersion}", out)
    End Sub

    <Fact>
    Public Sub FlashProgramsTheDecryptedFirmwareWithTheDeviceSerialAndSecuresIt()
        Dim out As String = "", err As String = ""
        Assert.Equal(0, Run(out, err, "flash", DeviceId, FirmwarePath))
        Assert.Equal("", err)

        ' The expected image is the file decrypted with the device's key, with the serial and a
        ' trailing NUL written at offset &H3FA0. Only the image's length of flash is compared, so
        ' bytes past it are not checked.
        Dim expected As Byte() = New BxFirmwareTools().DecryptFirmware(FirmwarePath, Device.CryptKey)
        Dim serial As Byte() = Encoding.ASCII.GetBytes(Device.SerialNumber & vbNullChar)
        Array.Copy(serial, 0, expected, &H3FA0, serial.Length)
        Assert.Equal(expected, Device.FlashMemory.Take(expected.Length).ToArray())
        ' CInt makes both sides Integer, so Assert.Equal compares like types.
        Assert.Equal(&HFC, CInt(Device.SoftwareSecurityByte))
        Assert.False(Device.InBootloader)
    End Sub

    <Theory>
    <InlineData("001:200", True, "not found")>
    <InlineData("", False, "")>
    Public Sub FlashFailsWithANonZeroExitCodeAndTheErrorOnStderr(ByVal address As String, ByVal fullFile As Boolean, ByVal message As String)
        ' An address no programmer has, or a firmware file too short to take the serial.
        Dim file As String = FirmwarePath
        ' In the short-file case the file is 100 zero bytes. The message is "", which Contains
        ' always accepts, so only a non-empty stderr is checked.
        If Not fullFile Then
            file = Path.GetTempFileName()
            IO.File.WriteAllBytes(file, New Byte(99) {})
        End If
        Dim out As String = "", err As String = ""
        ' An empty address selects DeviceId, because InlineData arguments must be constants and
        ' cannot name the shared field.
        Assert.NotEqual(0, Run(out, err, "flash", If(address = "", DeviceId, address), file))
        Assert.NotEqual("", err)
        Assert.Contains(message, err)
    End Sub

    <Fact>
    Public Sub FlashOfAProgrammerLeftInItsBootloaderReportsNoSuccess()
        ' A flash that stopped half way leaves the programmer in its bootloader, which cannot hand out its key.
        Device.InBootloader = True
        ' The shared programmer leaves the bootloader again even if an assert fails, so later
        ' flashes start from a normal device.
        Try
            Dim out As String = "", err As String = ""
            Assert.NotEqual(0, Run(out, err, "flash", DeviceId, FirmwarePath))
            Assert.Contains("FAILED Loading Firmware", err)
            Assert.DoesNotContain("Firmware update successfull", out)
        Finally
            Device.InBootloader = False
        End Try
    End Sub

    <Fact>
    Public Sub Bx48FlashWithoutItsFirmwareFileFailsWithANonZeroExitCode()
        ' A BX48 (product 19) beside the BX40 on the simulated bus
        Dim bx48 As New SimulatedProgrammer(1, 10, 19, "48150617", "01.00", "01.01", Device.CryptKey)
        ' Adds a programmer at bus 1, address 10, which bxusb addresses as "001:010". The Finally
        ' removes it, so the other tests see one device again.
        SimulatedProgrammer.Connected.Add(bx48)
        Try
            Dim out As String = "", err As String = ""
            ' The file sits in a randomly named folder that is never created, so it cannot exist.
            Assert.NotEqual(0, Run(out, err, "flash", "001:010", Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "Bx48v101ek.bin")))
            Assert.Contains("firmware not found error", err)
        Finally
            SimulatedProgrammer.Connected.Remove(bx48)
        End Try
    End Sub

    <Fact>
    Public Sub Bx48FpgaProgrammingWhoseFramesTheDeviceRefusesReportsFailure()
        ' A BX48 beside the BX40; the stand-in stalls the FPGA frame command, so every frame transfer fails.
        Dim bx48 As New SimulatedProgrammer(1, 10, 19, "48150617", "01.00", "01.01", Device.CryptKey)
        SimulatedProgrammer.Connected.Add(bx48)
        ' The FPGA programming reports on stdout, so stdout is captured to check that no success
        ' message appears.
        Dim oldOut As TextWriter = Console.Out, capturedOut As New StringWriter()
        Console.SetOut(capturedOut)
        Try
            Dim profiles As New Profile.MonoUsbProfileList()
            profiles.Refresh(New MonoUsbSessionHandle())
            ' Single picks the one profile at address 10, the BX48 added above, and throws if none
            ' or several share that address.
            Using handle As MonoUsbDeviceHandle = profiles.Single(Function(p) p.DeviceAddress = 10).OpenDeviceHandle()
                Assert.False(New BxFirmwareTools().ProgramAlteraFPGAConfiguration(handle, New Byte(63) {}, 0, 64))
            End Using
            Assert.DoesNotContain("DONE Programming FPGA", capturedOut.ToString())
        Finally
            Console.SetOut(oldOut)
            SimulatedProgrammer.Connected.Remove(bx48)
        End Try
    End Sub

    <Fact>
    Public Sub Bx48FirmwarePackageUnpacksIntoItsThreeParts()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        ' Each hex file holds one data record and an end record. The test expects the data bytes
        ' {1,2,3,4} and {&HAA,&HBB}.
        File.WriteAllText(Path.Combine(dir, "fwA.hex"), ":0400000001020304F2" & vbLf & ":00000001FF" & vbLf)
        File.WriteAllText(Path.Combine(dir, "fwB.hex"), ":02000000AABB99" & vbLf & ":00000001FF" & vbLf)
        File.WriteAllBytes(Path.Combine(dir, "fwC.rpd"), New Byte() {5, 6, 7})
        Dim tools As New BxFirmwareTools()
        Dim package As String = Path.Combine(dir, "Bx48v100ek.bin")
        ' Only the .rpd path is passed, yet the unpacked package must yield all three parts, so
        ' the test relies on fwA.hex and fwB.hex lying beside it.
        File.WriteAllBytes(package, tools.EncryptBX48Firmware(Path.Combine(dir, "fwC.rpd")))

        ' Decrypting and splitting the package must give back each part's bytes exactly as they
        ' were written.
        Dim box As New Bx48FirmwareContainer(tools.DecryptBX48Firmware(package))
        Assert.Equal(New Byte() {1, 2, 3, 4}, box.CypressFirmware)
        Assert.Equal(New Byte() {&HAA, &HBB}, box.SilabsFirmware)
        Assert.Equal(New Byte() {5, 6, 7}, box.AlteraFirmware)
    End Sub

End Class
