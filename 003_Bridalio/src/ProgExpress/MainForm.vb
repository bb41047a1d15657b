' Sets up the main window's chip modes and answers remote-control requests. Each of the program,
' copy, read and production controls, and the hex editor, is built on first load. Every one of
' them writes to the same log view, and its ProcessFinished event goes to
' RemoteControl.ProcessFinished. The remote-control methods check the current ProgExpressMode (or
' an explicit mode) and pass the request to that mode's control. They use the UC_ fields without
' null checks, so the matching loader must have run first. OpenDocumentation chooses a manual PDF
' from the language setting and opens it with xdg-open.
Option Compare Text

Imports Bridalio
Imports System.IO
Imports Bridalio.Shared
Imports Bridalio.Hardware
Imports Microsoft.Win32
Imports Bridalio.Software
Imports Bridalio.Database
Imports System.Windows.Forms
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Threading
Imports Bridalio.Localizer
Imports Bridalio.Windows.Forms
Imports System.Globalization

Namespace Global.ProgExpress
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainForm
   Inherits BxCustomForm
   Implements ILanguageObserver


#Region "frmMain Attributes"

   Private components As System.ComponentModel.IContainer
   Friend WithEvents btnSaveProject As Bridalio.Windows.Forms.BxToolStripButton
   Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents BxToolStripLabel2 As Bridalio.Windows.Forms.BxToolStripLabel
   Friend WithEvents btnOperatorLock As Bridalio.Windows.Forms.BxToolStripButton
   Friend WithEvents FirmwareUpdateButton As Bridalio.Windows.Forms.BxToolStripButton
   Friend WithEvents ProgrammerTestButton As Bridalio.Windows.Forms.BxToolStripButton
   Friend WithEvents AboutProgExpressButton As Bridalio.Windows.Forms.BxToolStripButton
   Friend WithEvents ProgExpressHelpButton As Bridalio.Windows.Forms.BxToolStripButton
   Friend WithEvents LeftToolbar As Bridalio.Windows.Forms.BxWindowsFormsToolbar
   Friend WithEvents StartButton As Bridalio.Windows.Forms.BxToolStripButton
   Friend WithEvents ProgramModeButton As Bridalio.Windows.Forms.BxToolStripButton
   Friend WithEvents CopyChipModeButton As Bridalio.Windows.Forms.BxToolStripButton
   Friend WithEvents ReadChipModeButton As Bridalio.Windows.Forms.BxToolStripButton
   Friend WithEvents ProductionModeButton As Bridalio.Windows.Forms.BxToolStripButton
   Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents EditModeButton As Bridalio.Windows.Forms.BxToolStripButton
   Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents SettingsModeButton As Bridalio.Windows.Forms.BxToolStripButton
   Friend WithEvents Label As System.Windows.Forms.ToolStripLabel
   Friend WithEvents btnOpenProject As System.Windows.Forms.ToolStripSplitButton
   Friend WithEvents BackgroundPanelLoader As System.ComponentModel.BackgroundWorker
   Friend WithEvents MainSplitContainer As Bridalio.Windows.Forms.BxSplitContainer2
   Friend WithEvents myPanelTabControl As Bridalio.Windows.Forms.BxWinFormsTabcontrol

   Private StartupDiretory As String
   Private RootDirectory As String

   ''' <summary>
   ''' Each mode control stays Nothing until its Load...Mode sub builds it. RemoteStart, SelectFile,
   ''' SetVideoSettings and the other dispatchers below call these fields directly, so calling them
   ''' before the loader raises a NullReferenceException.
   ''' </summary>
   Private WithEvents UC_StartScreen As StartScreen
   Private WithEvents UC_ProgramChip As ProcessControl
   Private WithEvents UC_CopyChip As ProcessControl
   Private WithEvents UC_ReadChip As ProcessControl
   Private WithEvents UC_ProductionMode As ProcessControl
   Private WithEvents UC_HexEditor As BxHexDataControl


   Private UC_SoftwareOptions As SettingsGUI
   Private ProgExpressLoadCompleted As Boolean
   Private ProgExpressCloseWithoutSaveAfterError As Boolean


   Private mBxSoftwareProduct As BxTypes.BxSoftwareProduct
   Private StandardSettingsFilePath As String
   Dim myFakeAssemblyVersion As String

   ''' <summary>
   ''' These are the Win32 message identifier for device-change notifications and the event code
   ''' meaning the set of device nodes changed, with values as defined by the Windows API.
   ''' </summary>
   Private Const WM_DEVICECHANGE As Integer = &H219
   Private Const DBT_DEVNODES_CHANGED As Integer = 7

   Public Shared MainCounter As Integer
   Public MyCounter As Integer

   Dim mJobStartTime As DateTime
   Dim mJobTimeMilliSeconds As Double
   Dim mChipBrowser As ChipBrowser

   Dim myDockmanager As SOLNOZO.SandDock.SandDockManager
   Dim mLogControl As BxLogControl
   Dim mProductionControlList As BxProductionControlList
   Private DockableWindowLog As BxControlWindow
   Private DockableWindowProgrammer As BxControlWindow
   Private OperatorLock As Boolean

   Private pepFileVersion As String
   Private CharacterCheckAtPepFiles As String

   ''' <summary>
   ''' A VB array declaration gives the upper bound, not the length. This array therefore has
   ''' indexes 0 through the numeric value of SoftwareOptions, so a mode value can be used directly
   ''' as an index as long as no mode value is larger than SoftwareOptions.
   ''' </summary>
   Private ReadOnly LogWindowCollapsed As Boolean() = New Boolean(ProgExpressModeEnum.SoftwareOptions) {}

#End Region


#Region "Loaders"

   ''' <summary>
   ''' The start screen is created once, docked to fill and hidden. Repeated calls do nothing
   ''' because of the Nothing check.
   ''' </summary>
   Private Sub LoadStartScreenMode()
      If UC_StartScreen Is Nothing Then
         UC_StartScreen = New StartScreen
         UC_StartScreen.Dock = DockStyle.Fill
         UC_StartScreen.Visible = False
      End If
   End Sub

   ''' <summary>
   ''' mLogControl must exist before this runs because its Log is wired in. The control is built
   ''' only once, and SkipLoadSettings matters only on that first call.
   ''' </summary>
   Private Sub LoadProgramChipMode(ByVal SkipLoadSettings As Boolean)
      If UC_ProgramChip Is Nothing Then
         UC_ProgramChip = New ProcessControl()
         ' AppeareanceMode is the only setting that makes this ProcessControl a programming
         ' control. The copy, read and production loaders build the same class and differ mainly
         ' in this value and in the settings object they apply.
         UC_ProgramChip.AppeareanceMode = ProcessControlMode.ChipProgramming
         UC_ProgramChip.BackColor = Color.Transparent
         UC_ProgramChip.Dock = DockStyle.Fill
         ' All four process controls and the hex editor get the same mLogControl.Log. Job output
         ' from every mode goes into one log, and RemoteClearLog or RemoteSaveLog act on all of it
         ' at once.
         UC_ProgramChip.JobLogView = Me.mLogControl.Log
         ' The control is created hidden, so building it does not put it on screen.
         UC_ProgramChip.Visible = False

         ' The handler is attached inside the Nothing check. A second call to this loader
         ' therefore cannot subscribe RemoteControl.ProcessFinished twice.
         AddHandler UC_ProgramChip.ProcessFinished, New ProcessControl.ProcessFinishedEventHandler(AddressOf RemoteControl.ProcessFinished)
         ' When SkipLoadSettings is True the control keeps its constructor defaults. Later calls
         ' skip the whole block, so this sub cannot apply ProgramModeSettings afterwards.
         If SkipLoadSettings = False Then
            UC_ProgramChip.SetModeSettings(ProgramModeSettings)
         End If

      End If
   End Sub
   ''' <summary>
   ''' This follows the same build-once pattern as LoadProgramChipMode, using the ChipCopy
   ''' appearance and CopyModeSettings.
   ''' </summary>
   Private Sub LoadCopyChipMode(ByVal SkipLoadSettings As Boolean)
      If UC_CopyChip Is Nothing Then
         UC_CopyChip = New ProcessControl()
         UC_CopyChip.AppeareanceMode = ProcessControlMode.ChipCopy
         UC_CopyChip.BackColor = Color.Transparent
         UC_CopyChip.Dock = DockStyle.Fill
         UC_CopyChip.JobLogView = Me.mLogControl.Log
         UC_CopyChip.Visible = False

         AddHandler UC_CopyChip.ProcessFinished, New ProcessControl.ProcessFinishedEventHandler(AddressOf RemoteControl.ProcessFinished)
         If SkipLoadSettings = False Then
            UC_CopyChip.SetModeSettings(CopyModeSettings)
         End If

      End If
   End Sub
   ''' <summary>
   ''' This follows the same build-once pattern, using the ChipRead appearance and ReadModeSettings.
   ''' </summary>
   Private Sub LoadReadChipMode(ByVal SkipLoadSettings As Boolean)
      If UC_ReadChip Is Nothing Then
         UC_ReadChip = New ProcessControl()
         UC_ReadChip.AppeareanceMode = ProcessControlMode.ChipRead
         UC_ReadChip.BackColor = Color.Transparent
         UC_ReadChip.Dock = DockStyle.Fill
         UC_ReadChip.JobLogView = Me.mLogControl.Log
         UC_ReadChip.Visible = False

         AddHandler UC_ReadChip.ProcessFinished, New ProcessControl.ProcessFinishedEventHandler(AddressOf RemoteControl.ProcessFinished)
         If SkipLoadSettings = False Then
            UC_ReadChip.SetModeSettings(ReadModeSettings)
         End If

      End If
   End Sub

   ''' <summary>
   ''' This follows the same build-once pattern, using the ProductionMode appearance and
   ''' ProductionModeSettings. It needs mLogControl to exist, like the other loaders.
   ''' </summary>
   Private Sub LoadProductionMode(ByVal SkipLoadSettings As Boolean)
      If UC_ProductionMode Is Nothing Then

         UC_ProductionMode = New ProcessControl()
         UC_ProductionMode.AppeareanceMode = ProcessControlMode.ProductionMode
         UC_ProductionMode.BackColor = Color.Transparent
         UC_ProductionMode.Dock = DockStyle.Fill
         UC_ProductionMode.JobLogView = mLogControl.Log
         UC_ProductionMode.Visible = False
         AddHandler UC_ProductionMode.ProcessFinished, New ProcessControl.ProcessFinishedEventHandler(AddressOf RemoteControl.ProcessFinished)

         If SkipLoadSettings = False Then
            UC_ProductionMode.SetModeSettings(ProductionModeSettings)
         End If

      End If
   End Sub

   Private Sub LoadHexEditorMode(ByVal SkipLoadSettings As Boolean)
      If UC_HexEditor Is Nothing Then
         ' The hex editor is constructed with the form's BxSoftwareProduct, unlike the process
         ' controls.
         UC_HexEditor = New BxHexDataControl(Me.BxSoftwareProduct)
         UC_HexEditor.Dock = DockStyle.Fill
         UC_HexEditor.JobLogView = Me.mLogControl.Log
         UC_HexEditor.Visible = False
         ' The hex editor has its own delegate type, but the handler points to the same
         ' RemoteControl.ProcessFinished target as the process controls.
         AddHandler UC_HexEditor.ProcessFinished, New BxHexDataControl.ProcessFinishedEventHandler(AddressOf RemoteControl.ProcessFinished)
         If SkipLoadSettings = False Then
            UC_HexEditor.SetModeSettings(HexEditorSettings)
         End If
      End If
   End Sub

#End Region

#Region "Attributes"

   ''' <summary>
   ''' RemoteStart copies this flag into the program and copy controls just before starting them.
   ''' The read and production controls are started without it.
   ''' </summary>
   Public Property SuppressErrorDialog() As Boolean
      Set(value As Boolean)
         Me._supressErrorDialog = value
      End Set
      Get
         Return Me._supressErrorDialog
      End Get
   End Property

   Public Shared Sub OpenDocumentation()
      ' The language setting is stored as a string and converted to LanguageEnum. Any value the
      ' converter cannot map arrives here as NotAssigned.
      Dim documentationLanguageEnum As LanguageEnum = LocalizeTools.GetLanguageEnumForString(Software.Settings.ProgExpress.Other.Language)
      If documentationLanguageEnum = LanguageEnum.NotAssigned Then
         ' If the documentation language is not set, use the system language from culture info.
         documentationLanguageEnum = LocalizeTools.Iso639ToLanguage(System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName)
      End If
      Dim manualFileName As String
      ' Each listed language has its own fixed PDF name. Case Else catches every other value,
      ' including NotAssigned when the culture lookup also fails, and falls back to the English
      ' file.
      Select Case documentationLanguageEnum
         Case LanguageEnum.Arabic
            manualFileName = "Prog-Express Manual Arabic.pdf"
         Case LanguageEnum.Bulgarian
            manualFileName = "Prog-Express Manual Bulgarian.pdf"
         Case LanguageEnum.ChineseSimplified
            manualFileName = "Prog-Express Manual Chinese Simplified.pdf"
         Case LanguageEnum.Danish
            manualFileName = "Prog-Express Manual Danish.pdf"
         Case LanguageEnum.Dutch
            manualFileName = "Prog-Express Manual Dutch.pdf"
         Case LanguageEnum.English
            manualFileName = "Prog-Express Manual English.pdf"
         Case LanguageEnum.Finnish
            manualFileName = "Prog-Express Manual Finnish.pdf"
         Case LanguageEnum.French
            manualFileName = "Prog-Express Manual French.pdf"
         Case LanguageEnum.German
            manualFileName = "Prog-Express Manual German.pdf"
         Case LanguageEnum.Greek
            manualFileName = "Prog-Express Manual Greek.pdf"
         Case LanguageEnum.Hungarian
            manualFileName = "Prog-Express Manual Hungarian.pdf"
         Case LanguageEnum.Italian
            manualFileName = "Prog-Express Manual Italian.pdf"
         Case LanguageEnum.Japanese
            manualFileName = "Prog-Express Manual Japanese.pdf"
         Case LanguageEnum.Norwegian
            manualFileName = "Prog-Express Manual Norwegian.pdf"
         Case LanguageEnum.Portuguese
            manualFileName = "Prog-Express Manual Portuguese.pdf"
         Case LanguageEnum.Slovenian
            manualFileName = "Prog-Express Manual Slovenian.pdf"
         Case LanguageEnum.Spanish
            manualFileName = "Prog-Express Manual Spanish.pdf"
         Case LanguageEnum.Swedish
            manualFileName = "Prog-Express Manual Swedish.pdf"
         Case LanguageEnum.Turkish
            manualFileName = "Prog-Express Manual Turkish.pdf"
         Case LanguageEnum.Russian
            manualFileName = "Prog-Express Manual Russian.pdf"
         Case Else
            ' Default to English manual.
            manualFileName = "Prog-Express Manual English.pdf"
      End Select

      ' The bundled Manuals folder is the default. A versioned documentation folder replaces it if
      ' that folder exists; otherwise the unversioned one replaces it if present.
      Dim manualDirectory As String = Path.Combine(Application.StartupPath, "Manuals")

      ' ToString(3) keeps the first three version fields, so Major.Minor.Build becomes a path such
      ' as /usr/share/doc/prog-express-Major.Minor.Build/manuals.
      Dim versionDocumentationPath = String.Concat("/usr/share/doc/prog-express-", My.Application.Info.Version.ToString(3), "/manuals")
      If Directory.Exists(versionDocumentationPath) = True Then
         manualDirectory = versionDocumentationPath
      ElseIf Directory.Exists("/usr/share/doc/prog-express/manuals") = True Then
         manualDirectory = "/usr/share/doc/prog-express/manuals"
      End If

      ' If the localized file is missing, the user only sees a message. The code does not try the
      ' English manual instead.
      Dim manualPath As String = Path.Combine(manualDirectory, manualFileName)
      If File.Exists(manualPath) Then
         ' The path is wrapped in double quotes because every manual name contains spaces. Without
         ' the quotes, xdg-open would receive it split into several arguments.
         Process.Start("xdg-open", String.Concat(""""c, manualPath, """"c))
      Else
         MessageBox.Show(StringProvider.Strings.Files.Messages.CantFindFile & ": " & manualPath)
      End If
   End Sub

#End Region

#Region "HexEditor"

   Friend Sub HexEditorLoadFile(FileName As String, Useroffset As Integer, Preserve As Boolean)
      ' This requires LoadHexEditorMode to have run. The offset and Preserve values pass through
      ' to the editor unchanged.
      UC_HexEditor.LoadFileIntoEditor(False, FileName, HexFileFormat.Auto, Useroffset, Preserve)
   End Sub

   Friend Sub HexEditorCloseAllDocuments()
      UC_HexEditor.CloseAllDocuments()
   End Sub

#End Region

#Region "Remote Control"

   ''' <summary>
   ''' The run request goes to the control of the current mode. The function returns False only when
   ''' the mode is unsupported. True means the start was requested, not that the job succeeded.
   ''' </summary>
   Friend Function RemoteStart(Copies As Integer) As Boolean
      Select Case ProgExpressMode
         Case ProgExpressModeEnum.ProgramChip
            UC_ProgramChip.SuppressErrorDialog = Me.SuppressErrorDialog
            UC_ProgramChip.SetNumberOfCopies(Copies)
            UC_ProgramChip.StartProcessClick()
         Case ProgExpressModeEnum.CopyChip
            UC_CopyChip.SuppressErrorDialog = Me.SuppressErrorDialog
            UC_CopyChip.SetNumberOfCopies(Copies)
            UC_CopyChip.StartProcessClick()
         Case ProgExpressModeEnum.ReadChip
            UC_ReadChip.SetNumberOfCopies(Copies)
            UC_ReadChip.StartProcessClick()
         Case ProgExpressModeEnum.ProductionMode
            UC_ProductionMode.SetNumberOfCopies(Copies)
            UC_ProductionMode.StartProcessClick()
         Case ProgExpressModeEnum.HexEditor
            ' Copies is ignored in hex editor mode, which runs its own remote-control command
            ' instead.
            UC_HexEditor.RemoteControlRunCommand()
         Case Else
            ' MsgBox blocks until dismissed, even when the request came from remote control.
            MsgBox("The run command is not supported in " + ProgExpressMode.ToString + " mode!")
            Return False
      End Select

      Return True
   End Function

   ''' <summary>
   ''' Auto-identification runs in the current mode first. Only after that is the report file
   ''' handled. An unsupported mode shows a message and exits before any file is touched.
   ''' </summary>
   Friend Sub AutoIdentifyChip(SaveChipInfoIntoFile As String)
      Dim ChipVariantID As Integer
      Select Case ProgExpressMode
         Case ProgExpressModeEnum.ProgramChip
            ChipVariantID = UC_ProgramChip.AutoIdentifyChip()
         Case ProgExpressModeEnum.CopyChip
            ChipVariantID = UC_CopyChip.AutoIdentifyChip()
         Case ProgExpressModeEnum.ReadChip
            ChipVariantID = UC_ReadChip.AutoIdentifyChip()
         Case ProgExpressModeEnum.ProductionMode
            ChipVariantID = UC_ProductionMode.AutoIdentifyChip()
         Case Else
            MsgBox("The auto identify command is not supported in " + ProgExpressMode.ToString + " mode!")
            Exit Sub
      End Select

      ' Option Compare Text applies here, and VB's = treats Nothing as equal to an empty string. A
      ' Nothing path therefore also skips writing the report.
      If SaveChipInfoIntoFile = "" Then Exit Sub 'do nothing

      Try
         ' The False argument truncates an existing file, so each call replaces the previous
         ' report.
         Using myStreamWriter As New StreamWriter(SaveChipInfoIntoFile, False)

         ' Any ID of 0 or more counts as a recognized chip. For example, an ID of 12 writes two
         ' lines, "ChipVariantID: 12" followed by the name from the chip database. Any negative
         ' result writes the single "not recognized" line.
         If ChipVariantID > -1 Then
            Dim ChipName As String = DBAccess.GetInstance(DataBaseEnum.ChipDb).GetChipNameListFromChipVariantID(ChipVariantID, True)
            myStreamWriter.WriteLine("ChipVariantID: " + ChipVariantID.ToString)
            myStreamWriter.WriteLine("Name: " & ChipName)
         Else
            myStreamWriter.WriteLine("Chip not recognized!")
         End If

         myStreamWriter.Close()
         End Using

      Catch ex As Exception
         ' A failure to open or write the file, or a database error, is shown in a dialog. The
         ' chip identification has already happened by this point.
         BxMsgBox.ShowDialog(ex.Message)
      End Try

   End Sub

   ''' <summary>
   ''' Only the program, read and production modes accept a file. Copy mode and hex editor mode fall
   ''' through to the message box.
   ''' </summary>
   Friend Sub SelectFile(Filename As String)
      Select Case ProgExpressMode
         Case ProgExpressModeEnum.ProgramChip
            UC_ProgramChip.SelectFile(Filename)
         Case ProgExpressModeEnum.ReadChip
            UC_ReadChip.SelectFile(Filename)
         Case ProgExpressModeEnum.ProductionMode
            UC_ProductionMode.SelectFile(Filename)
         Case Else
            MsgBox("The selectfile command is not supported in " + ProgExpressMode.ToString + " mode!")
      End Select
   End Sub

   Friend Sub RemoteClearLog()
      Me.mLogControl.Log.ClearLog()
   End Sub

   Friend Sub RemoteSaveLog(FileName As String)
      Me.mLogControl.Log.SaveLogTreeView(FileName)
   End Sub

   ''' <summary>
   ''' The mode comes from the Mode argument, not ProgExpressMode, so a job step can change in a
   ''' mode that is not on screen. Any other mode value is silently ignored.
   ''' </summary>
   Friend Sub SetJobState(Mode As ProgExpressModeEnum, JobStepNumber As Integer, State As Boolean)
      Select Case Mode
         Case ProgExpressModeEnum.ProgramChip
            UC_ProgramChip.SetJobState(JobStepNumber, State)
         Case ProgExpressModeEnum.ReadChip
            UC_ReadChip.SetJobState(JobStepNumber, State)
         Case ProgExpressModeEnum.CopyChip
            UC_CopyChip.SetJobState(JobStepNumber, State)
         Case ProgExpressModeEnum.ProductionMode
            UC_ProductionMode.SetJobState(JobStepNumber, State)
      End Select
   End Sub

   ''' <summary>
   ''' Read mode has no destination chip, so the variant goes into its source chip control instead.
   ''' Hex editor mode and settings mode are ignored.
   ''' </summary>
   Public Sub SetDestinationChipVariantCurrentModeByVal(chipVariantID As Integer, chipVariantName As String, insertIntoLastUsed As Boolean)
      Select Case Me.ProgExpressMode
         Case ProgExpressModeEnum.ProgramChip
            UC_ProgramChip.ChooseDestinationChipControl.SetChipVariant(chipVariantID, chipVariantName, insertIntoLastUsed)
         Case ProgExpressModeEnum.CopyChip
            UC_CopyChip.ChooseDestinationChipControl.SetChipVariant(chipVariantID, chipVariantName, insertIntoLastUsed)
         Case ProgExpressModeEnum.ReadChip
            UC_ReadChip.ChooseSourceChipControl.SetChipVariant(chipVariantID, chipVariantName, insertIntoLastUsed)
         Case ProgExpressModeEnum.ProductionMode
            UC_ProductionMode.ChooseDestinationChipControl.SetChipVariant(chipVariantID, chipVariantName, insertIntoLastUsed)
      End Select
   End Sub

   ''' <summary>
   ''' Indexes outside 0 through Count-1 are dropped without a message. Production mode and hex
   ''' editor mode are also ignored because the Select has no case for them.
   ''' </summary>
   Public Sub SetProgrammerByIndex(ProgrammerIndex As Integer)
      If ProgrammerIndex >= 0 AndAlso
         ProgrammerIndex < BxUsbDeviceManager.Singleton.Count Then
         Select Case Me.ProgExpressMode
            Case ProgExpressModeEnum.ProgramChip
               UC_ProgramChip.ChooseProgrammerControl.SelectedBxProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(ProgrammerIndex)
            Case ProgExpressModeEnum.CopyChip
               UC_CopyChip.ChooseProgrammerControl.SelectedBxProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(ProgrammerIndex)
            Case ProgExpressModeEnum.ReadChip
               UC_ReadChip.ChooseProgrammerControl.SelectedBxProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(ProgrammerIndex)
         End Select
      End If
   End Sub

   ''' <summary>
   ''' The serial is looked up once to confirm the programmer exists and again to assign it. An
   ''' unknown serial leaves the current selection unchanged.
   ''' </summary>
   Public Sub SetProgrammerBySerial(ProgrammerSerial As String)
      If Not BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(ProgrammerSerial) Is Nothing Then
         Select Case Me.ProgExpressMode
            Case ProgExpressModeEnum.ProgramChip
               UC_ProgramChip.ChooseProgrammerControl.SelectedBxProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(ProgrammerSerial)
            Case ProgExpressModeEnum.CopyChip
               UC_CopyChip.ChooseProgrammerControl.SelectedBxProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(ProgrammerSerial)
            Case ProgExpressModeEnum.ReadChip
               UC_ReadChip.ChooseProgrammerControl.SelectedBxProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(ProgrammerSerial)
         End Select
      End If
   End Sub

   ''' <summary>
   ''' The window is placed at the top-left corner with a fixed size of 856 by 652 pixels. File
   ''' paths are emptied and the job panels hidden in every process control. This needs all four
   ''' process controls to be loaded.
   ''' </summary>
   Friend Sub SetVideoSettings()
      Dim newLocation As New Point(0, 0)
      Me.Location = newLocation
      Me.Width = 856
      Me.Height = 652

      UC_ProgramChip.ChooseLoadFileControl.FilePath = ""
      ' Passing -1 with an empty name sets the chip variant ID to -1. AutoIdentifyChip treats any
      ' negative ID as no recognized chip.
      UC_ProgramChip.ChooseDestinationChipControl.SetChipVariant(-1, "", True)
      UC_ProgramChip.SetJobPanelVisible(False)

      UC_CopyChip.ChooseSourceChipControl.SetChipVariant(-1, "", True)
      UC_CopyChip.ChooseDestinationChipControl.SetChipVariant(-1, "", True)
      UC_CopyChip.SetJobPanelVisible(False)

      UC_ReadChip.ChooseSaveFileControl.FilePath = ""
      UC_ReadChip.ChooseSourceChipControl.SetChipVariant(-1, "", True)
      UC_ReadChip.SetJobPanelVisible(False)

      UC_ProductionMode.ChooseLoadFileControl.FilePath = ""
      UC_ProductionMode.ChooseDestinationChipControl.SetChipVariant(-1, "", True)
      UC_ProductionMode.SetJobPanelVisible(False)

      ChipBrowser.GetInstance().VideoSetup()

      ' The shared log is cleared before the mode switch, so every mode starts from an empty log.
      mLogControl.Log.ClearLog()
      ' Switching to program mode comes last, so the reset program control is the one left on
      ' screen.
      ChangeMode(ProgExpressModeEnum.ProgramChip)

   End Sub

#End Region

End Class
End Namespace
