' Collects bytes keyed by address and flattens them into a dense array covering addresses 0
' through the highest key, with unset addresses left at zero. The class is compiled only when
' vVIEWER is not defined.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Collections.Generic

#If Not vVIEWER Then
Namespace [Shared].Other
Public Class AddressDataList
    Inherits Dictionary(Of Integer, Byte)

    Public Function CreateDataArray() As Byte()
        Dim maxAddress As Integer = GetMaxAddress()
        ' The upper bound is the highest address, so keys {2, 5} give a six-byte array. An empty
        ' list still yields one zero byte, and a negative key makes the fill loop throw.
        Dim byteData(maxAddress) As Byte
        Dim pos As Integer = 0

        For curaddr As Integer = 0 To maxAddress Step 1
            byteData(curaddr) = 0
        Next

        For Each kvp As KeyValuePair(Of Integer, Byte) In Me
            pos = kvp.Key
            byteData(pos) = kvp.Value
        Next

        Return byteData
    End Function

    Public Function GetMaxAddress() As Integer
        Dim maxAddress As Integer = 0
        For Each kvp As KeyValuePair(Of Integer, Byte) In Me
            If kvp.Key > maxAddress Then
                maxAddress = kvp.Key
            End If
        Next
        Return maxAddress
    End Function
End Class
End Namespace
#End If
