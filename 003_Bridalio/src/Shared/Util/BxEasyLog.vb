' Hands out one shared BxLog-based logger for a day-stamped file in a given folder.
' GetCurrentLogger expands and resolves the folder, creates it if missing and builds the file
' name. It reuses the cached instance while the name is unchanged and the logger is open;
' otherwise it disposes the old logger and opens a new file.
Imports System.IO
Imports Bridalio.Shared.Utitilities

Namespace [Shared].Util


Public Class BxEasyLog
    Inherits BxLog

    Private Shared theLastLogger As BxEasyLog

    Public Function TryWriteLine(format As String, ParamArray args As Object()) As Boolean
        Return TryWriteLine(TimeSpan.Zero, format, args)
    End Function

    ''' <summary>
    ''' Always returns True; any exception from WriteLine propagates instead of yielding False.
    ''' </summary>
    Public Function TryWriteLine(duration As TimeSpan, format As String, ParamArray args As Object()) As Boolean
        WriteLine(duration, format, args)
        Return True
    End Function


    Public Shared Function GetCurrentLogger(folderPath As String) As BxEasyLog

        If String.IsNullOrEmpty(folderPath) Then
            Throw New NullReferenceException("The Property LoggingFolder must be set before the first use of the logger")
        End If

        ' Environment variables are expanded and the path made absolute here, before the existence
        ' check below.
        Dim fp = folderPath
        fp = Environment.ExpandEnvironmentVariables(fp)
        fp = Path.GetFullPath(fp)

        If Not Directory.Exists(fp) Then
            Dim pr As String = Path.GetPathRoot(fp)
            ' Each missing segment is created from the root down, e.g. for C:\Logs\App it checks
            ' C:\Logs, then C:\Logs\App.
            Dim trimmedDirectory As String() = Split(fp.Substring(pr.Length), Path.DirectorySeparatorChar)
            Dim dir As String = pr
            For i As Int32 = 0 To trimmedDirectory.Length - 1 Step 1
                dir = Path.Combine(dir, trimmedDirectory(i))
                If Not Directory.Exists(dir) Then
                    Directory.CreateDirectory(dir)
                End If
            Next
        End If

        If Not System.IO.Directory.Exists(fp) Then
            Throw New System.IO.IOException("logging folder does not exist")
        End If


        ' The name is the product name, a hyphen and the date as eight digits (yyyyMMdd), so a new
        ' day gives a new file.
        Dim fn As String = Path.Combine(fp, String.Format("{0}-{1}.log", My.Application.Info.ProductName, Now.Date.ToString("yyyyMMdd")))

        If theLastLogger IsNot Nothing Then

            ' Paths match case-insensitively; a closed cached logger for the same file is
            ' replaced, an open one reused.
            If theLastLogger.FilePath.Equals(fn, StringComparison.OrdinalIgnoreCase) Then
                'Nochmal fehlkonfiguriert. Dann einfach immer die gleiche Instanz verwenden
                If theLastLogger.IsClosed Then
                    theLastLogger.Dispose()
                    theLastLogger = Nothing
                    theLastLogger = New BxEasyLog(fn)
                End If
            Else
                theLastLogger.Dispose()
                theLastLogger = New BxEasyLog(fn)
            End If
        Else
            theLastLogger = New BxEasyLog(fn)
        End If

        Return theLastLogger

    End Function


    Private Sub New(logPath As String)
        MyBase.New(logPath)
    End Sub
End Class


End Namespace
