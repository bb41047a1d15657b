' Runs MSBuild on a solution with a chosen configuration through a BxCliProcess component and
' relays its events. BuildAsync picks the executable, sets Busy and starts the process. Standard
' output is forwarded as StdOutputReceived; on exit the exit code is stored, Busy is cleared and
' Finished is raised.
Imports Bridalio.Shared.Util

Namespace [Shared].Util

Public Class BxMsBuild
    Inherits System.ComponentModel.Component


    Public Event StdOutputReceived As EventHandler(Of BxStringReceivedEventArgs)
    Public Event Finished As EventHandler

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets the Handles clauses below receive the process's Exits and StdOutputReceived
    ''' events.
    ''' </summary>
    Friend WithEvents MsBuildProcess As BxCliProcess

    Private mySlnPath As String
    Private myConfiguration As String
    Private myExitCode As Integer

    Public Property SolutionPath() As String
        Get
            Return mySlnPath
        End Get
        Set(ByVal value As String)
            mySlnPath = value
        End Set
    End Property

    Public Property Configuration() As String
        Get
            Return myConfiguration
        End Get
        Set(ByVal value As String)
            myConfiguration = value
        End Set
    End Property

    Public ReadOnly Property ExitCode() As Integer
        Get
            Return myExitCode
        End Get
    End Property

    ''' <summary>
    ''' Depth-first: a folder's matching files are added before its subfolders are searched, and an
    ''' exception from any folder, such as denied access, ends the whole search.
    ''' </summary>
    Private Shared Sub Findmsbuildexe(ByVal aList As IList(Of String), ByVal rootdir As String)

        Dim di As IO.DirectoryInfo
        di = New IO.DirectoryInfo(rootdir)

        Dim f As IO.FileInfo
        For Each f In di.GetFiles("msbuild.exe")
            aList.Add(f.FullName)
        Next f

        Dim subDir As IO.DirectoryInfo
        For Each subDir In di.GetDirectories
            Findmsbuildexe(aList, subDir.FullName)
        Next subDir

    End Sub

    Public Shared Function FindMsBuildPaths() As String()

        Dim paths As New List(Of String)
        Findmsbuildexe(paths, IO.Path.Combine(Environment.GetEnvironmentVariable("windir"), "Microsoft.NET"))
        ' The list is reversed so the last path found comes first; BuildAsync uses index 0 as its
        ' fallback.
        paths.Reverse()

        Return paths.ToArray
    End Function

    Private myMsbuildPath As String
    Public Property MsBuildPath() As String
        Get
            Return myMsbuildPath
        End Get
        Set(ByVal value As String)
            myMsbuildPath = value
        End Set
    End Property

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MsBuildProcess = New Bridalio.Shared.BxCliProcess(Me.components)
        '
        'MsBuildProcess
        '
        Me.MsBuildProcess.Arguments = Nothing
        Me.MsBuildProcess.Filename = Nothing

    End Sub


    ''' <summary>
    ''' required for the designer
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private myBusy As Boolean
    Public ReadOnly Property Busy As Boolean
        Get
            Return myBusy
        End Get
    End Property

    Public Sub BuildAsync()

        Dim myFN As String
        ' Falls back when no path is set or the file is missing; if the search found nothing,
        ' index 0 throws IndexOutOfRangeException.
        If MsBuildPath Is Nothing OrElse Not System.IO.File.Exists(MsBuildPath) Then
            myFN = FindMsBuildPaths(0)
        Else
            myFN = MsBuildPath
        End If
        MsBuildProcess.Filename = myFN
        myBusy = True
        ' Double quotes are stripped from both values so they cannot end the quoted arguments
        ' early, e.g. Release gives "x.sln" /p:Configuration="Release".
        MsBuildProcess.Arguments = String.Format("""{0}"" /p:Configuration=""{1}""", Replace(SolutionPath, """", ""), Replace(Configuration, """", ""))
        MsBuildProcess.RunAsync()
    End Sub

    Private Sub MsBuildProcess_Exits(sender As Object, e As EventArgs) Handles MsBuildProcess.Exits
        myBusy = False
        ' ExitCode is stored before Finished is raised so handlers can read it.
        myExitCode = MsBuildProcess.ExitCode
        RaiseEvent Finished(Me, EventArgs.Empty)
    End Sub

    Private Sub MsBuildProcess_StdOutputReceived(ByVal sender As Object, ByVal e As BxStringReceivedEventArgs) Handles MsBuildProcess.StdOutputReceived
        RaiseEvent StdOutputReceived(Me, e)
    End Sub
End Class

End Namespace
