' Declares Win32 interop for opening a USB device as a file and exchanging data with it through
' DeviceIoControl, plus LockWindowUpdate. The enums and the security structure mirror Win32
' constants and layouts. The IOCTL codes select bulk reads and writes, descriptor queries, vendor
' or class requests and the receive buffer size. A handle returned by CreateFile is compared with
' INVALID_HANDLE_VALUE, used with DeviceIoControl and released with CloseHandle.
Imports System.Runtime.InteropServices

Namespace Hardware
Friend Class SafeNativeMethods
    <Flags()> _
    Public Enum FileAccess
        GENERIC_WRITE = &H40000000
        ''' <summary>
        ''' In VB, &amp;H80000000 is the negative Integer −2147483648. It therefore fits this
        ''' Integer-based enum and still combines with GENERIC_WRITE through Or.
        ''' </summary>
        GENERIC_READ = &H80000000
    End Enum

    <Flags()> _
    Public Enum FileShare
        FILE_SHARE_DISABLED = &H0
        FILE_SHARE_READ = &H1
        FILE_SHARE_WRITE = &H2
        FILE_SHARE_DELETE = &H4
    End Enum

    Public Enum FileMode
        NONE = 0
        CREATE_NEW = 1
        CREATE_ALWAYS = 2
        OPEN_EXISTING = 3
        OPEN_ALWAYS = 4
    End Enum

    ''' <summary>
    ''' Sequential layout keeps the fields in declared order when marshalled to native code.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure SECURITY_ATTRIBUTES
        Public nLength As Integer
        Public lpSecurityDescriptor As IntPtr
        Public bInheritHandle As Integer
    End Structure

    Public Const IOCTL_INDEX As Integer = &H0
    Public Const IOCTL_BULK_READ As Integer = &H22004E
    Public Const IOCTL_BULK_WRITE As Integer = &H220051
    Public Const IOCTL_GET_DEVICE_DESCRIPTOR As Integer = &H220004
    Public Const IOCTL_VENDOR_OR_CLASS_REQUEST As Integer = &H220059
    Public Const IOCTL_SET_RX_BUFFER_SIZE As Integer = &H22A048
#Region "Handles"
    ''' <summary>
    ''' CreateFile returns this value, not zero, when it fails.
    ''' </summary>
    Public Shared INVALID_HANDLE_VALUE As New IntPtr(-1)
#End Region

#Region "Imported Methods"
    ''' <summary>
    ''' With SetLastError, Marshal.GetLastWin32Error reports why a call that returned
    ''' INVALID_HANDLE_VALUE failed. CharSet.Auto binds to the Unicode CreateFileW on current
    ''' Windows.
    ''' </summary>
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True, EntryPoint:="CreateFile")> _
    Public Shared Function CreateFile(ByVal lpFileName As String, ByVal dwDesiredAccess As FileAccess, ByVal dwShareMode As FileShare, ByVal securityAttrs As IntPtr, ByVal dwCreationDisposition As FileMode, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' The native BOOL comes back as an IntPtr, where nonzero means the handle was closed.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="CloseHandle")> _
    Public Shared Function CloseHandle(ByVal hObject As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Out makes the marshaller copy native writes back into outBuffer, and bytesReturned receives
    ''' how many bytes were filled. Passing IntPtr.Zero for overlapped makes the call synchronous.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)> _
    Public Shared Function DeviceIoControl(ByVal deviceHandle As IntPtr, ByVal ioControlCode As Integer, ByVal inBuffer As Byte(), ByVal inBufferSize As Integer, <Out()> ByVal outBuffer As Byte(), ByVal outBufferSize As Integer, ByRef bytesReturned As Integer, ByVal overlapped As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Passing IntPtr.Zero releases an earlier lock and lets the window repaint.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function LockWindowUpdate(ByVal handle As IntPtr) As Boolean
    End Function

#End Region

End Class
End Namespace
