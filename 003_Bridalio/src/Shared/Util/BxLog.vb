' Writes a tab-separated text log. The constructor writes a header with application, OS, CPU and
' memory details plus a column heading; each WriteLine then adds a time, duration and description
' and flushes. The path constructor appends to the file as UTF-8 and records FilePath, while the
' TextWriter constructor leaves FilePath as Nothing. Close flushes and sets IsClosed, and Dispose
' closes the writer only when Close has not.
Imports System.IO
Imports Bridalio.Shared.Utitilities
Imports System.Text

Namespace [Shared].Util

Public Class BxLog
    Implements IDisposable

    Private myWriter As TextWriter
    Private myFilepath As String
    Private myIsClosed As Boolean

    Private Sub WriteKeyValue(key As String, format As String, ParamArray args As Object())
        ' LSet pads or truncates the key to exactly 20 characters so the colons line up.
        Dim myKey As String = LSet(key, 20)

        If Not String.IsNullOrEmpty(format) Then
            myWriter.WriteLine("{1}:{0}{2}", vbTab, myKey, String.Format(format, args))
        Else
            myWriter.WriteLine("{1}:{0}{2}", vbTab, myKey, "")
        End If


    End Sub


    Public Sub New(aWriter As TextWriter)
        myWriter = aWriter

        ' With no writer the whole header is skipped.
        If myWriter Is Nothing Then
            Exit Sub
        End If

        myWriter.WriteLine("Bridalio Log File", vbTab)
        WriteKeyValue("Log Creation Date", Now.ToShortDateString)
        WriteKeyValue("Application", My.Application.Info.ProductName)
        WriteKeyValue("Version", My.Application.Info.Version.ToString(4))
        myWriter.WriteLine()
        myWriter.WriteLine("OS Info:")

        Dim oi As New BxOperatingSystemInfo

        WriteKeyValue("Name", oi.Caption)
        If Not String.IsNullOrEmpty(oi.Architecture) Then WriteKeyValue("Architecture", oi.Architecture)
        If Not String.IsNullOrEmpty(oi.CSDVersion) Then WriteKeyValue("Service Pack", oi.CSDVersion)
        WriteKeyValue("OS-Version", oi.Version)
        WriteKeyValue("SerialNumber", oi.SerialNumber)
        WriteKeyValue("Country-Code", oi.CountryCode)
        WriteKeyValue("OS Install Date", oi.InstallDate.ToShortDateString)
        WriteKeyValue("CPU", BxOSInfo.GetCpuName)

        ' The size text is an argument to "{0}" rather than the format itself, so braces in it are
        ' not parsed.
        WriteKeyValue("Installed Memory", "{0}", BXIO.BxFileInfo.GetPrettyFileSize(BxOSInfo.GetTotalInstalledPyhsicalMemoryInBytes))
        WriteKeyValue("Usable Memory", "{0}", BXIO.BxFileInfo.GetPrettyFileSize(BxOSInfo.GetTotalUsablePhysicalMemoryInBytes))

        myWriter.WriteLine("Time     {0}Duration          {0}Description", vbTab)
        myWriter.Flush()
        Exit Sub
    End Sub

    Public Sub New(filePath As String)
        Me.New(New StreamWriter(filePath, True, Encoding.UTF8))
        myFilepath = filePath
    End Sub

    Public Sub WriteLine(format As String, ParamArray args As Object())
        WriteLine(TimeSpan.Zero, format, args)
    End Sub

    Public Sub WriteLine(duration As TimeSpan, format As String, ParamArray args As Object())
        Dim sTime As String = Now.ToString("T")
        Dim sDesc As String = String.Format(format, args)
        ' Sixteen spaces fill the duration column when none is given; a nonzero TimeSpan uses its
        ' default text, e.g. 1.5 seconds gives "00:00:01.5000000", also 16 characters.
        Dim sDuration As String = New String(" "c, 16)
        If duration <> TimeSpan.Zero Then
            sDuration = duration.ToString
        End If

        myWriter.WriteLine(String.Format("{1}{0}{2}{0}{3}", vbTab, sTime, sDuration, sDesc))
        ' Each line is flushed so it is in the file before the call returns.
        myWriter.Flush()
    End Sub


    Public ReadOnly Property FilePath As String
        Get
            Return myFilepath
        End Get
    End Property

    Public ReadOnly Property IsClosed As Boolean
        Get
            Return myIsClosed
        End Get
    End Property

    Public Sub Flush()
        myWriter.Flush()
    End Sub

    Public Sub Close()
        myWriter.Flush()
        myWriter.Close()
        myIsClosed = True
    End Sub


    Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing AndAlso myWriter IsNot Nothing Then
                ' Close may already have closed the writer, so it is closed here only while
                ' IsClosed is False.
                If Not IsClosed Then myWriter.Close()
                myWriter.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(disposing As Boolean) oben ein.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class

End Namespace
