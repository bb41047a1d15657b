' Runs a program without a window and returns everything it writes to standard output.
Imports System.Windows.Forms

Namespace [Shared].Util
Public Class BxShell


    Public Shared Function Execute(ByVal filename As String) As String
        Return Execute(filename, String.Empty)
    End Function

    Public Shared Function Execute(ByVal filename As String, ByVal arguments As String) As String

        Using p As Process = Process.Start(New ProcessStartInfo(filename, arguments) With {.CreateNoWindow = True, .RedirectStandardOutput = True, .UseShellExecute = False})
        ' Output is read to the end before WaitForExit so a full pipe buffer cannot block the
        ' child.
        Dim s As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return s
        End Using

    End Function
End Class
End Namespace
