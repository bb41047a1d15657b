Imports System.IO

Namespace [Shared].Utitilities
    ''' <summary>
    ''' Facts about the operating system, the processor and the memory of this machine.
    ''' </summary>
    Public Class BxOSInfo

        Public Shared Function IsRunningOnMono() As Boolean
            ' Detects Mono by whether the type Mono.Runtime exists, a type that the Mono runtime
            ' defines.
            Return Type.GetType("Mono.Runtime") IsNot Nothing
        End Function

        Private Shared Function IsWindows() As Boolean
            ' Only Win32NT counts as Windows here, so every Windows-only check below returns False
            ' on any other platform ID.
            Return Environment.OSVersion.Platform = PlatformID.Win32NT
        End Function

        Public Shared Function IsMacOS() As Boolean
            ' The MacOSX platform ID is accepted directly. On Unix, the CoreServices folder serves
            ' as the sign of macOS.
            If Environment.OSVersion.Platform = PlatformID.MacOSX Then Return True
            ' Mono reports Unix on macOS too.
            Return Environment.OSVersion.Platform = PlatformID.Unix AndAlso Directory.Exists("/System/Library/CoreServices")
        End Function

        Public Shared Function IsLinux() As Boolean
            ' Any Unix that fails the macOS check, that is, one without
            ' /System/Library/CoreServices, counts as Linux.
            Return Environment.OSVersion.Platform = PlatformID.Unix AndAlso Not IsMacOS()
        End Function

        Public Shared Function IsLinuxOrMacOS() As Boolean
            ' Unlike IsLinux and IsMacOS this needs no file check: any Unix or MacOSX platform ID
            ' returns True.
            Return Environment.OSVersion.Platform = PlatformID.Unix OrElse Environment.OSVersion.Platform = PlatformID.MacOSX
        End Function

        Public Shared Function IsWindowsXpOrBetter() As Boolean
            ' Version 5.1 itself passes and 5.0 does not, because the whole Version object is
            ' compared.
            Return IsWindows() AndAlso Environment.OSVersion.Version >= New Version(5, 1)
        End Function

        Public Shared Function IsWindowsVistaOrBetter() As Boolean
            ' Only the major number is compared, so 6.0 and any later major version pass.
            Return IsWindows() AndAlso Environment.OSVersion.Version.Major >= 6
        End Function

        Public Shared Function Is64BitWindows() As Boolean
            ' Asks about the operating system, not the process, so a 32-bit process on 64-bit
            ' Windows still gets True.
            Return IsWindows() AndAlso Environment.Is64BitOperatingSystem
        End Function

        Public Shared Function GetWindowsInfo() As BxOperatingSystemInfo
            ' Each call builds a new BxOperatingSystemInfo, which reads all its values again,
            ' including the registry, files and DNS.
            Return New BxOperatingSystemInfo()
        End Function

        Public Shared Function GetCpuName() As String
            If IsWindows() Then
                ' Reads the first processor's name from the registry. GetValue returns Nothing
                ' when the key is missing, and then the fallback at the end applies.
                Dim name As Object = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\HARDWARE\DESCRIPTION\System\CentralProcessor\0", "ProcessorNameString", Nothing)
                If name IsNot Nothing Then Return name.ToString().Trim()
            Else
                ' Elsewhere, the first "model name" line of /proc/cpuinfo is used; where that file
                ' or key is absent, the fallback applies.
                Dim value As String = ReadProcValue("/proc/cpuinfo", "model name")
                If value IsNot Nothing Then Return value
            End If
            ' Fallback text built from the processor count and the OS bitness, for example "8 x
            ' 64-Bit".
            Return Environment.ProcessorCount & " x " & If(Environment.Is64BitOperatingSystem, "64-Bit", "32-Bit")
        End Function

        Public Shared Function GetTotalInstalledPyhsicalMemoryInBytes() As ULong
            If IsWindows() Then Return New Microsoft.VisualBasic.Devices.ComputerInfo().TotalPhysicalMemory
            ' /proc/meminfo gives kB: "MemTotal: 16384 kB" yields 16384 * 1024 = 16777216 bytes.
            ' The result is 0 when the file or key is missing.
            Return KiloBytesToBytes(ReadProcValue("/proc/meminfo", "MemTotal"))
        End Function

        Public Shared Function GetTotalUsablePhysicalMemoryInBytes() As ULong
            If IsWindows() Then Return New Microsoft.VisualBasic.Devices.ComputerInfo().AvailablePhysicalMemory
            ' Uses MemAvailable, which can be absent from /proc/meminfo; the result is then 0, not
            ' an estimate.
            Return KiloBytesToBytes(ReadProcValue("/proc/meminfo", "MemAvailable"))
        End Function

        ''' <summary>
        ''' Reads "key : value" from a /proc file; Nothing if the file or the key is missing.
        ''' </summary>
        Private Shared Function ReadProcValue(ByVal path As String, ByVal key As String) As String
            If Not File.Exists(path) Then Return Nothing
            ' Returns the value of the first line whose key matches. Keys are trimmed before
            ' comparing, so cpuinfo keys padded with tabs still match.
            For Each line As String In File.ReadAllLines(path)
                Dim colon As Integer = line.IndexOf(":"c)
                ' colon > 0 skips lines with no colon and lines that start with one.
                If colon > 0 AndAlso line.Substring(0, colon).Trim() = key Then Return line.Substring(colon + 1).Trim()
            Next
            Return Nothing
        End Function

        Private Shared Function KiloBytesToBytes(ByVal value As String) As ULong
            If value Is Nothing Then Return 0
            Dim number As ULong
            ' Only the first space-separated word is parsed, so "16384 kB" gives 16384. If parsing
            ' fails, number stays 0 and the result is 0.
            ULong.TryParse(value.Split(" "c)(0), number)
            Return number * 1024UL
        End Function

    End Class
End Namespace
