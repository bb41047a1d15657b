Imports System.IO

Namespace [Shared].BXIO
    ''' <summary>
    ''' Helpers for file and folder paths.
    ''' </summary>
    Public Class BxPathUtility

        ''' <summary>
        ''' The first name of baseName, baseName1, baseName2, ... that is neither a folder nor a file
        ''' in parentFolder. Only the name is returned, not the full path.
        ''' </summary>
        Public Shared Function GetNextFreeFolderName(ByVal parentFolder As String, ByVal baseName As String) As String
            Dim name As String = baseName
            Dim counter As Integer = 0
            Do While Directory.Exists(Path.Combine(parentFolder, name)) OrElse File.Exists(Path.Combine(parentFolder, name))
                counter += 1
                name = baseName & counter.ToString()
            Loop
            Return name
        End Function

        ''' <summary>
        ''' True if the text is a well-formed path of a file; the file need not exist.
        ''' </summary>
        Public Shared Function IsValidFilePath(ByVal filePath As String) As Boolean
            If String.IsNullOrEmpty(filePath) OrElse filePath.Trim().Length = 0 Then Return False
            If filePath.IndexOfAny(Path.GetInvalidPathChars()) >= 0 Then Return False
            Try
                Dim fileName As String = Path.GetFileName(filePath)
                If String.IsNullOrEmpty(fileName) OrElse fileName.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Return False
                Path.GetFullPath(filePath)
            Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is NotSupportedException OrElse TypeOf ex Is PathTooLongException OrElse TypeOf ex Is System.Security.SecurityException
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Shortens a path to at most maxLength characters by putting "..." in place of the folders
        ''' after the root; the file name is kept.
        ''' </summary>
        Public Shared Function ShortenPath(ByVal filePath As String, ByVal maxLength As Integer) As String
            Return ShortenPath(filePath, Function(s) s.Length <= maxLength)
        End Function

        ''' <summary>
        ''' Shortens a path so that it fits into maxWidth pixels when drawn with the font on the control.
        ''' </summary>
        Public Shared Function ShortenPath(ByVal filePath As String, ByVal maxWidth As Integer, ByVal control As Control, ByVal font As Font) As String
            Using g As Graphics = control.CreateGraphics()
                Return ShortenPath(filePath, Function(s) TextRenderer.MeasureText(g, s, font).Width <= maxWidth)
            End Using
        End Function

        Private Shared Function ShortenPath(ByVal filePath As String, ByVal fits As Func(Of String, Boolean)) As String
            If String.IsNullOrEmpty(filePath) OrElse fits(filePath) Then Return filePath
            Dim separator As Char = If(filePath.Contains("\"), "\"c, Path.DirectorySeparatorChar)
            Dim parts As New List(Of String)(filePath.Split(separator))
            If parts.Count < 3 Then Return filePath
            ' parts(0) is the root (a drive, or empty for "/" and "\\"); drop folders after it one by one.
            Do While parts.Count > 2
                parts.RemoveAt(1)
                Dim candidate As String = parts(0) & separator & "..." & separator & String.Join(separator, parts.GetRange(1, parts.Count - 1).ToArray())
                If fits(candidate) Then Return candidate
            Loop
            Return parts(0) & separator & "..." & separator & parts(parts.Count - 1)
        End Function

        ''' <summary>
        ''' Shows the properties of a file: the shell's dialog on Windows, a message with its size
        ''' and times elsewhere.
        ''' </summary>
        Public Shared Sub ShowFilePropertiesDialog(ByVal filePath As String)
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                Dim info As New ProcessStartInfo(filePath)
                info.Verb = "properties"
                info.UseShellExecute = True
                Process.Start(info)
            Else
                Dim fi As New FileInfo(filePath)
                MsgBox(fi.FullName & vbNewLine & BxFileInfo.GetPrettyFileSize(fi.Length) & vbNewLine & fi.CreationTime.ToString() & vbNewLine & fi.LastWriteTime.ToString(), MsgBoxStyle.Information, fi.Name)
            End If
        End Sub

    End Class
End Namespace
