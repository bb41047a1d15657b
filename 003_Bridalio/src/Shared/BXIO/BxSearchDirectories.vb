Imports System.IO

Namespace [Shared].BXIO
''' <summary>Die Klasse enthält Verzeichnisse, und ist in der Lage statische Dateien darüber zu suchen.
''' Die Verzeichnisse werden der Reihe nach nach gesuchten Dateien durchsucht
''' Somit können einzelne Dateioverloads erfolgen, wenn ein Verzeichnis höher platziert ist als ein anderes.</summary>
Public Class BxSearchDirectories
    Inherits System.Collections.ObjectModel.Collection(Of String)

    Private SearchDirs As New List(Of String)()
    Private localDirs As String() = {"\bin\debug", "\bin\CommunityDebug", "\bin\presentation", "\bin\release"}
    Private _ProjectPath As String
    Private _IsDevelopmentVersion As Boolean

    Protected ReadOnly Property IsDevelopmentVersion As Boolean
        Get
            Return _IsDevelopmentVersion
        End Get
    End Property

    Protected ReadOnly Property ProjectPath As String
        Get
            Return _ProjectPath
        End Get
    End Property

    ''' <summary>Die Konstruktor
    ''' </summary>
    Public Sub New()
        ' When started from one of the build output folders, ProjectPath is the startup path
        ' without that suffix, compared case-insensitively. Example: "...\proj\bin\debug" gives
        ' "...\proj". Otherwise ProjectPath stays Nothing and IsDevelopmentVersion stays False.
        For Each dir As String In localDirs
            If Application.StartupPath.EndsWith(dir, StringComparison.InvariantCultureIgnoreCase) Then
                _ProjectPath = Application.StartupPath.Substring(0, Application.StartupPath.Length - dir.Length)
                _IsDevelopmentVersion = True
                Return
            End If
        Next
    End Sub

    ''' <summary>prüft ob eine angegebene Datei in einem der Verzeichnisse liegt.
    ''' </summary>
    ''' <param name="filename">der name der zu suchenden datei</param>
    Public Function GetAbsolutPath(ByVal filename As String) As String
        If (filename Is Nothing) Then Throw New ArgumentNullException("filename")

        Dim sResult As String = ""
        Dim Index As Integer
        Dim Completed As Boolean
        ' Folders are tried in collection order and the first hit wins, so earlier entries
        ' override later ones. An empty collection throws FileNotFoundException.
        Do While (Completed = False) AndAlso (Index < Count)
            ' Path.Combine returns filename itself when it is rooted.
            sResult = Path.Combine(Item(Index), filename)

            If File.Exists(sResult) Then
                Completed = True
            End If

            Index += 1
        Loop

        If (Completed = False) Then
            Throw New FileNotFoundException(String.Format("Internal Error: unable to locate file: {0}.", filename))
        End If

        Return (sResult)
    End Function

End Class
End Namespace
