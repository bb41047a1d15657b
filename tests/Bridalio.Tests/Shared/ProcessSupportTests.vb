Imports System.Reflection
Imports System.Threading
Imports Bridalio.Shared
Imports Bridalio.Shared.BXIO
Imports Bridalio.Shared.Util

Namespace [Shared]
    ''' <summary>
    ''' Single-instance locking and argument passing, per-user temporary files, and the startup log.
    ''' </summary>
    Public Class ProcessSupportTests

        <Fact>
        Public Sub SecondInstanceHandsItsArgumentsToTheFirst()
            ' A fresh name keeps this lock apart from a running program and from earlier test
            ' runs.
            Dim lockName As String = Guid.NewGuid().ToString("N") & ".lock"
            Dim received As IList(Of String) = Nothing
            ' The arguments arrive asynchronously, so the test waits on this event instead of
            ' reading them straight away.
            Dim arrived As New ManualResetEvent(False)
            Using first As New BxSingleInstanceController(lockName)
                Assert.True(first.IsFirstInstance())
                ' The handler is attached before the second instance sends anything, so no message
                ' can arrive unseen.
                AddHandler first.ArgumentsReceived, Sub(sender, e)
                                                       received = e.Data
                                                       arrived.Set()
                                                   End Sub
                Using second As New BxSingleInstanceController(lockName)
                    Assert.False(second.IsFirstInstance())
                    second.SendArgumentsToRunningInstance({"-open", "a file.hex"})
                End Using
                ' The wait gives up after 10 seconds and returns False, which fails the test.
                Assert.True(arrived.WaitOne(10000))
                Assert.Equal(New String() {"-open", "a file.hex"}, received)
            End Using
            ' The lock is gone, so the next start is the first instance again.
            Using again As New BxSingleInstanceController(lockName)
                Assert.True(again.IsFirstInstance())
            End Using
            ' A lock left by a crash whose PID now belongs to a process started later is taken over.
            Dim info = Global.Bridalio.My.MyProject.Application.Info
            ' The lock file is written where the controller keeps it: application data, then
            ' company, product and lock name.
            Dim lockPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), info.CompanyName, info.ProductName, lockName)
            Dim current As Process = Process.GetCurrentProcess()
            ' The current process's own ID is written, so the PID in the lock belongs to a running
            ' process.
            IO.File.WriteAllText(lockPath, "ID=" & current.Id & ":ProcessName=" & current.ProcessName)
            ' The file is dated an hour before that process started, so the lock is older than the
            ' process that now holds the PID.
            IO.File.SetLastWriteTime(lockPath, current.StartTime.AddHours(-1))
            Using afterCrash As New BxSingleInstanceController(lockName)
                Assert.True(afterCrash.IsFirstInstance())
            End Using
        End Sub

        <Fact>
        Public Sub TemporaryFilesAreMadeAndCleanedUp()
            ' Each call creates a new, empty file at a new path.
            Dim path As String = BxTemporaryFileProvider.GetNewTemporaryFile()
            Dim other As String = BxTemporaryFileProvider.GetNewTemporaryFile()
            Assert.True(IO.File.Exists(path))
            Assert.Equal(0L, New IO.FileInfo(path).Length)
            Assert.NotEqual(path, other)
            ' Cleanup removes every file the provider handed out, and both are checked.
            BxTemporaryFileProvider.CleanUpTemporaryFiles()
            Assert.False(IO.File.Exists(path))
            Assert.False(IO.File.Exists(other))
        End Sub

        <Fact>
        Public Sub AStartLeavesAnotherUsersTemporaryFilesAlone()
            ' The original value is kept so that Finally can restore it; it may be Nothing if the
            ' variable was never set.
            Dim own As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
            ' A unique folder holds the config homes of both simulated users.
            Dim homes As String = IO.Path.Combine(IO.Path.GetTempPath(), "bxusers" & Guid.NewGuid().ToString("N"))
            Try
                ' Temporary files are tracked under XDG_CONFIG_HOME, so changing it acts as
                ' changing user.
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(homes, "other"))
                Dim others As String = BxTemporaryFileProvider.GetNewTemporaryFile()
                ' This user's start clears its own leftovers only.
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(homes, "mine"))
                Dim mine As String = BxTemporaryFileProvider.GetNewTemporaryFile()
                ' The forced cleanup must remove only the files recorded under the current config
                ' home.
                BxTemporaryFileProvider.ForceCleanUpTemporaryFiles()
                Assert.False(IO.File.Exists(mine))
                Assert.True(IO.File.Exists(others))
            Finally
                ' Restoring runs even when an assertion fails, so later tests see the real config
                ' home again.
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", own)
                If IO.Directory.Exists(homes) Then IO.Directory.Delete(homes, True)
            End Try
        End Sub

        <Fact>
        Public Sub StartupLogWritesEachStepWithItsTime()
            ' The log's private static fields are reached through this type by reflection.
            Dim log As Type = GetType(Utitilities.BxLog)
            Dim path As String = IO.Path.GetTempFileName()
            Try
                ' A read-only log file switches logging off.
                IO.File.SetAttributes(path, IO.FileAttributes.ReadOnly)
                Utitilities.BxLog.StartupLogFile = path
                Utitilities.BxLog.CreateStartupLogFile = True
                ' Writing to the read-only file fails, and the log switches itself off, as the
                ' next assertion shows.
                Utitilities.BxLog.Write("ignored")
                Assert.False(Utitilities.BxLog.CreateStartupLogFile)
                ' The attribute is reset so that the log can write to the file and Finally can
                ' delete it.
                IO.File.SetAttributes(path, IO.FileAttributes.Normal)

                ' Opening the log asks with a message box; start as if it had been opened already.
                Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static
                ' Output through this writer is discarded, so the lines checked below are only
                ' those that reach the file at path.
                log.GetField("LogFileStreamWriter", flags).SetValue(Nothing, New IO.StreamWriter(IO.Stream.Null))
                ' Both stopwatches are started by hand, since each line of the log shows times
                ' taken from them.
                For Each name As String In {"SingleStepsStopWatch", "TotalStartupStopWatch"}
                    Dim watch As New BxStopWatch()
                    watch.Start()
                    log.GetField(name, flags).SetValue(Nothing, watch)
                Next
                ' Logging is turned back on, because the failed write above switched it off.
                Utitilities.BxLog.CreateStartupLogFile = True
                Utitilities.BxLog.Write("Loading settings")
                Utitilities.BxLog.Write("Startup finished")

                Dim lines As String() = IO.File.ReadAllLines(path)
                ' Each step line ends with its elapsed milliseconds, and the "Startup finished"
                ' line gives the total time instead.
                Assert.Matches("^ \(\d+ ms\)$", lines(0))
                Assert.Matches(" Loading settings \(\d+ ms\)$", lines(1))
                Assert.Matches("^Startup finished. Total time: \d+ ms$", lines(2))
            Finally
                ' Logging is switched off again, so later tests write no startup log.
                Utitilities.BxLog.CreateStartupLogFile = False
                IO.File.Delete(path)
            End Try
        End Sub

    End Class
End Namespace
