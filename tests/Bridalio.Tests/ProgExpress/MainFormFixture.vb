Imports System.Threading
Imports System.Windows.Forms
Imports ProgExpress

' The main window and the singletons behind it are shared by every test of this assembly.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Namespace ProgExpressTests
    <CollectionDefinition("MainForm")>
    Public Class MainFormCollection
        Implements ICollectionFixture(Of MainFormFixture)
    End Class

    ''' <summary>
    ''' Creates the main window as MainEntryPoint.Main does (New MainForm, Application.Run) on its own UI thread,
    ''' with fresh settings folders, and answers the modal dialogs the code opens.
    ''' </summary>
    Public Class MainFormFixture
        Implements IDisposable

        Public Form As MainForm
        Public StartMode As ProgExpressModeEnum
        ''' <summary>The text of every dialog answered, newest last.</summary>
        Public ReadOnly Dialogs As New List(Of String)
        Public Answer As DialogResult = DialogResult.OK
        Public Password As String = ""
        Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "pe_" & Guid.NewGuid().ToString("N"))
        Private ReadOnly _ui As Thread
        Private ReadOnly _env As New Dictionary(Of String, String)
        Private ReadOnly _later As New List(Of MainForm)
        Private ReadOnly _invoker As Object
        Private Shared ReadOnly InvokeControl As Reflection.FieldInfo = GetType(WindowsFormsSynchronizationContext).GetField("invoke_control", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)

        Public Sub New()
            For Each v In {"XDG_DATA_HOME", "XDG_CONFIG_HOME"}
                _env(v) = Environment.GetEnvironmentVariable(v)
                Environment.SetEnvironmentVariable(v, Path.Combine(Dir, v))
            Next
            App.AppTestEnvironment.UseBuiltDatabases()
            ' Mono's Windows Forms keeps its hidden window and its invoke control on the first thread that uses it:
            ' that stays the runner's thread, as for the tests without a main window.
            Using first As New Control()
                first.CreateControl()
                Dim context As New WindowsFormsSynchronizationContext()
            End Using
            _invoker = InvokeControl.GetValue(Nothing)
            Dim ready As New ManualResetEventSlim()
            Dim failure As Exception = Nothing
            _ui = New Thread(
                Sub()
                    Try
                        Form = New MainForm
                        Dim answerTimer As New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
                        AddHandler answerTimer.Tick, AddressOf AnswerDialogs
                        AddHandler Form.Load, Sub() Form.BeginInvoke(Sub()
                                                                         StartMode = Form.ProgExpressMode
                                                                         ready.Set()
                                                                     End Sub)
                        Application.Run(Form)
                        answerTimer.Dispose()
                        Form.Dispose()
                        _later.ForEach(Sub(l) l.Dispose())
                        ' Later tests switch the language: the disposed windows stop listening, as at the end of the program.
                        Dim observers = CType(GetType(Bridalio.Localizer.StringProvider).GetField("mLanguageObserver", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), IEnumerable(Of Bridalio.Localizer.ILanguageObserver))
                        For Each gone In observers.OfType(Of Control)().Where(Function(c) c.IsDisposed).ToList()
                            Bridalio.Localizer.StringProvider.RemoveLanguageObserver(DirectCast(gone, Bridalio.Localizer.ILanguageObserver))
                        Next
                    Catch ex As Exception
                        failure = ex
                        ready.Set()
                    End Try
                End Sub)
            _ui.SetApartmentState(ApartmentState.STA)
            _ui.Start()
            ready.Wait(TimeSpan.FromMinutes(2))
            If failure IsNot Nothing Then Throw failure
        End Sub

        Private Sub AnswerDialogs(sender As Object, e As EventArgs)
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                If f Is Form OrElse f.InvokeRequired OrElse Not f.Modal OrElse Not f.Visible Then Continue For
                ' Mono's MessageBox draws its text itself.
                Dim drawn = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Dialogs.Add(f.GetType().Name & ": " & String.Join(" ", Texts(f)) & " " & drawn?.GetValue(f))
                Dim pw = TryCast(f, Bridalio.Windows.Forms.BxPasswordDialog)
                If pw IsNot Nothing Then pw.Password = Password
                f.DialogResult = Answer
            Next
        End Sub

        Private Shared Iterator Function Texts(c As Control) As IEnumerable(Of String)
            If c.Text <> "" Then Yield c.Text
            For Each child As Control In c.Controls
                For Each s In Texts(child)
                    Yield s
                Next
            Next
        End Function

        ''' <summary>Creates the main window again (on the UI thread), as the next start of the program does.</summary>
        Public Function StartAgain() As MainForm
            _later.Add(New MainForm)
            Return _later.Last()
        End Function

        ''' <summary>Runs the action on the UI thread, as a click would.</summary>
        Public Sub Run(action As Action(Of MainForm))
            Form.Invoke(Sub() action(Form))
        End Sub

        Public Function Panel(Of T As Control)() As T
            Return Form.hctlMainDisplay.Controls.OfType(Of T)().Single()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Answer = DialogResult.No
            Run(Sub(f) f.Close())
            _ui.Join(TimeSpan.FromMinutes(1))
            ' Tests of this collection may hand the callbacks to the window's thread, which has now ended.
            InvokeControl.SetValue(Nothing, _invoker)
            For Each v In _env
                Environment.SetEnvironmentVariable(v.Key, v.Value)
            Next
        End Sub
    End Class
End Namespace
