' Maps a numeric package code from 1 to 4 to a BxPackageType value.
Imports System
Namespace Windows.Forms
<Runtime.InteropServices.ComVisible(True)> _
Public Class BxChipType
    Public Shared Function GetPackageType(ByVal PackageType As Integer) As BxPackageType
        ' Codes outside 1 to 4 match no case, so the function returns BxPackageType's default
        ' value.
        Select Case PackageType
            Case 1
                Return BxPackageType.Dip
            Case 2
                Return BxPackageType.Plcc
            Case 3
                Return BxPackageType.Qfp
            Case 4
                Return BxPackageType.Bga
        End Select
    End Function
End Class
End Namespace
