' Writes timed trace lines to a log file while CreateStartupLogFile is set. Each Write reopens the
' file and finishes the previous step's line with its elapsed milliseconds. It then writes a
' timestamp and the new text without a line break, so the next call puts the duration on the same
' line. The exact text "Startup finished" writes the total time since the first call instead. One
' lock guards all shared fields, and the writer is closed at the end of each call that opened it.
Imports System.IO

Namespace [Shared].Utitilities

    ''' <summary>A simple logger. 
    ''' </summary>
    ''' <remarks>Use this only for extensive debugging. Not for long-term use.</remarks>
    Public Class BxLog
        Public Shared CreateStartupLogFile As Boolean
        Public Shared StartupLogFile As String
        Private Shared LogFileStreamWriter As StreamWriter
        Private Shared SingleStepsStopWatch As BxStopWatch
        Private Shared TotalStartupStopWatch As BxStopWatch

        Private Shared ReadOnly mylock As New Object

        <System.Diagnostics.DebuggerStepThrough()> Public Shared Sub Write(Text As String, Optional NewSection As Boolean = False)
            SyncLock mylock
                If Not CreateStartupLogFile Then
                    Return
                End If

                Try
                    ' The field is Nothing only before the first open. After Close it stays
                    ' non-Nothing, so later calls take the append branch and reopen the file.
                    If LogFileStreamWriter Is Nothing Then  'opening log file
                        Dim LogFileInfo As New FileInfo(StartupLogFile)

                        ' A read-only log file turns logging off for the rest of the run instead
                        ' of failing when it is opened.
                        If LogFileInfo.IsReadOnly Then
                            CreateStartupLogFile = False
                            Return
                        End If

                        MsgBox("Test log file detected. The software will write log details into the file " & Environment.NewLine & StartupLogFile & "." & Environment.NewLine & Environment.NewLine & "To disable this feature again, rename or delete the file.")
                        ' Opening without append truncates earlier content, so each run starts a
                        ' fresh log.
                        LogFileStreamWriter = New StreamWriter(StartupLogFile)
                        LogFileStreamWriter.WriteLine(My.Application.Info.ProductName)
                        LogFileStreamWriter.WriteLine("Log Date: " & FormatDateTime(DateTime.Now, DateFormat.LongDate))
                        LogFileStreamWriter.WriteLine()
                        SingleStepsStopWatch = New BxStopWatch()
                        TotalStartupStopWatch = New BxStopWatch()
                        TotalStartupStopWatch.Start()
                    Else    'log file is already open
                        SingleStepsStopWatch.Stop()
                        ' Append mode keeps earlier lines. The pending step line gets its duration
                        ' added, e.g. "12:00:01 Loading config (35 ms)".
                        LogFileStreamWriter = New StreamWriter(StartupLogFile, True)
                        LogFileStreamWriter.WriteLine(" (" & Math.Round(SingleStepsStopWatch.ElapsedTime.TotalMilliseconds) & " ms)")
                    End If

                    If NewSection Then LogFileStreamWriter.Write(Environment.NewLine)
                    ' Only this exact, case-sensitive text ends the timing. It stops the total
                    ' stopwatch and does not restart the step stopwatch.
                    If Not Text = "Startup finished" Then
                        LogFileStreamWriter.Write(FormatDateTime(DateTime.Now, DateFormat.LongTime) & " " & Text)
                        SingleStepsStopWatch.Restart()
                    Else
                        TotalStartupStopWatch.Stop()
                        LogFileStreamWriter.WriteLine("Startup finished. Total time: " & Math.Round(TotalStartupStopWatch.ElapsedTime.TotalMilliseconds) & " ms")
                    End If

                Catch ex As Exception
                    ' Errors are shown in a message box and swallowed, so logging never throws to
                    ' the caller. The Finally block still closes the writer.
                    MsgBox(ex.Message)
                Finally
                    If LogFileStreamWriter IsNot Nothing Then
                        LogFileStreamWriter.Close()
                    End If
                End Try
            End SyncLock
        End Sub
    End Class

End Namespace
