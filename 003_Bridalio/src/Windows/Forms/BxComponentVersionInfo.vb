' Holds version data for one component: the base class carries the name, online version and online
' URL, and the derived class adds the local file, installed version, download size and a
' run-after-download flag. The derived class can be built from a base instance and written out as
' labelled text lines.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Runtime.InteropServices

Namespace Windows.Forms
<ComVisible(True)> _
    Public Class BxComponentVersionInfoOnline

    Public ComponentName, OnlineVersion, OnlineUrl As String

End Class

<ComVisible(True)> _
    Public Class BxComponentVersionInfo
    Inherits BxComponentVersionInfoOnline

    Public FileName, FilePath, InstalledVersion As String
    Public OnlineFileSize As Integer
    Public ExecuteAfterDownload As Boolean

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Copies only the three online fields; the local file fields stay Nothing and the size stays
    ''' zero.
    ''' </summary>
    Public Sub New(ByVal oInfo As BxComponentVersionInfoOnline)
        OnlineVersion = oInfo.OnlineVersion
        OnlineUrl = oInfo.OnlineUrl
        ComponentName = oInfo.ComponentName
    End Sub

    Public Sub Serialize(ByVal stream As TextWriter)
        If stream Is Nothing Then Throw New ArgumentNullException("stream")

        stream.WriteLine("Component: " & ComponentName)
        stream.WriteLine("File path: " & FilePath)
        stream.WriteLine("File name: " & FileName)
        stream.WriteLine("Installed version: " & InstalledVersion)
        stream.WriteLine("Online version: " & OnlineVersion)
        stream.WriteLine("Online url: " & OnlineUrl)
        stream.WriteLine("Online file size: " & OnlineFileSize)
        stream.WriteLine("Execute after download: " & ExecuteAfterDownload)
    End Sub

End Class
End Namespace
