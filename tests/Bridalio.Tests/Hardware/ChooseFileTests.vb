Imports System.Windows.Forms
Imports Bridalio.Hardware
Imports Bridalio.Shared.Security

Namespace Hardware
    ''' <summary>
    ''' Tests in the "SimulatedProgrammer" collection share the simulated device and the device
    ''' manager's singleton, so xUnit runs them one at a time rather than in parallel.
    ''' </summary>
    <Collection("SimulatedProgrammer")>
    Public Class ChooseFileTests

        <Fact>
        Public Sub ShowsTheChecksumOfTheChosenFilesDataAndRemembersIt()
            ' Intel hex holding the bytes "123456789", whose CRC-32 is the standard check value CBF43926.
            Dim file As String = Path.Combine(Path.GetTempPath(), "hw-" & Guid.NewGuid().ToString("N") & ".hex")
            ' The second record is the Intel hex end-of-file record; "1A" is the data record's
            ' trailing checksum byte, kept apart so the nine data bytes stand out.
            IO.File.WriteAllText(file, ":09000000313233343536373839" & "1A" & vbLf & ":00000001FF" & vbLf)
            Dim form As New Form()
            Dim chooser As New ChooseFile(ChooseFile.ChooseFileModeEnum.LoadFile)
            form.Controls.Add(chooser)
            ' The chooser is shown on a real form so that it gets a window handle and its events
            ' run as in the program.
            form.Show()
            Try
                chooser.FilePath = file
                chooser.FurtherInformation = True
                chooser.ChecksumAlgorithm = ChecksumProvider.HashAlgorithm.CRC32
                ' The checksum is worked out in the background, so the loop pumps window messages
                ' until Checksum reads as an uppercase hex string or 20 seconds have passed.
                Dim until As Date = Now.AddSeconds(20)
                While Not Text.RegularExpressions.Regex.IsMatch(chooser.Checksum, "^[0-9A-F]+$") AndAlso Now < until
                    Application.DoEvents()
                End While
                Assert.Equal("CBF43926", chooser.Checksum)
                ' Choosing the file also records it at the front of the last-used files list.
                Assert.Equal(file, LastUsed.LastUsedFiles.GetInstance().GetLastUsedString())
            Finally
                ' Unregisters the chooser's observers before the form is disposed, so later
                ' notifications do not reach a disposed control.
                CloseWindowOf(chooser)
                IO.File.Delete(file)
            End Try
        End Sub

    End Class
End Namespace
