' Programs a file into a microcontroller, either on the caller's thread through ProgramSync or in
' the background through ProgramAsync. For a background run, the file path goes to the
' BackgroundWorker as its argument. The DoWork handler then chooses the interface from the
' application settings and calls ProgramSilabs. When the worker finishes, the completion handler
' reports any error or cancellation in a message box and then raises ProgramAsyncComplete. The
' constructor reads the localized messages once, and DoLibrarysExists checks the required DLLs
' without needing an instance.
Option Strict Off
Option Explicit On

Namespace Hardware
Public Class BxSilabsBridge
    Inherits System.ComponentModel.Component

#Region "Declarations"
    ''' <summary>
    ''' Wird beim Abschluss des Threads ausgelöst
    ''' </summary>
    Public Event ProgramAsyncComplete As EventHandler(Of ComponentModel.AsyncCompletedEventArgs)

    ''' <summary>
    ''' Meldung, wenn etwas zum Programmieren vom Desktop ausgewählt wurde, es aber nicht geht
    ''' </summary>
    Private myProgrammigFailedMessage As String

    ''' <summary>
    ''' Meldung wenn die Realisation nicht arbeitet
    ''' </summary>
    Private myCantConnectToµCMessage As String

    ''' <summary>
    ''' Meldung wenn nicht klar ist, ob und wieviele Silabs μC angeschlossen sind
    ''' </summary>
    Private myCountµCFailedMessage As String

    ''' <summary>
    ''' Meldung wenn kein Silabs-μC angeschlossen ist.
    ''' </summary>
    Private myThereAreNoSilabsµCConnectedMessage As String

    ''' <summary>
    ''' Meldung wenn generell mehrere Silabsbausteine angeschlossen sind, die Realisaotion aber nur einen kann.
    ''' </summary>
    Private mySilabsBridgeWorksForJustOneµC As String


    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below attach to DoWork and RunWorkerCompleted.
    ''' The worker is only created in InitializeComponent, so the constructor must run before IsBusy
    ''' or ProgramAsync is used.
    ''' </summary>
    Friend WithEvents LoadInBackgroundWorker As ComponentModel.BackgroundWorker

#End Region

#Region "Construction/Destruction"

#Region "Public Constructor"
    Public Sub New()

        ' Dieser Aufruf ist für den Component-Designer erforderlich.
        InitializeComponent()
        ' These strings are read once when the object is built, so a later language switch does
        ' not change the text held by an existing instance.
        myProgrammigFailedMessage = Bridalio.Localizer.StringProvider.Strings.ISP.Messages.ProgrammingFailed
        myCantConnectToµCMessage = Bridalio.Localizer.StringProvider.Strings.ISP.Messages.CantConnectToDevice
        myCountµCFailedMessage = Bridalio.Localizer.StringProvider.Strings.ISP.Messages.UnableToDeterminCountOfDevices
        myThereAreNoSilabsµCConnectedMessage = Bridalio.Localizer.StringProvider.Strings.ISP.Messages.NoCompatibleDevicesConnected
        mySilabsBridgeWorksForJustOneµC = Bridalio.Localizer.StringProvider.Strings.ISP.Messages.PleaseConnectJustOneDevice

    End Sub

#End Region

    Private Sub InitializeComponent()
        ' Instanzieren vom Background Programmer
        Me.LoadInBackgroundWorker = New ComponentModel.BackgroundWorker

    End Sub

    ''' <summary>
    ''' Prüft, ob die benötigten Bibliotheken im Anwendungsverzeichnis vorhanden sind
    ''' </summary>
    Public Shared Function DoLibrarysExists(ByVal ShowErrorMessageWhenMissing As Boolean) As Boolean
        ' "siutil.dll" wird benötigt
        If System.IO.File.Exists(IO.Path.Combine(Application.StartupPath, "SiUtil.dll")) AndAlso _
         System.IO.File.Exists(IO.Path.Combine(Application.StartupPath, "USBHID.dll")) Then
            ' Both DLLs must be in the application folder; AndAlso skips the second file check
            ' when the first file is absent.
            Return True
        End If
        ' The message box appears only when the caller asks for it; the result is False either
        ' way.
        If ShowErrorMessageWhenMissing Then MsgBox("Missing Library: ""siUtil.dll"" or ""USBHID.dll""", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Application.Info.ProductName)
        Return False
    End Function

    Public Shared Function CountOfConnectedDevices() As Integer
        Return 0
    End Function

    Public Shared Function IsReadyForUsing() As Boolean
        Return False
    End Function

    Public Shared Function CanConnectToController(ByVal interfaceKind As SilabsInterface) As Boolean
        Return False
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
        Finally
            ' Nicht den Basiscode vergessen. 
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region


#Region "Properties"
    Public ReadOnly Property IsBusy() As Boolean
        Get
            ' True from the RunWorkerAsync call in ProgramAsync until the completion handler has
            ' run.
            Return LoadInBackgroundWorker.IsBusy
        End Get
    End Property
#End Region

    ''' <summary>
    ''' The implicit values are JTAG = 0 and C2 = 1, which differ from the settings value, where 0
    ''' selects C2.
    ''' </summary>
    Public Enum SilabsInterface
        JTAG
        C2
    End Enum

#Region "Programming Methods"

    Public Sub ProgramAsync(ByVal filePath As String)
        ' BackgroundWorker throws InvalidOperationException if a run is already in progress, so
        ' callers can check IsBusy first.
        Me.LoadInBackgroundWorker.RunWorkerAsync(filePath)
    End Sub

    Public Sub ProgramSync(ByVal filePath As String, ByVal interfaceKind As SilabsInterface)
        ' This call blocks the caller, and the completion handler does not run for it, so no
        ' message box or ProgramAsyncComplete event follows.
        ProgramSilabs(filePath, interfaceKind)
    End Sub

    Private Sub BackgroundWorker_DoProgramAsync(ByVal sender As Object, ByVal e As ComponentModel.DoWorkEventArgs) Handles LoadInBackgroundWorker.DoWork
        Dim interfaceKind As SilabsInterface
        ' A settings value of 0 selects C2 and any other value selects JTAG; for example, 1 or 2
        ' both give JTAG.
        If Bridalio.Software.Settings.ProgStudio.Silabs.Interface = 0 Then
            interfaceKind = SilabsInterface.C2
        Else
            interfaceKind = SilabsInterface.JTAG
        End If

        ' The path given to ProgramAsync arrives here as e.Argument and is converted back to a
        ' String.
        ProgramSilabs(CStr(e.Argument), interfaceKind)
    End Sub

    Private Sub ProgramSilabs(ByVal filePath As String, ByVal interfaceKind As SilabsInterface)
    End Sub

#End Region

#Region "Events"
    Private Sub BackgroundWorker_JobFinished(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles LoadInBackgroundWorker.RunWorkerCompleted
        Dim asyncResult As ComponentModel.AsyncCompletedEventArgs
        asyncResult = New ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, e.Result)

        ' An error takes precedence over cancellation, and the full exception text is shown.
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        ElseIf e.Cancelled Then
            MsgBox(Localizer.StringProvider.Strings.ISP.Messages.ProgammingofISPDeviceaborted, MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
        End If

        ' The event is raised in every case, after any modal message box has been dismissed.
        RaiseEvent ProgramAsyncComplete(Me, asyncResult)
    End Sub

#End Region

End Class
End Namespace
