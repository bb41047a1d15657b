Imports System.IO

Namespace [Shared].BXIO
    ''' <summary>
    ''' Hands out new, empty temporary files in this user's folder of this program and deletes them again.
    ''' </summary>
    Public Class BxTemporaryFileProvider

        Private Shared ReadOnly myFiles As New List(Of String)

        ''' <summary>
        ''' The folder the temporary files are made in.
        ''' </summary>
        Public Shared ReadOnly Property TemporaryFolder() As String
            Get
                ' Per user, beside the single-instance lock, so one user's start never clears another's files.
                Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Application.CompanyName, If(String.IsNullOrEmpty(Application.ProductName), "Bridalio", Application.ProductName), "Temp")
                Directory.CreateDirectory(folder)
                Return folder
            End Get
        End Property

        ''' <summary>
        ''' Creates a new empty file and returns its path.
        ''' </summary>
        Public Shared Function GetNewTemporaryFile() As String
            Dim fileName As String = Path.Combine(TemporaryFolder, Guid.NewGuid().ToString("N") & ".tmp")
            Using fs As New FileStream(fileName, FileMode.CreateNew)
            End Using
            SyncLock myFiles
                myFiles.Add(fileName)
            End SyncLock
            Return fileName
        End Function

        ''' <summary>
        ''' Deletes the temporary files this process made; files still in use stay.
        ''' </summary>
        Public Shared Sub CleanUpTemporaryFiles()
            SyncLock myFiles
                For Each fileName As String In myFiles.ToArray()
                    If TryDelete(fileName) Then myFiles.Remove(fileName)
                Next
            End SyncLock
        End Sub

        ''' <summary>
        ''' Deletes every file in the temporary folder, also those left behind by earlier runs.
        ''' </summary>
        Public Shared Sub ForceCleanUpTemporaryFiles()
            SyncLock myFiles
                For Each fileName As String In Directory.GetFiles(TemporaryFolder)
                    TryDelete(fileName)
                Next
                myFiles.RemoveAll(Function(f) Not File.Exists(f))
            End SyncLock
        End Sub

        Private Shared Function TryDelete(ByVal fileName As String) As Boolean
            Try
                If File.Exists(fileName) Then File.Delete(fileName)
                Return True
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
            Return False
        End Function

    End Class
End Namespace
