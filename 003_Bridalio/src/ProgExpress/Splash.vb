' Controls the startup splash screen through one shared instance from GetInstance, either by
' launching a separate splash executable with command-line options or by driving an in-process
' splash form. In the external case each open, progress, footer or close request starts a new
' splash process and waits briefly. Otherwise it sets properties on the in-process splash. On
' Windows the executable is started directly, elsewhere through the mono runtime.
Option Compare Text

Imports Bridalio
Imports System.Diagnostics
Imports Bridalio.Windows.Forms

Namespace Global.ProgExpress
Public Class Splash

    Private Enum PostAction
        None
        WaitForInputIdle
        WaitForExit
    End Enum

    ''' <summary>
    ''' The constructor body runs after the field initializers, so this True replaces the value the
    ''' field below computes from the Mono check.
    ''' </summary>
    Private Sub New()
        _runInOwnProcess = True
    End Sub

    Private Shared _instance As Splash = Nothing
    Private Shared ReadOnly Mylock As New Object()
    ''' <summary>
    ''' The lock ensures the instance is created once even under concurrent calls, and every caller
    ''' gets the same object.
    ''' </summary>
    Public Shared Function GetInstance() As Splash
        SyncLock Mylock
            If _instance Is Nothing Then
                _instance = New Splash()
            End If
        End SyncLock
        Return _instance
    End Function

    ''' <summary>
    ''' Only Win32NT counts as Windows; any other platform launches the executable through mono.
    ''' </summary>
    Private ReadOnly _isWindows As Boolean = (System.Environment.OSVersion.Platform = PlatformID.Win32NT)
    Private ReadOnly _runInOwnProcess As Boolean = Bridalio.Shared.Utitilities.BxOSInfo.IsRunningOnMono()

    Private Sub Execute(ByVal arguments As String, Optional ByVal action As PostAction = PostAction.None)
        Dim splashProcess As Process
        Dim splashexe As String
        If _isWindows Then
            splashProcess = Process.Start(System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "splash.exe"), arguments)
        Else
            splashexe = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "splash.exe")
            ' The path is quoted so that a start-up directory containing spaces stays a single
            ' argument to mono.
            splashProcess = Process.Start("mono", """" & splashexe & """ " & arguments)
        End If
        Select Case action
            Case PostAction.WaitForInputIdle
                ' On Windows the wait is at most 500 ms on the process itself; elsewhere it is a
                ' fixed 50 ms sleep.
                If _isWindows Then
                    splashProcess.WaitForInputIdle(500)
                Else
                    System.Threading.Thread.Sleep(50)
                End If
            Case PostAction.WaitForExit
                If _isWindows Then
                    splashProcess.WaitForExit(500)
                Else
                    System.Threading.Thread.Sleep(50)
                End If
        End Select
        ' Disposing releases only the Process handle; the started splash process keeps running.
        If splashProcess IsNot Nothing Then
            splashProcess.Dispose()
        End If
    End Sub

#Region "Public Interface"

    Public Sub [AllowCloseOnClick](ByVal value As Boolean)
        If Not _runInOwnProcess Then
            BxSplashscreen.HideOnClick = value
        End If
    End Sub

    ''' <summary>
    ''' A progress of 0 and an empty or missing footer are left out of the arguments;
    ''' Version.ToString(3) keeps the major, minor and build fields.
    ''' </summary>
    Public Sub [Open](Optional ByVal progress As Integer = 0, Optional ByVal footer As String = "")
        If _runInOwnProcess Then
            Dim args As String = "--caption=""" & My.Application.Info.ProductName & """ --message=""Version " & My.Application.Info.Version.ToString(3) & """"
            If progress <> 0 Then
                args = args & " --progress=" & progress.ToString()
            End If
            If footer IsNot Nothing AndAlso footer <> "" Then
                args = args & " --footer=""" & footer & """"
            End If
            Execute(args, PostAction.WaitForInputIdle)
        Else
            BxSplashscreen.OpenSplashScreen(BxProducts.ProgExpress)
            If progress <> 0 Then
                ' The in-process splash takes a fraction, and VB's / on Integers gives a Double,
                ' so 40 becomes 0.4.
                BxSplashscreen.Progress = progress / 100
            End If
            If footer <> "" Then
                BxSplashscreen.InfoText = footer
            End If
        End If
    End Sub

    Public Sub UpdateProgress(ByVal value As Integer)
        If _runInOwnProcess Then
            ' External progress appends a percent sign, so 40 is sent as --progress=40%.
            Execute("--progress=" & value.ToString() & "%", PostAction.WaitForExit)
        Else
            BxSplashscreen.Progress = value / 100
        End If
    End Sub

    Public Sub SetFooter(ByVal value As String)
        If _runInOwnProcess Then
            Execute("--footer=""" + value + """", PostAction.WaitForExit)
        Else
            BxSplashscreen.InfoText = value
        End If
    End Sub

    Public Sub Close()
        If _runInOwnProcess Then
            Execute("--quit", PostAction.WaitForExit)
        Else
            BxSplashscreen.CloseForm()
        End If

    End Sub

#End Region

End Class
End Namespace
