' Handles the main form's startup, shutdown and top-level toolbar actions. The constructor runs a
' fixed sequence while advancing the splash screen. It sets up localization and the databases,
' builds the designer controls and panels, loads the settings, and detects the programmers. It
' then creates the mode panels, loads the project chosen by the auto-load option, applies the
' start mode and operator lock, and closes the splash. Closing goes through FormClosing and
' ExitProgram. ExitProgram writes the standard settings file, may save the session project, and
' pushes every settings object back before Settings.Save. LastProjectOpenedOrSavedThisSession is
' shared by the title, the close prompt and the open/save buttons, and ProgExpressLoadCompleted
' defers any close requested before Load has run.
Option Compare Text

Imports Bridalio
Imports System.Reflection

Imports Bridalio.Windows.Forms
Imports Bridalio.Localizer
Imports Bridalio.Software
Imports Bridalio.Software.RuntimeAccess
Imports Bridalio.Database
Imports Bridalio.[Shared]
Imports Bridalio.[Shared].Utitilities
Imports Bridalio.[Shared].BXIO

Imports Bridalio.Hardware
Imports Bridalio.Hardware.DataWriter
Imports Bridalio.Hardware.Chipprogrammer
Imports Bridalio.Hardware.ProcessControl
Imports Bridalio.Hardware.LastUsed
Imports Bridalio.Hardware.BxHexDataControl

Namespace Global.ProgExpress
Partial Public Class MainForm
    Inherits BxCustomForm
    Implements ILanguageObserver

#Region " Variables "

    '' Remote control (used for device production)
    Private WithEvents myRemotControl As BxRemoteControl

    '' If set the project files will not be loaded
    Private _supressErrorDialog As Boolean = False

    '' Contains the file path of the most recently opened project file.
    Private iLastProjectOpenedOrSavedThisSession As String = ""
    '' Last opened project file or save file
    Private Property LastProjectOpenedOrSavedThisSession() As String
        Get
            Return iLastProjectOpenedOrSavedThisSession
        End Get
        Set(ByVal value As String)
            ' Every assignment, even one that restores the same path, re-runs UpdateWindowTitle so
            ' the file name in the title stays in step with this field.
            iLastProjectOpenedOrSavedThisSession = value
            'Update the window title
            UpdateWindowTitle()
        End Set
    End Property


    '' Holds the start time of the last executed program, read, production etc. job

    '' Used to do a delayed exit of the software (re-add the exit code if it can be called without a valid window handle!!!)
    Private WithEvents ProgExpressExitTimer As New Timer

    '' The docable windows have been collapsed on resize, so we have to restore them
    '' if the window size is big enough when the user manualy resizes the window
    Private DockableWindowsCollapsedByResize As Boolean = False

#End Region
    '' Global mode settings
    '' Used to trasfer the mode settings to the panel
    Public ProgramModeSettings As New ProcessControlSettings
    ''' <summary>
    ''' Each mode keeps its own settings instance; DeviceChangeTimer_Tick reads
    ''' ProductionModeSettings to hand the production chip variant and file name back to the device
    ''' manager after a device refresh.
    ''' </summary>
    Public CopyModeSettings As New ProcessControlSettings
    Public ReadModeSettings As New ProcessControlSettings
    Public ProductionModeSettings As New ProcessControlSettings
    Public HexEditorSettings As New BxHexEditorSettings

    '' Hex editor and data allocation

    Private mProgExpressMode As ProgExpressModeEnum = ProgExpressModeEnum.NotSpecified

#Region " Constructor "

    ''' <summary>
    ''' The order of steps matters: strings must be cached before localized text is built,
    ''' InitializeComponent must run before any designer control is touched, and settings must be
    ''' loaded before the mode panels and the project file that read them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '' set the startupdirectory for the software
        '' (if it is located in the sub directory bin only the path is trimmed)
        StartupDiretory = System.IO.Path.GetDirectoryName(Assembly.GetEntryAssembly.Location)
        ' When the entry assembly sits in a lib/prog-express subfolder, that suffix is cut off to
        ' get the root. Example: "C:\app\lib\prog-express" ends with the 17-character suffix, so
        ' RootDirectory becomes "C:\app"; otherwise RootDirectory is left as it was.
        Dim pathSeperator As String = System.IO.Path.DirectorySeparatorChar
        Dim binPath As String = pathSeperator & "lib" & pathSeperator & "prog-express"
        If StartupDiretory.EndsWith(binPath) Then
            '' Trimm the bin path and directory to set the relative path
            RootDirectory = StartupDiretory.Substring(0, StartupDiretory.Length - binPath.Length)
        End If

        ' The splash opens at progress 0 with an empty footer; the UpdateProgress calls below
        ' raise it step by step until SplashscreenFinished sets 100 and closes it.
        Dim spl As Splash = Splash.GetInstance
        spl.Open(0, "")
        '' Save the start time of the software
        BxProgExpressStatistics.Instance.StartupTime = Now

        '' Set additional option to avoid flickering
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' Pixels painted in magenta on this form are drawn as transparent.
        Me.TransparencyKey = Color.Magenta

        Me.myRemotControl = New BxRemoteControl(Me)

        Dim withoutSettings As Boolean

        '' Initialize language
        Try
            BxLog.Write("Set software language", False)

            ' Holding Ctrl without Alt while the form is constructed starts without user settings;
            ' the same flag later skips loading the project file.
            withoutSettings = (Control.ModifierKeys And Keys.Control) <> 0 And (Control.ModifierKeys And Keys.Alt) = 0
            BxRuntimeAccess.SkipUserSettings = withoutSettings

            StringProvider.Language = LocalizeTools.GetLanguageEnumForString(Settings.ProgExpress.Other.Language)

            ' The startup log is written only if a file with this name already exists on the
            ' desktop, so creating that file turns startup logging on.
            BxLog.StartupLogFile = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "BxTestLog.txt")
            BxLog.CreateStartupLogFile = IO.File.Exists(BxLog.StartupLogFile)

            BxLog.Write("Set wait cursor", False)
            Cursor.Current = Cursors.WaitCursor
            spl.UpdateProgress(1)

            '' Cache all string data from the localizer database for performance reasons
            BxLog.Write("Cache localization DB", False)
            StringProvider.CacheAllStrings()
            BxLog.Write("Localization DB path: " & Bridalio.Database.SqLiteDb.GetDatabaseFilename(DataBaseEnum.LocalizationDb, False), False)

            '' Set the default message box style to look like a prog-express MsgBox (Current.Theme)
            spl.UpdateProgress(2)
            CheckBxInternTestCommands()
            BxMsgBox.MsgBoxStyle = BxMsgBox.MsgBoxStyleEnum.Bridalio

            BxLog.Write("Init programmer lock", False)
            BxProgrammerLock.InitProgrammerLock()


            BxLog.Write("Create chip database instance", False)
            Dim chipDatabase As DBAccess = DBAccess.GetInstance(DataBaseEnum.ChipDb)
            BxLog.Write("Chip DB path: " & Bridalio.Database.SqLiteDb.GetDatabaseFilename(DataBaseEnum.ChipDb, False), False)

            BxLog.Write("Create chip database splash screen text", False)
            ' The splash footer is the localized database-date label, a space, then the date
            ' string read from the chip database.
            Dim chipDatabaseText As String = StringProvider.Strings.Chip.Common.ChipDatabaseDate & " "
            spl.UpdateProgress(3)
            chipDatabaseText &= chipDatabase.GetDataBaseDateString()
            BxLog.Write("Update splash screen text", False)
            spl.SetFooter(chipDatabaseText)

            BxLog.Write("Start main form designer code", False)
            ' Designer controls exist only after this call, so the splitter and panel setup below
            ' must follow it.
            Me.InitializeComponent()
            spl.UpdateProgress(13)


            MainSplitContainer.SplitterWidth = 6
            MainSplitContainer.SplitterDistance = 660

            BxLog.Write("Initialize panels", False)
            ' InitializePanels creates the log and programmer windows and links the production
            ' list to the device manager.
            Me.InitializePanels()
            spl.UpdateProgress(31)

            '' Set the window title
            BxLog.Write("Update window title", False)
            ' Any exception from the title update is swallowed so it cannot abort startup; the
            ' title is rebuilt again whenever the session project path is assigned.
            Try
                UpdateWindowTitle()
            Catch ex As Exception

            End Try

            BxLog.Write("Add main form to language observer", False)
            ' Registering as an observer makes StringProvider call LanguageChanged, which fills in
            ' the localized tooltips, dialog filters and window headers.
            StringProvider.AddLanguageObserver(Me)

            BxMsgBox.MsgBoxIcon = Icon

        Catch ex As Exception
            String.Format(StringProvider.Strings.Startup.ErrorWhileInitializing, "50%")
            ' A failure anywhere in the block above is reported, and then
            ' ProgExpressCloseWithoutSaveAfterError makes ExitProgram return True at once,
            ' skipping every save step.
            BxErrorMessageGenerator.ShowErrorMessage(ex, Me.Text)
            '' Prog express will be closed without saving settings or asking for it
            ProgExpressCloseWithoutSaveAfterError = True
            '' Close the app
            Me.Close()
        End Try

        Label.Text = String.Empty

        BxLog.Write("Check for first application start", False)
        ' Application.LocalUserAppDataPath ends with a version folder; taking its parent places
        ' BxSettings.pep in the product folder, the same path ExitProgram writes on close.
        StandardSettingsFilePath = System.IO.Path.Combine(New System.IO.DirectoryInfo(Application.LocalUserAppDataPath).Parent.FullName, "BxSettings.pep")

        Dim firstStartUpFound As Boolean = New System.IO.FileInfo(StandardSettingsFilePath).Exists

        BxLog.Write("Load software settings from DB", False)
        ' Settings are first loaded from the database; each consumer below then pulls its values
        ' from the settings provider, and GetFromSettingsProvider restores the window bounds.
        Bridalio.Software.Settings.Load()
        spl.UpdateProgress(35)

        BxLog.Write("Set global programmer settings", False)
        GlobalProgrammerSettings.GetFromSettingsProvider()
        '' Load software settings from provider
        BxLog.Write("Get software settings from settings provider", False)
        SettingsSoftware.GetFromSettingsProvider()
        GetFromSettingsProvider()

        BxLog.Write("Set settings for open and save dialogs", False)
        '' Load settings for the open and save project file dialogs
        OpenFileDialog.DefaultExt = "pep"
        SaveFileDialog.DefaultExt = "pep"
        OpenFileDialog.FileName = ""
        SaveFileDialog.FileName = ""

        '' set value for last used folder
        LastUsedGeneric.GetFromSettingsProvider()
        '' set last opened projects in the open new project toolbutton menu
        UpdateLastProjects()

        Dim settingsFile As String = ""
        ' Chooses the file to load. LastSettings uses the standard file, LastProject uses the
        ' first entry of the last-used list or the standard file when that list is empty,
        ' SpecifiedProject uses the configured path, and any other value leaves the path empty.
        Select Case SettingsSoftware.AutoLoad
            Case AutoLoadOption.LastSettings
                settingsFile = Me.StandardSettingsFilePath
            Case AutoLoadOption.LastProject
                If LastUsedProjects.GetInstance.GetLastUsedStrings.Length > 0 Then
                    settingsFile = LastUsedProjects.GetInstance.GetLastUsedStrings()(0)
                Else
                    settingsFile = Me.StandardSettingsFilePath
                End If
            Case AutoLoadOption.SpecifiedProject
                settingsFile = SettingsSoftware.AutoLoadProjectPath
        End Select

        BxLog.Write("Load software options form", False)
        LoadSoftwareOptions()
        spl.UpdateProgress(46)

        BxLog.Write("Send software settings to form " & settingsFile, False)
        UC_SoftwareOptions.ShowSettings()
        spl.UpdateProgress(47)

        BxLog.Write("Start production control listener", False)
        BxLog.Write("Init software mode settings", False)

        '' Init the global settings that have the same values in 
        '' different modes
        InitModeSettings()
        spl.UpdateProgress(48)

        BxLog.Write("Check and initialize connected programmers", False)
        ' If the programmer scan throws, a bug report dialog is shown; any result other than OK
        ' ends the process with exit code -1.
        Try
            BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
            spl.UpdateProgress(54)
        Catch ex As Exception
            Using dialog As New BxBugReportDialog
                dialog.TheException = ex
                If dialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                    Environment.Exit(-1)
                End If
            End Using
        End Try
        BxLog.Write("Load program chip mode", False)

        ' Each mode panel is created only if it does not exist yet, so this block does not replace
        ' panels already built.
        If UC_ProgramChip Is Nothing Then
            LoadProgramChipMode(True)
        End If
        spl.UpdateProgress(60)
        BxLog.Write("Load copy chip mode", False)
        If UC_CopyChip Is Nothing Then
            LoadCopyChipMode(True)
        End If
        spl.UpdateProgress(61)
        BxLog.Write("Load read chip mode", False)
        If UC_ReadChip Is Nothing Then
            LoadReadChipMode(True)
        End If
        spl.UpdateProgress(62)
        BxLog.Write("Load production mode", False)
        If UC_ProductionMode Is Nothing Then
            LoadProductionMode(True)
        End If
        spl.UpdateProgress(63)
        BxLog.Write("Load hex editor mode", False)
        If UC_HexEditor Is Nothing Then
            LoadHexEditorMode(True)
        End If

        spl.UpdateProgress(88)
        ' The production control list is bound to the production panel only after that panel has
        ' been created above.
        mProductionControlList.ProductionProcessControl = UC_ProductionMode
        ' The special chip-position warning is turned off while the project loads and its earlier
        ' value is restored afterwards, so loading a project does not raise that warning.
        Dim chipPosWarningOff As Boolean = GlobalProgrammerSettings.MsgWarningChipPositionSpecial
        GlobalProgrammerSettings.MsgWarningChipPositionSpecial = False
        If Not withoutSettings Then
            BxLog.Write("Load project file " & settingsFile, False)
            LoadProjectFile(settingsFile, False)
            spl.UpdateProgress(93)
        End If

        BxLog.Write("Set software mode", False)
        GlobalProgrammerSettings.MsgWarningChipPositionSpecial = chipPosWarningOff
        ' The options page may have shown the muted value while the project loaded.
        If UC_SoftwareOptions IsNot Nothing Then UC_SoftwareOptions.ShowSettings()
        ' The start screen is used only when loading the project did not already select a mode.
        If Me.ProgExpressMode = ProgExpressModeEnum.NotSpecified Then
            '' Set initial mode to startscreen
            ChangeMode(ProgExpressModeEnum.StartScreen, False)
        End If

        BxLog.Write("Set operator mode (optionally)", False)

        '' activate operator mode if set to
        SetOperatorMode(SettingsProject.LockIsActivated, False)
        spl.UpdateProgress(94)
        BxLog.Write("Splash screen finished", False)
        SplashscreenFinished()

        '' initialize ChipTreeview
        BxLog.Write("Create chip browser instance", False)
        ' The chip browser is created only once; later constructions reuse the existing instance.
        If mChipBrowser Is Nothing Then
            mChipBrowser = ChipBrowser.GetInstance()
            Bridalio.Hardware.ChipTreeView.ShowWaitCursor = True
        End If

        mJobStartTime = Now
        BxLog.Write("Startup finished", False)

        Me.LeftToolbar.Renderer = New BxProgExpressModebarRenderer()
    End Sub

    ''' <summary>
    ''' Once the form is visible, command-line arguments are parsed as remote-control commands and
    ''' the first of them is started.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        If My.Application.CommandLineArgs.Count > 0 Then
            BxLog.Write("Parse remote commands from the command line", False)
            RemoteControl.ParseCommands(BxRemoteControl.PrepareArgumentLine(My.Application.CommandLineArgs))
            RemoteControl.StartNextCommand()
        End If
    End Sub

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        ' From here on ExitProgram runs the normal save path instead of deferring the close
        ' through ProgExpressExitTimer.
        ProgExpressLoadCompleted = True

        UpdateProductKind()

    End Sub

    Public Sub UpdateProductKind()

        Dim licenseCollection As BxLicenseCollection = BxLicenseCollection.GetInstance
        licenseCollection.SetState(Bridalio.Software.Settings.ProgExpress.AdditionalLicences)

        ' The license state is refreshed from the settings first. A standalone license or a
        ' connected BX48 selects ProgTuner. A bundled license needs a BX-series device, so a
        ' bundled license with no programmer connected falls back to ProgExpress.
        If licenseCollection.ContainsValidStandaloneProgTunerLicense OrElse IsBx48Connected() Then
            BxSoftwareProduct = BxTypes.BxSoftwareProduct.ProgTuner
        ElseIf licenseCollection.ContainsValidBundledProgTunerLicense AndAlso IsBxSeriesDeviceConnected() Then
            BxSoftwareProduct = BxTypes.BxSoftwareProduct.ProgTuner
        Else
            BxSoftwareProduct = BxTypes.BxSoftwareProduct.ProgExpress
        End If
    End Sub

    Private Sub UpdateWindowTitle()
        Dim pathinfo As String = ""
        Dim appVersion As Version = My.Application.Info.Version
        Dim productName As String = "Prog-Express"
        Dim versionText As String = "V" & appVersion.ToString(3)

        If appVersion.MinorRevision <> 0 Then
            versionText &= "." & appVersion.MinorRevision
        End If

        ' The standard settings file is never named in the title. Example: "Bridalio Prog-Express
        ' V2.4.1 (board.pep)".
        If Not String.IsNullOrEmpty(LastProjectOpenedOrSavedThisSession) AndAlso _
            Not LastProjectOpenedOrSavedThisSession = StandardSettingsFilePath Then
            ' Option Compare Text makes the path comparison above ignore case, so the standard
            ' settings file is recognised however its path is cased.
            pathinfo = "(" & IO.Path.GetFileName(LastProjectOpenedOrSavedThisSession) & ")"
        Else
            pathinfo = ""
        End If

        ' When no project is named, pathinfo is empty and the title ends with a single trailing
        ' space.
        Me.Text = "Bridalio " & productName & " " & versionText & " " & pathinfo
    End Sub

    ''' <summary>
    ''' The dropdown is cleared before it is rebuilt, so calling this after each open or save leaves
    ''' no duplicate items; every new item gets its own Click handler.
    ''' </summary>
    Private Sub UpdateLastProjects()
        '' top toolbar item
        btnOpenProject.DropDownItems.Clear()

        Dim projects() As String = LastUsedProjects.GetInstance.GetLastUsedStrings()
        For i As Integer = 0 To projects.GetUpperBound(0)
            Dim item As New BxToolStripMenuItem
            item.Text = projects(i)
            '' add the string to the dropdown list
            btnOpenProject.DropDownItems.Add(item)
            '' add new clickevent
            AddHandler item.Click, AddressOf Me.OpenLastUsedProject
        Next
    End Sub


    Private Sub OpenLastUsedProject(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpenProject.DropDownOpening
        '' get name of project from toolbar menu item
        Dim menItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        ' Only a ToolStripMenuItem sender loads a project; any other sender leaves the method
        ' without doing anything.
        If menItem IsNot Nothing Then
            LoadProjectFile(menItem.Text, True)
            LastUsedProjects.GetInstance.SetIntoLastUsed(menItem.Text)
        End If
    End Sub

    Public Function IsBx48Connected() As Boolean
        ' With no programmers connected, count is -1, the loop does not run and the result is
        ' False.
        Dim count As Integer = BxUsbDeviceManager.Singleton.Count - 1
        For counter As Integer = 0 To count
            Dim devicemodel As BxDeviceModel = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(counter).DeviceModel
            If devicemodel = BxDeviceModel.BX48 Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function IsBxSeriesDeviceConnected() As Boolean
        Dim count As Integer = BxUsbDeviceManager.Singleton.Count - 1
        For counter As Integer = 0 To count
            Select Case BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(counter).DeviceModel
                ' Any one of these models found in the collection is enough to return True.
                Case BxDeviceModel.BX32, BxDeviceModel.BX32P, BxDeviceModel.BX40, BxDeviceModel.BX48, BxDeviceModel.UsbChipProgrammer
                    Return True
            End Select
        Next
        Return False
    End Function

#End Region

#Region " Threading "

    ''' <summary>
    ''' Also resets the wait cursor that the constructor set before caching strings.
    ''' </summary>
    Private Sub SplashscreenFinished()
        Dim spl As Splash = Splash.GetInstance

        spl.UpdateProgress(100)
        spl.Close()
        Cursor.Current = Cursors.Default

    End Sub
#End Region

#Region "Form close"

    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The close is cancelled whenever ExitProgram returns False, which happens while loading
        ' is unfinished or after the user chooses Cancel in the save prompt.
        e.Cancel = Not Me.ExitProgram
    End Sub


    Friend Function ExitProgram() As Boolean
        Dim DialogResult As DialogResult = System.Windows.Forms.DialogResult.Yes

        ' After a startup error nothing is saved and the form closes at once.
        If ProgExpressCloseWithoutSaveAfterError Then
            Return True
        End If

        If Not ProgExpressLoadCompleted Then
            ' Before Load has run the close is refused and retried every 100 ms by
            ' ProgExpressExitTimer.
            ProgExpressExitTimer.Enabled = True
            ProgExpressExitTimer.Interval = 100
            Return False
        End If

        '' Write standard application settings into the default file
        ' SaveProjectFile records the file it writes as the session project; the open project is kept.
        Dim sessionProject As String = LastProjectOpenedOrSavedThisSession
        SaveProjectFile(System.IO.Path.Combine(New System.IO.DirectoryInfo(Application.LocalUserAppDataPath).Parent.FullName, "BxSettings.pep"))
        ' An empty session path is left as SaveProjectFile set it, so the prompt below then
        ' compares the standard file with itself and is skipped.
        If sessionProject <> "" Then LastProjectOpenedOrSavedThisSession = sessionProject

        '' Should we ask to save the current settings?
        If Not LastProjectOpenedOrSavedThisSession = Me.StandardSettingsFilePath Then
            ' DialogResult starts as Yes, so with AutoSaveProject on the project is saved without
            ' asking. No skips the save, and Cancel aborts the close.
            If Not SettingsSoftware.AutoSaveProject Then
                DialogResult = BxMsgBox.ShowDialog(StringProvider.Strings.Files.SaveProjectChanges & Environment.NewLine & LastProjectOpenedOrSavedThisSession, _
                          MessageBoxButtons.YesNoCancel, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)

                If DialogResult = System.Windows.Forms.DialogResult.Cancel Then
                    Return False
                End If
            End If
            If DialogResult = System.Windows.Forms.DialogResult.Yes Then
                SaveProjectFile(LastProjectOpenedOrSavedThisSession)
            End If
        End If

        ''Write the GUI into the settings
        If ProgExpressMode = ProgExpressModeEnum.SoftwareOptions Then
            ' While the options page is open its GUI values are copied into the settings first, or
            ' unsaved edits there would be lost.
            UC_SoftwareOptions.UseSettings()
        End If
        ' Each settings object writes into the provider before Settings.Save stores everything in
        ' the database, so this order must be kept.
        GlobalProgrammerSettings.SendToSettingsProvider()
        SettingsSoftware.SendToSettingsProvider()
        LastUsedGeneric.SendToSettingsProvider()
        Me.SendToSettingsProvider()

        ''store settings in db
        Settings.Save()


        '' Check if there are modifications to the file association
        UC_SoftwareOptions.UC_FileAssociation.SendModificationsToRegistry()

        '' Clean up left of temporary files
        BxTemporaryFileProvider.CleanUpTemporaryFiles()

        Return True
    End Function


    ''' <summary>
    ''' Close raises FormClosing again, which calls ExitProgram; once ProgExpressLoadCompleted is
    ''' True the normal save path runs.
    ''' </summary>
    Private Sub ProgExpressExitTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ProgExpressExitTimer.Tick
        '' this is the function that closes prog express after a few seconds 
        '' given the state is not loaded. This prevents us from no windowhandle and Application.Exit()
        '' running into an error.
        Me.Close()
    End Sub
#End Region

#Region " Program settings "

    Private Sub MenuButtonItem2_Activate(ByVal sender As Object, ByVal e As EventArgs)
        '' Open the documentation from the menubar/help
        Me.OpenDocumentation()
    End Sub


    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
        '' Fill in all localized strings
        Me.btnOpenProject.ToolTipText = StringProvider.Strings.Files.OpenProject
        Me.btnOperatorLock.ToolTipText = StringProvider.Strings.Security.OperatorMode.OperatorLockToolTip
        ' The filter string is "label *.pep|*.pep": the text before the bar is shown in the dialog
        ' and the part after it is the file pattern.
        Me.OpenFileDialog.Filter = StringProvider.Strings.Chip.Common.ProgExpressProjectFile & " *.pep|*.pep"
        Me.SaveFileDialog.Filter = StringProvider.Strings.Chip.Common.ProgExpressProjectFile & " *.pep|*.pep"
        Me.DockableWindowLog.Text = StringProvider.Strings.Common.LogTextHeader
        Me.DockableWindowProgrammer.Text = StringProvider.Strings.Programmer.ProgrammerWindowHeader

        ' Layout direction follows the current language each time it changes.
        Me.RightToLeft = StringProvider.RightToLeft
        Me.RightToLeftLayout = StringProvider.RightToLeftLayout

        UpdateMainDisplayTitle()
    End Sub

    Private Sub GetFromSettingsProvider()
        Dim bounds As Rectangle = Settings.ProgExpress.Windows.MainFormRectangle
        ' Stored bounds are used only if both sides exceed 50 pixels and the rectangle overlaps
        ' the working area of the screen it maps to. Example: a saved 40×600 rectangle is ignored
        ' and the designer bounds are kept.
        If bounds.Width > 50 And bounds.Height > 50 Then
            If bounds.IntersectsWith(System.Windows.Forms.Screen.GetWorkingArea(bounds)) Then
                Me.Bounds = Settings.ProgExpress.Windows.MainFormRectangle
            End If
        End If
    End Sub

    Private Sub SendToSettingsProvider()
        Settings.ProgExpress.Windows.MainFormRectangle = Me.Bounds
    End Sub

#End Region
#Region "Keyup events"
#End Region

#Region " Timers and events "

    ''' <summary>
    ''' A changed device node starts DeviceChangeTimer, which refreshes the programmer list once.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' MyBase.WndProc still handles every message, including device-change messages.
        If m.Msg = WM_DEVICECHANGE AndAlso m.WParam.ToInt64() = DBT_DEVNODES_CHANGED Then DeviceChangeTimer.Start()
        MyBase.WndProc(m)
    End Sub

    Private Sub DeviceChangeTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeviceChangeTimer.Tick
        ' Stopping first makes the refresh one-shot; messages that arrive while the timer is
        ' pending only re-enable it, so a burst of device changes gives a single refresh.
        DeviceChangeTimer.Stop()

        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        ' After the programmer collection is rebuilt, the production mode's chip variant and file
        ' name are set again on the device manager.
        BxUsbDeviceManager.Singleton.SetNotSpecificChipVariantIDForProductionMode(ProductionModeSettings.DestinationChipVariantID)
        BxUsbDeviceManager.Singleton.SetNotSpecificFileNameForProductionMode(ProductionModeSettings.FileName)

    End Sub

    Private Sub btnOperatorLock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOperatorLock.Click

        '' Toggle operator mode
        If SettingsProject.LockIsActivated Then
            ' Unlocking passes True for AskForPassword, so SetOperatorMode asks for the password;
            ' locking never asks, because the password check only applies when Lock is False.
            SetOperatorMode(False, True)
        Else
            SetOperatorMode(True, True)
        End If

    End Sub

    Private Sub btnSaveProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveProject.Click

        ' With a work directory configured, the dialog starts there with an empty file name
        ' instead of the last file used.
        If GlobalProgrammerSettings.WorkDirectoryUsed Then
            '' Set the initial dir
            Me.SaveFileDialog.FileName = ""
            Me.SaveFileDialog.InitialDirectory = GlobalProgrammerSettings.WorkDirectoryPath
        End If

        '' get response from the save dialog
        If SaveFileDialog.ShowDialog() = DialogResult.OK Then
            '' save to the new path
            SaveProjectFile(SaveFileDialog.FileName)
            ' After a successful save, the open dialog, the last-used list, the session path (and
            ' so the title) and the toolbar dropdown are all updated to the new file.
            OpenFileDialog.FileName = SaveFileDialog.FileName
            LastUsedProjects.GetInstance().SetIntoLastUsed(SaveFileDialog.FileName)
            '' set the new path
            LastProjectOpenedOrSavedThisSession = SaveFileDialog.FileName
            '' now update the toolbar
            Me.UpdateLastProjects()
        End If

    End Sub
    Private Sub FirmwareUpdateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirmwareUpdateButton.Click
        ' In operator mode the firmware update is refused with a message.
        If OperatorLock Then BxMsgBox.ShowDialog(StringProvider.Strings.Security.OperatorMode.ErrorOperatorModeIsOn) : Exit Sub
        BXProgrammer.RunFirmwareUpdateDialog()
    End Sub

    Private Sub ProgrammerTestButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgrammerTestButton.Click
        ' In operator mode the programmer test is refused in the same way as the firmware update.
        If OperatorLock Then BxMsgBox.ShowDialog(StringProvider.Strings.Security.OperatorMode.ErrorOperatorModeIsOn) : Exit Sub
        Dim programmerTestDialog As New BxProgrammerTestGUI
        programmerTestDialog.ShowDialog()
        programmerTestDialog.Dispose()
    End Sub

    Private Sub AboutProgExpressButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutProgExpressButton.Click
        Dim spl As Splash = Splash.GetInstance

        ' The About button toggles the splash: if hidden, it opens at full progress with the
        ' database date footer and closes on click; if already visible, it is closed.
        If Not BxSplashscreen.VisibleOnScreen Then
            Dim chipDatabaseText As String = StringProvider.Strings.Chip.Common.ChipDatabaseDate & " " & DBAccess.GetInstance(DataBaseEnum.ChipDb) _
                                            .GetDataBaseDateString()
            spl.Open(100, chipDatabaseText)
            spl.AllowCloseOnClick(True)
        Else
            spl.Close()
        End If
    End Sub

    Private Sub ProgExpressHelpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgExpressHelpButton.Click
        '' Open the documentation from the menubar/help
        Me.OpenDocumentation()
    End Sub

    Private Sub TopToolbar_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)

    End Sub

    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
        ' Every mode button calls ChangeMode with False as its second argument; only the target
        ' mode differs.
        Me.ChangeMode(ProgExpressModeEnum.StartScreen, False)
    End Sub

    Private Sub ProgramModeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgramModeButton.Click
        Me.ChangeMode(ProgExpressModeEnum.ProgramChip, False)
    End Sub

    Private Sub CopyChipModeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyChipModeButton.Click
        Me.ChangeMode(ProgExpressModeEnum.CopyChip, False)
    End Sub

    Private Sub ReadChipModeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadChipModeButton.Click
        Me.ChangeMode(ProgExpressModeEnum.ReadChip, False)
    End Sub

    Private Sub ProductionModeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductionModeButton.Click
        Me.ChangeMode(ProgExpressModeEnum.ProductionMode, False)
    End Sub


    Private Sub EditModeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditModeButton.Click
        ChangeMode(ProgExpressModeEnum.HexEditor, False)
    End Sub

    Private Sub SettingsModeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsModeButton.Click
        ChangeMode(ProgExpressModeEnum.SoftwareOptions, False)
    End Sub

    Private Sub btnOpenProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenProject.ButtonClick

        If GlobalProgrammerSettings.WorkDirectoryUsed Then
            '' Set the initial dir
            Me.OpenFileDialog.FileName = ""
            Me.OpenFileDialog.InitialDirectory = GlobalProgrammerSettings.WorkDirectoryPath
        End If

        '' open dialog with name of last open project if it exists
        If OpenFileDialog.ShowDialog() = DialogResult.OK Then
            ' The open-project flow mirrors btnSaveProject_Click: load the file, sync the save
            ' dialog, update the last-used list, session path and toolbar.
            LoadProjectFile(OpenFileDialog.FileName, True)
            SaveFileDialog.FileName = OpenFileDialog.FileName
            LastUsedProjects.GetInstance().SetIntoLastUsed(OpenFileDialog.FileName)
            ''the new last project
            LastProjectOpenedOrSavedThisSession = OpenFileDialog.FileName
            '' now update the toolbar
            Me.UpdateLastProjects()
        End If

    End Sub

#End Region


    Private Sub InitializePanels()
        mLogControl = New BxLogControl
        mProductionControlList = BxProductionControlList.Singleton
        ' The device manager receives the same singleton list shown in the programmer window, so
        ' both work on one shared instance.
        BxUsbDeviceManager.Singleton.ProductionControlList = mProductionControlList

        DockableWindowLog = New BxControlWindow(myPanelTabControl, mLogControl)
        DockableWindowProgrammer = New BxControlWindow(myPanelTabControl, mProductionControlList)

        ' Keeps the second split panel, which holds the log and programmer windows, visible.
        MainSplitContainer.Panel2Collapsed = False

        DockableWindowLog.StringID = 126
        DockableWindowProgrammer.StringID = 329
    End Sub

    Private Sub TopToolbar_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TopToolbar.Paint
        Dim ProgExpressLogo As Image = My.Resources.ProgExpressLogo
        Dim spaceX As Integer = 4

        If RightToLeftLayout Then
            ' In right-to-left layout the logo moves to the right edge with the same 4-pixel
            ' margin. Vertically it is centred: a 40-pixel toolbar and a 32-pixel logo give y = 4,
            ' while 41 and 32 give 4.5, which CInt rounds to 4.
            spaceX = Me.ClientSize.Width - ProgExpressLogo.Width - 4
        End If
        e.Graphics.DrawImage(ProgExpressLogo, spaceX, CInt((TopToolbar.Height / 2) - (ProgExpressLogo.Height / 2)))
    End Sub

    Private Sub MainForm_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
    End Sub

    Private Sub hctlMainDisplay_ControlAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles hctlMainDisplay.ControlAdded
    End Sub

    ''' <summary>
    ''' Applies or removes operator mode everywhere. The options page is saved first, then the
    ''' password is checked, then every existing mode panel, the production list, the lock button,
    ''' the device manager and the persisted project flag are updated.
    ''' </summary>
    Private Sub SetOperatorMode(ByVal Lock As Boolean, ByVal AskForPassword As Boolean)

        If ProgExpressMode = ProgExpressModeEnum.SoftwareOptions Then
            UC_SoftwareOptions.UseSettings()
        End If

        '' check for correct password
        If AskForPassword AndAlso Not Lock AndAlso Not CheckPasswort() Then
            Exit Sub
        End If

        If Not UC_ProgramChip Is Nothing Then
            UC_ProgramChip.OperatorLock(Lock)
        End If
        If Not UC_CopyChip Is Nothing Then
            UC_CopyChip.OperatorLock(Lock)
        End If
        If Not UC_ReadChip Is Nothing Then
            UC_ReadChip.OperatorLock(Lock)
        End If
        If Not UC_ProductionMode Is Nothing Then
            UC_ProductionMode.OperatorLock(Lock)
        End If

        ' The list's Lock = True enables its toggles, so operator mode passes Not Lock.
        mProductionControlList.Lock = Not Lock

        If Lock Then
            btnOperatorLock.Image = My.Resources.lock_32x32_32
            btnOperatorLock.Checked = True
            btnOperatorLock.ToolTipText = StringProvider.Strings.Security.OperatorMode.DeactivateOperatorMode
        Else
            btnOperatorLock.Image = My.Resources.lock_open_32x32_32
            btnOperatorLock.Checked = False
            btnOperatorLock.ToolTipText = StringProvider.Strings.Security.OperatorMode.ActivateOperatorMode
        End If

        ' OperatorLock is the flag checked by the firmware update and programmer test buttons, and
        ' LockIsActivated is stored with the project, so both must match Lock.
        BxUsbDeviceManager.Singleton.OperatorLock(Lock)
        SettingsProject.LockIsActivated = Lock
        OperatorLock = Lock
    End Sub

    Private Shared Function ComparePassword(ByVal shouldHaveHash As String, ByVal extended As Boolean) As Boolean
        Dim enteredPassword As String = String.Empty
        ' An empty expected hash means no password is set, and the method returns True without
        ' showing a dialog.
        If shouldHaveHash.Length > 0 Then
            '' check if the expert password is correct
            Using d As New BxPasswordDialog
                If extended Then
                    d.DescriptionID = 1914
                Else
                    d.DescriptionID = 1918
                End If
                If d.ShowDialog() = DialogResult.OK Then
                    enteredPassword = d.Password
                End If
            End Using
            ' Hyphens are removed from the computed hash before it is compared to the stored hash.
            ' A cancelled dialog leaves the entry empty; that entry is still hashed and compared,
            ' and a mismatch returns False without the wrong-password message.
            If HashAlgorithmForStrings.ConvertToHash(enteredPassword).Replace("-", "") <> shouldHaveHash Then
                If Not enteredPassword = "" Then
                    BxMsgBox.ShowDialog(StringProvider.Strings.Security.Password.WrongPassword)
                End If
                Return False
            End If
        End If
        Return True
    End Function

    Private Shared Function CheckPasswort() As Boolean
        '' Use user password if it is checked

        Dim shouldHavePasswordHash As String = String.Empty
        Dim passwordIsCorrect As Boolean = True

        '' Check the administrator set password
        If Settings.ProgExpress.OperatorMode.LockPasswordHash Is Nothing Then
            shouldHavePasswordHash = String.Empty
        Else
            shouldHavePasswordHash = Settings.ProgExpress.OperatorMode.LockPasswordHash
        End If

        ' The administrator password is checked first, and the project password is checked only if
        ' that check passed. Example: with both enabled and a wrong administrator password, the
        ' second dialog is never shown and the result is False; a hash that is Nothing or empty
        ' skips its check.
        If Settings.ProgExpress.OperatorMode.LockByPasswordActiv AndAlso shouldHavePasswordHash.Length > 0 Then
            passwordIsCorrect = ComparePassword(shouldHavePasswordHash, True)
        End If

        '' Check the user set password
        If SettingsProject.LockPasswordHash Is Nothing Then
            shouldHavePasswordHash = String.Empty
        Else
            shouldHavePasswordHash = SettingsProject.LockPasswordHash
        End If
        If passwordIsCorrect AndAlso SettingsProject.LockByPasswordActiv AndAlso shouldHavePasswordHash.Length > 0 Then
            passwordIsCorrect = ComparePassword(shouldHavePasswordHash, False)
        End If

        Return passwordIsCorrect
    End Function

End Class
End Namespace
