Imports System.IO

Namespace [Shared].BXIO
    ''' <summary>
    ''' Checks on files before they are read or written.
    ''' </summary>
    Public Class BxFileInfo

        ''' <summary>
        ''' True if the file can be written: an existing file can be opened for writing by this
        ''' process alone, a new one can be created in an existing folder. With showMessage the user
        ''' is told when it can't.
        ''' </summary>
        Public Shared Function IsWriteable(ByVal path As String, ByVal showMessage As Boolean) As Boolean
            Dim result As Boolean = False
            Try
                If File.Exists(path) Then
                    Using fs As New FileStream(path, FileMode.Open, FileAccess.Write, FileShare.None)
                    End Using
                    result = True
                ElseIf Directory.Exists(IO.Path.GetDirectoryName(IO.Path.GetFullPath(path))) Then
                    Using fs As New FileStream(path, FileMode.CreateNew, FileAccess.Write, FileShare.None)
                    End Using
                    File.Delete(path)
                    result = True
                End If
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is ArgumentException OrElse TypeOf ex Is NotSupportedException OrElse TypeOf ex Is System.Security.SecurityException
            End Try
            If Not result AndAlso showMessage Then
                MsgBox("The file '" & path & "' is locked or you are missing the permission to write it.", MsgBoxStyle.Exclamation)
            End If
            Return result
        End Function

        ''' <summary>
        ''' True if the file exists and can be read while no other process writes it. With
        ''' showMessage the user is told when it can't.
        ''' </summary>
        Public Shared Function IsLockable(ByVal path As String, ByVal showMessage As Boolean) As Boolean
            Dim result As Boolean = False
            Try
                Using fs As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read)
                End Using
                result = True
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is ArgumentException OrElse TypeOf ex Is NotSupportedException OrElse TypeOf ex Is System.Security.SecurityException
            End Try
            If Not result AndAlso showMessage Then
                MsgBox("The file '" & path & "' is missing or locked by another program.", MsgBoxStyle.Exclamation)
            End If
            Return result
        End Function

        ''' <summary>
        ''' A size in bytes as text with the largest fitting unit: 1536 gives "1.50 KB".
        ''' </summary>
        Public Shared Function GetPrettyFileSize(ByVal size As ULong) As String
            Dim units() As String = {"Bytes", "KB", "MB", "GB", "TB"}
            Dim value As Double = size
            Dim unit As Integer = 0
            Do While value >= 1024 AndAlso unit < units.Length - 1
                value /= 1024
                unit += 1
            Loop
            If unit = 0 Then Return size.ToString() & " " & units(0)
            Return value.ToString("0.00", Globalization.CultureInfo.InvariantCulture) & " " & units(unit)
        End Function

        Public Shared Function GetPrettyFileSize(ByVal size As Long) As String
            Return GetPrettyFileSize(CULng(Math.Max(size, 0)))
        End Function

        ''' <summary>
        ''' The number of data bytes the file holds once it is loaded in its own format; 0 for a
        ''' missing file.
        ''' </summary>
        Public Shared Function CalculateDocumentLength(ByVal path As String) As Long
            If String.IsNullOrEmpty(path) OrElse Not File.Exists(path) Then Return 0
            Using doc As BxBinaryDocument = BxFileIO.LoadFile(path)
                Return doc.Length
            End Using
        End Function

    End Class
End Namespace
