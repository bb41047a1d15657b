Namespace [Shared]

    ''' <summary>
    ''' Contains some static methods for invoking processes
    ''' </summary>
    Public Class BxProcess

        ''' <summary>
        ''' Starts a process and redirects the output of the process.
        ''' Each line of the output will be sent to the lineAction.
        ''' Returns a reference to the running Process object.
        ''' </summary>
        Public Shared Function StartAndProcessAllLines( _
            ByVal filePath As String, _
            ByVal args As String, _
            ByVal lineAction As Action(Of String)) _
            As Process

            Dim processInfo As New ProcessStartInfo(filePath, args)
            ' Output redirection requires UseShellExecute to be False.
            processInfo.UseShellExecute = False
            processInfo.RedirectStandardError = True
            processInfo.RedirectStandardOutput = True
            processInfo.CreateNoWindow = True

            Dim p As Process = Process.Start(processInfo)
            ' Standard error is read in the background so the child cannot block on it.
            p.BeginErrorReadLine()

            ' While executing
            Dim lineOfOutput As String
            Do While Not p.HasExited

                ' ReadLine blocks until a line arrives or the stream ends, and lineAction runs on
                ' the calling thread.
                lineOfOutput = p.StandardOutput.ReadLine()
                If (lineOfOutput IsNot Nothing) Then
                    lineAction(lineOfOutput)
                End If

            Loop

            ' After exiting
            lineOfOutput = p.StandardOutput.ReadLine()
            Do While lineOfOutput IsNot Nothing
                If (lineOfOutput IsNot Nothing) Then
                    lineAction(lineOfOutput)
                End If

                lineOfOutput = p.StandardOutput.ReadLine()
            Loop

            ' The process has already exited when it is returned, and the caller owns the Process
            ' object.
            Return p

        End Function

    End Class

End Namespace
