Imports System.Diagnostics
Imports System.Threading

Namespace ProgExpressTests

    ''' <summary>
    ''' Starts the built program twice, as a user would: the second start hands its commands to the running one.
    ''' </summary>
    Public Class SecondStartTests

        Private Shared Function Root() As String
            Dim dir = Environment.GetEnvironmentVariable("BRIDALIO_ROOT")
            If Not String.IsNullOrEmpty(dir) Then Return dir
            Dim info As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until info Is Nothing OrElse File.Exists(Path.Combine(info.FullName, "Bridalio.slnx"))
                info = info.Parent
            Loop
            Return info.FullName
        End Function

        Private Shared Function Start(home As String, arguments As String) As Process
            Dim info As New ProcessStartInfo("mono", """" & Path.Combine(Root(), "lib", "prog-express", "Prog-Express.exe") & """ " & arguments)
            info.UseShellExecute = False
            info.EnvironmentVariables("XDG_CONFIG_HOME") = Path.Combine(home, "config")
            info.EnvironmentVariables("XDG_DATA_HOME") = Path.Combine(home, "data")
            Return Process.Start(info)
        End Function

        Private Shared Function WaitFor(file As String) As Boolean
            Dim until = DateTime.Now.AddSeconds(90)
            Do Until IO.File.Exists(file) OrElse DateTime.Now > until
                Thread.Sleep(250)
            Loop
            Return IO.File.Exists(file)
        End Function

        <Fact>
        Public Sub SecondStartForwardsItsCommandsToTheRunningProgram()
            ' No '-' in the folder: the remote parser splits its commands there.
            Dim home = Path.Combine(Path.GetTempPath(), "bxsecond" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(home)
            Using first = Start(home, "-savelog " & Path.Combine(home, "first.txt"))
                Try
                    Assert.True(WaitFor(Path.Combine(home, "first.txt")))
                    ' A second start that took over would keep running as a window of its own.
                    Using second = Start(home, "-savelog " & Path.Combine(home, "second.txt"))
                        Assert.True(second.WaitForExit(60000))
                    End Using
                    Assert.True(WaitFor(Path.Combine(home, "second.txt")))
                    Assert.False(first.HasExited)
                    Start(home, "-exit").Dispose()
                    Assert.True(first.WaitForExit(60000))
                Finally
                    If Not first.HasExited Then first.Kill()
                End Try
            End Using
        End Sub

    End Class

End Namespace
