' Settings panel that copies software-wide, project and programmer settings into its controls
' through ShowSettings and writes them back through UseSettings, and that also hosts a language
' picker and a license list. While ShowSettings fills the controls it raises UpdatingForm and the
' two password-update flags, so change handlers that call UseSettings or mark a password as edited
' stay quiet during loading. Password boxes are hashed on write only when their changed flag is
' set. Language buttons switch the shared string provider, and LanguageChanged, the observer
' callback, relabels the controls. Option Compare Text makes string comparisons here
' case-insensitive.
Option Compare Text

Imports Bridalio
Namespace Global.ProgExpress
Public Class SettingsGUI
    Implements Bridalio.Localizer.ILanguageObserver
    ''' <summary>
    ''' Set by the project password TextChanged handler when the user edits the box; UseSettings
    ''' hashes and stores the project password only while this is True, then resets it.
    ''' </summary>
    Private PasswordChanged As Boolean = False
    ''' <summary>
    ''' True while ShowSettings writes the stored value into the project password box, so that this
    ''' programmatic TextChanged is not counted as a user edit.
    ''' </summary>
    Private UpdateingProjectPassword As Boolean = False
    ''' <summary>
    ''' Same guard for the software password box; it also keeps that box's handler from calling
    ''' UseSettings in the middle of loading.
    ''' </summary>
    Private UpdateingSoftwarePassword As Boolean = False
    ''' <summary>
    ''' Starts True so that control events raised by InitializeComponent and the setup in New cannot
    ''' reach UseSettings before the form holds real values; New clears it and ShowSettings raises
    ''' it again while loading.
    ''' </summary>
    Private UpdatingForm As Boolean = True
    ''' <summary>
    ''' Software counterpart of PasswordChanged, read and reset by UseSettings.
    ''' </summary>
    Private SoftwarePasswordChanged As Boolean
    ''' <summary>
    ''' Remembers that Ctrl+P was pressed in the auto-load path box, which arms Ctrl+T and Ctrl+E;
    ''' any key pressed without Ctrl disarms it.
    ''' </summary>
    Private SoftwareProductChangeRequested As Boolean
    Public Sub New()
        InitializeComponent()
        InsertSoundFiles()
        RefreshLanguageList()
        InitFileExtensions()
        ' Registered as a language observer so LanguageChanged can relabel the controls whenever
        ' the shared language is switched.
        Bridalio.Localizer.StringProvider.AddLanguageObserver(Me)
        ' Cleared only after setup, so events raised above cannot write half-initialised values
        ' through UseSettings.
        UpdatingForm = False
        ' Zur Lizenzliste sprung, Lizenzen aufzählung
        UpdateLicenceList()
        ' These pages exist in the designer but are taken out of the tab control, so users cannot
        ' reach them; LanguageChanged still sets their captions.
        OptionsTabControl.TabPages.Remove(FileAssociationsPage)
        OptionsTabControl.TabPages.Remove(ModulesPage)
        ' These groups are disabled, and two are hidden, yet ShowSettings and UseSettings still
        ' copy their values.
        grpAutoInternetUpdates.Enabled = False
        ChkCustomWindowDecoration.Enabled = False
        ChkCustomWindowDecoration.Visible = False
        grpSound.Enabled = False
        grpSound.Visible = False


    End Sub


    ''' <summary>
    ''' Registers the file types offered for association; each entry carries the extension, the
    ''' product name, the executable path and an icon under Other\Icons in the startup folder.
    ''' Several extensions share an icon: .s19, .mcd and .mhx all use mhx.ico, and .hex and .ihx use
    ''' ihx.ico.
    ''' </summary>
    Private Sub InitFileExtensions()
        UC_FileAssociation.AddFileExtension(New Bridalio.Shared.BxFileAssociation( _
                ".pep", _
                False, _
                Application.ProductName, _
                Application.ExecutablePath, _
                Application.StartupPath & "\Other\Icons\pep.ico", _
                ""))
        UC_FileAssociation.AddFileExtension(New Bridalio.Shared.BxFileAssociation( _
                ".s19", _
                False, _
                Application.ProductName, _
                Application.ExecutablePath, _
                Application.StartupPath & "\Other\Icons\mhx.ico", _
                ""))
        UC_FileAssociation.AddFileExtension(New Bridalio.Shared.BxFileAssociation( _
                ".mcd", _
                False, _
                Application.ProductName, _
                Application.ExecutablePath, _
                Application.StartupPath & "\Other\Icons\mhx.ico", _
                ""))
        UC_FileAssociation.AddFileExtension(New Bridalio.Shared.BxFileAssociation( _
                ".mhx", _
                False, _
                Application.ProductName, _
                Application.ExecutablePath, _
                Application.StartupPath & "\Other\Icons\mhx.ico", _
                ""))
        UC_FileAssociation.AddFileExtension(New Bridalio.Shared.BxFileAssociation( _
                ".hex", _
                False, _
                Application.ProductName, _
                Application.ExecutablePath, _
                Application.StartupPath & "\Other\Icons\ihx.ico", _
                ""))
        UC_FileAssociation.AddFileExtension(New Bridalio.Shared.BxFileAssociation( _
                ".ihx", _
                False, _
                Application.ProductName, _
                Application.ExecutablePath, _
                Application.StartupPath & "\Other\Icons\ihx.ico", _
                ""))
        UC_FileAssociation.AddFileExtension(New Bridalio.Shared.BxFileAssociation( _
                ".bin", _
                False, _
                Application.ProductName, _
                Application.ExecutablePath, _
                Application.StartupPath & "\Other\Icons\bin.ico", _
                ""))
    End Sub
    ''' <summary>
    ''' Creates one button for each language that has a 24-pixel image and is matched by the Select
    ''' Case below, and stacks the buttons 31 pixels apart on the language page.
    ''' </summary>
    Private Sub RefreshLanguageList()
        ' Counts placed buttons and rises only when a button is added, so skipped languages leave
        ' no gap in the stack.
        Dim y As Integer = 0
        For Each lang As Bridalio.Localizer.LanguageEnum In [Enum].GetValues(GetType(Bridalio.Localizer.LanguageEnum))

            Dim Image As Drawing.Image = Bridalio.Localizer.LocalizeTools.GetLanguageImage(lang, Bridalio.Localizer.LanguageImageSizes.Px24)
            Dim Name As String = Bridalio.Localizer.LocalizeTools.GetLanguageString(lang)


            If Not Image Is Nothing Then
                ' The image list gains an entry for every language with an image, including
                ' languages that end up without a button.
                ImageList.Images.Add(Image)

                Dim StringsTranslated As Boolean
                ' Only Automatic and the languages listed here get a button; any other enum value
                ' falls to Case Else and is skipped.
                Select Case lang
                    Case Bridalio.Localizer.LanguageEnum.Automatic
                        StringsTranslated = True
                    Case Bridalio.Localizer.LanguageEnum.Arabic
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.Bulgarian
                        StringsTranslated = True
                    Case Bridalio.Localizer.LanguageEnum.ChineseSimplified
                        StringsTranslated = True
                    Case Bridalio.Localizer.LanguageEnum.ChineseTraditional
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.Croatian
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.Danish
                        StringsTranslated = True
                    Case Bridalio.Localizer.LanguageEnum.Dutch
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.English
                        StringsTranslated = True
                    Case Bridalio.Localizer.LanguageEnum.Finnish
                        StringsTranslated = True
                    Case Bridalio.Localizer.LanguageEnum.French
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.German
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.Greek
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.Hungarian
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.Italian
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.Japanese
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.Norwegian
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.Polish
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.Portuguese
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.Romanian
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.Russian
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.Slovenian
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.Spanish
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.Swedish
                        StringsTranslated = True

                    Case Bridalio.Localizer.LanguageEnum.Turkish
                        StringsTranslated = True




                    Case Else
                        StringsTranslated = False
                End Select
                Dim index As Integer = 1

                If StringsTranslated Then

                    Dim NewButton As New Bridalio.Windows.Forms.BxGdiButton
                    ' Worked example: the third placed button (y = 2) sits at (10, 62) and, being
                    ' 31 high, reaches down to 93, exactly where the next one starts.
                    NewButton.Location = New Drawing.Point(10, y * 31)
                    NewButton.Size = New Drawing.Size(200, 31)
                    NewButton.Text = Name
                    NewButton.Tag = lang
                    NewButton.Font = New Drawing.Font(NewButton.Font, Drawing.FontStyle.Bold)


                    index += 1
                    NewButton.Image = Bridalio.Localizer.LocalizeTools.GetLanguageImage(lang, Bridalio.Localizer.LanguageImageSizes.Px24)
                    NewButton.ImageAlign = ContentAlignment.MiddleLeft
                    NewButton.ImageOffset = New Drawing.Point(3, 0)
                    NewButton.TextAlign = ContentAlignment.MiddleLeft
                    NewButton.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
                    NewButton.Enabled = StringsTranslated
                    AddHandler NewButton.ButtonClicked, AddressOf LanguageButtonClicked
                    LanguagePage.Controls.Add(NewButton)

                    ' The button for the current language shows its bounds and all others hide
                    ' them; this is how the active choice is marked.
                    If lang = Bridalio.Localizer.StringProvider.Language Then
                        NewButton.HideButtonBounds = False
                    Else
                        NewButton.HideButtonBounds = True
                    End If

                    y += 1
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Switches the application language when a button other than the current language is clicked;
    ''' clicking the active language does nothing.
    ''' </summary>
    Private Sub LanguageButtonClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim Btn As Bridalio.Windows.Forms.BxGdiButton = DirectCast(sender, Bridalio.Windows.Forms.BxGdiButton)
        ' The Tag holds the enum value stored by RefreshLanguageList and is converted back from
        ' Object implicitly.
        Dim Lang As Bridalio.Localizer.LanguageEnum = Btn.Tag
        If Lang <> Bridalio.Localizer.StringProvider.Language Then
            ' Every control on the language page is cast to the button type, so the page must hold
            ' only these buttons or the cast throws.
            For Each ButtonObject As Object In LanguagePage.Controls
                Dim _Button As Bridalio.Windows.Forms.BxGdiButton = DirectCast(ButtonObject, Bridalio.Windows.Forms.BxGdiButton)
                _Button.HideButtonBounds = True
            Next


            Btn.HideButtonBounds = False

            ' The provider language is changed first, then the persisted setting stores the enum's
            ' name, for example "German".
            Bridalio.Localizer.StringProvider.Language = Lang
            Bridalio.Software.Settings.ProgExpress.Other.Language = Lang.ToString
            ' Captions are re-read after the switch so each button shows the name
            ' GetLanguageString now returns for its language.
            For Each ButtonObject As Object In LanguagePage.Controls
                Dim _Button As Bridalio.Windows.Forms.BxGdiButton = DirectCast(ButtonObject, Bridalio.Windows.Forms.BxGdiButton)
                _Button.Text = Bridalio.Localizer.LocalizeTools.GetLanguageString(_Button.Tag)
            Next

        End If
    End Sub


    ''' <summary>
    ''' Lets the user pick a project file for the specified-project auto-load option; the path only
    ''' lands in the text box and is stored when UseSettings next runs.
    ''' </summary>
    Private Sub btnAutoLoadProjectPathBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAutoLoadProjectPathBrowse.ButtonClicked


        OpenFileDialog.DefaultExt = "pep"
        ' The filter has the form "label *.pep|*.pep": the text before the bar is what the dialog
        ' shows, and the pattern after it selects the files.
        OpenFileDialog.Filter = Bridalio.Localizer.StringProvider.Strings.Chip.Common.ProgExpressProjectFile & " *.pep|" & "*.pep"

        If OpenFileDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtAutoLoadProjectPath.Text = OpenFileDialog.FileName
        End If
    End Sub

    ''' <summary>
    ''' DefaultExt and Filter are set on every use because the same dialog also serves project
    ''' browsing and the other sound path.
    ''' </summary>
    Private Sub btnSoundFinishedBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoundFinishedBrowse.ButtonClicked
        OpenFileDialog.DefaultExt = "wav"
        OpenFileDialog.Filter = Bridalio.Localizer.StringProvider.Strings.Multimedia.Audio.WavFiles & " *.wav|" & "*.wav"

        If OpenFileDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            cboSoundProcessFinishedPath.Text = OpenFileDialog.FileName
        End If
    End Sub

    ''' <summary>
    ''' Same as the finished-sound browser, but fills the failed-sound path box.
    ''' </summary>
    Private Sub btnSoundFailedBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoundFailedBrowse.ButtonClicked
        OpenFileDialog.DefaultExt = "wav"
        OpenFileDialog.Filter = Bridalio.Localizer.StringProvider.Strings.Multimedia.Audio.WavFiles & " *.wav|" & "*.wav"

        If OpenFileDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            cboSoundProcessFailedPath.Text = OpenFileDialog.FileName
        End If
    End Sub

    Sub InsertSoundFiles()

    End Sub


    ''' <summary>
    ''' Ticks the project password-lock option whenever the password box is not empty and clears it
    ''' when the box is empty.
    ''' </summary>
    Private Sub txtLockPassword_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ProjectSecureOpModeByPasswordCheckbox.Checked = ProjectPasswordTextbox.Text <> ""
    End Sub

    ''' <summary>
    ''' Relabels the visible controls from the current string provider; {1} placeholders are filled
    ''' with fixed lists of programmer models, and RightToLeft follows the provider so right-to-left
    ''' languages mirror the layout.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged

        grpMultiPassVerification.Text = Bridalio.Localizer.StringProvider.Strings.Chip.Methods.Verify.MultiPassVerification.Replace("{1}", "BX32-II, BX32P-II, BX40-I/II, BX48-I/II, BX448 & BX848")

        grpSecurityFeatures.Text = Bridalio.Localizer.StringProvider.Strings.Programmer.Features.SecurityFeatures

        chkTestPinContacts.Text = Bridalio.Localizer.StringProvider.Strings.Programmer.Features.PinContactTest.Replace("{1}", "BX48, BX448 & BX848")
        chkOvercurrentMonitoring.Text = Bridalio.Localizer.StringProvider.Strings.Programmer.Features.OverCurrentProtection.Replace("{1}", "BX48, BX448 & BX848")
        chkCalculateChipChecksums.Text = Bridalio.Localizer.StringProvider.Strings.Chip.Common.CalculateChipChecksums

        GeneralPage.Text = Bridalio.Localizer.StringProvider.Strings.Common.General
        ProjectsPage.Text = Bridalio.Localizer.StringProvider.Strings.Common.Project
        FileAssociationsPage.Text = Bridalio.Localizer.StringProvider.Strings.Files.Associations.FileAssociations
        LanguagePage.Text = Bridalio.Localizer.StringProvider.Strings.Languages.Common.Language
        ModulesPage.Text = Bridalio.Localizer.StringProvider.Strings.Common.AddOns


        LicNameColumn.Text = Bridalio.Localizer.StringProvider.Strings.Dialogs.AboutDialog.LicenseVersion
        LicUserColumn.Text = Bridalio.Localizer.StringProvider.Strings.Dialogs.Activation.Licensee
        LicCompanyColumn.Text = Bridalio.Localizer.StringProvider.Strings.Dialogs.AboutDialog.Company
        LicActivationState.Text = Bridalio.Localizer.StringProvider.Strings.Dialogs.Activation.ActivationStateColumnHeader

        Me.RightToLeft = Bridalio.Localizer.StringProvider.RightToLeft


    End Sub

    ''' <summary>
    ''' Loads every control from the stored settings with UpdatingForm raised, so change handlers
    ''' that call UseSettings do not write a half-loaded form back.
    ''' </summary>
    Public Sub ShowSettings()
        UpdatingForm = True


        ' An AutoLoad value outside these three cases leaves all three radio buttons as they were.
        Select Case SettingsSoftware.AutoLoad
            Case AutoLoadOption.LastSettings
                rbnAutoLoadLastSettings.Checked = True
            Case AutoLoadOption.LastProject
                rbnAutoLoadLastProject.Checked = True
            Case AutoLoadOption.SpecifiedProject
                rbnAutoLoadProject.Checked = True
        End Select
        txtAutoLoadProjectPath.Text = SettingsSoftware.AutoLoadProjectPath
        chkAutoSaveProject.Checked = SettingsSoftware.AutoSaveProject

        ChkCustomWindowDecoration.Checked = SettingsSoftware.CustomWindowDecoration

        chkWorkDirectoryUsed.Checked = Bridalio.Hardware.GlobalProgrammerSettings.WorkDirectoryUsed
        txtWorkDirectoryPath.Text = Bridalio.Hardware.GlobalProgrammerSettings.WorkDirectoryPath

        cboAutomaticSoftwareUpdates.Checked = SettingsSoftware.AutomaticSoftwareUpdates
        chkMsgWarningFileSize.Checked = Bridalio.Hardware.GlobalProgrammerSettings.MsgWarningFileSize
        chkMsgWarningChipPositionSpecial.Checked = Bridalio.Hardware.GlobalProgrammerSettings.MsgWarningChipPositionSpecial

        chkPlaySoundProcessFinished.Checked = Bridalio.Hardware.GlobalProgrammerSettings.PlaySoundProcessFinished
        cboSoundProcessFinishedPath.Text = Bridalio.Hardware.GlobalProgrammerSettings.SoundProcessFinishedPath
        chkPlaySoundProcessFailed.Checked = Bridalio.Hardware.GlobalProgrammerSettings.PlaySoundProcessFailed
        cboSoundProcessFailedPath.Text = Bridalio.Hardware.GlobalProgrammerSettings.SoundProcessFailedPath

        ProjectLockModeSelectionCheckbox.Checked = SettingsProject.LockModeSelection
        ProjectSecureOpModeByPasswordCheckbox.Checked = SettingsProject.LockByPasswordActiv
        SoftwareLockModeSelectionCheckbox.Checked = Bridalio.Software.Settings.ProgExpress.OperatorMode.LockModeSelection
        SoftwareSecureOpModeByPasswordCheckbox.Checked = Bridalio.Software.Settings.ProgExpress.OperatorMode.LockByPasswordActiv
        SoftwareAutoActivateOpModeOnStartupCheckbox.Checked = Bridalio.Software.Settings.ProgExpress.OperatorMode.ActivateOpModeOnStartup
        ProjectAutoActivateOpModeOnStartupCheckbox.Checked = SettingsProject.AutoLock


        ' The flag brackets the assignment so the TextChanged it raises is not taken for a user
        ' edit; otherwise the next UseSettings would hash the stored hash a second time.
        UpdateingProjectPassword = True
        ' The box receives the stored hash text, not a clear password; an empty hash leaves the
        ' box empty.
        If SettingsProject.LockPasswordHash <> "" Then
            ProjectPasswordTextbox.Text = SettingsProject.LockPasswordHash
        Else
            ProjectPasswordTextbox.Text = ""
        End If
        UpdateingProjectPassword = False

        UpdateingSoftwarePassword = True

        ' The software box is filled the same way; its flag also stops its handler from calling
        ' UseSettings here.
        SoftwarePasswordTextbox.Text = Bridalio.Software.Settings.ProgExpress.OperatorMode.LockPasswordHash

        UpdateingSoftwarePassword = False


        hdbFillUnusedWith.ByteValue = Bridalio.Hardware.GlobalProgrammerSettings.FillUnusedBytesWith
        ' A byte order other than little or big endian leaves both radio buttons unchanged.
        Select Case Bridalio.Hardware.GlobalProgrammerSettings.ByteOrderAt16BitChips
            Case Bridalio.Shared.BxTypes.BxByteOrder.LittleEndian
                rbnByteOrder16BitLSBMSB.Checked = True
            Case Bridalio.Shared.BxTypes.BxByteOrder.BigEndian
                rbnByteOrder16BitMSBLSB.Checked = True
        End Select


        chkMirrorBufferDataOnHigherChipAddressLines.Checked = Bridalio.Hardware.GlobalProgrammerSettings.MirrorBufferDataOnHigherChipAddressLines

        chkVerifyMin.Checked = Bridalio.Hardware.GlobalProgrammerSettings.RunVerifyMin
        chkVerifyNominal.Checked = Bridalio.Hardware.GlobalProgrammerSettings.RunVerifyNominal
        chkVerifyMax.Checked = Bridalio.Hardware.GlobalProgrammerSettings.RunVerifyMax


        chkTestPinContacts.Checked = Bridalio.Hardware.GlobalProgrammerSettings.TestPinContacts
        chkOvercurrentMonitoring.Checked = Bridalio.Hardware.GlobalProgrammerSettings.OverCurrentMonitoring

        chkCalculateChipChecksums.Checked = Bridalio.Hardware.GlobalProgrammerSettings.CalculateChipChecksums

        ' Loading also writes the current provider language name into the software settings.
        SettingsSoftware.LanguageString = Bridalio.Localizer.StringProvider.Language.ToString

        UpdatingForm = False
    End Sub


    ''' <summary>
    ''' Copies every control back into the settings stores; besides direct calls, the work-directory
    ''' and software-password handlers call it whenever UpdatingForm is False.
    ''' </summary>
    Public Sub UseSettings()
        ' If no auto-load radio button is checked, AutoLoad keeps its previous value.
        If rbnAutoLoadLastSettings.Checked Then
            SettingsSoftware.AutoLoad = AutoLoadOption.LastSettings
        ElseIf rbnAutoLoadLastProject.Checked Then
            SettingsSoftware.AutoLoad = AutoLoadOption.LastProject
        ElseIf rbnAutoLoadProject.Checked Then
            SettingsSoftware.AutoLoad = AutoLoadOption.SpecifiedProject
        End If

        SettingsSoftware.AutoLoadProjectPath = txtAutoLoadProjectPath.Text
        SettingsSoftware.AutoSaveProject = chkAutoSaveProject.Checked
        Bridalio.Hardware.GlobalProgrammerSettings.WorkDirectoryUsed = chkWorkDirectoryUsed.Checked
        Bridalio.Hardware.GlobalProgrammerSettings.WorkDirectoryPath = txtWorkDirectoryPath.Text

        ' Written only when the checkbox differs, so the setter runs only on a real change.
        If SettingsSoftware.CustomWindowDecoration <> ChkCustomWindowDecoration.Checked Then
            SettingsSoftware.CustomWindowDecoration = ChkCustomWindowDecoration.Checked
        End If

        SettingsSoftware.AutomaticSoftwareUpdates = cboAutomaticSoftwareUpdates.Checked
        Bridalio.Hardware.GlobalProgrammerSettings.MsgWarningFileSize = chkMsgWarningFileSize.Checked
        Bridalio.Hardware.GlobalProgrammerSettings.MsgWarningChipPositionSpecial = chkMsgWarningChipPositionSpecial.Checked

        Bridalio.Hardware.GlobalProgrammerSettings.PlaySoundProcessFinished = chkPlaySoundProcessFinished.Checked
        Bridalio.Hardware.GlobalProgrammerSettings.SoundProcessFinishedPath = cboSoundProcessFinishedPath.Text
        Bridalio.Hardware.GlobalProgrammerSettings.PlaySoundProcessFailed = chkPlaySoundProcessFailed.Checked
        Bridalio.Hardware.GlobalProgrammerSettings.SoundProcessFailedPath = cboSoundProcessFailedPath.Text

        SettingsProject.LockModeSelection = ProjectLockModeSelectionCheckbox.Checked
        SettingsProject.LockByPasswordActiv = ProjectSecureOpModeByPasswordCheckbox.Checked
        Bridalio.Software.Settings.ProgExpress.OperatorMode.LockModeSelection = SoftwareLockModeSelectionCheckbox.Checked
        Bridalio.Software.Settings.ProgExpress.OperatorMode.LockByPasswordActiv = SoftwareSecureOpModeByPasswordCheckbox.Checked
        Bridalio.Software.Settings.ProgExpress.OperatorMode.ActivateOpModeOnStartup = SoftwareAutoActivateOpModeOnStartupCheckbox.Checked
        SettingsProject.AutoLock = ProjectAutoActivateOpModeOnStartupCheckbox.Checked

        ' A password is rehashed only when it was edited since the last save, because after
        ' ShowSettings the boxes hold stored hashes and hashing them again would replace the
        ' password.
        If PasswordChanged Then
            ' Trimmed input that is empty is stored as an empty string, which removes the
            ' password; otherwise the hash text is stored with its dashes removed, so "AB-CD-EF"
            ' would become "ABCDEF".
            Dim NewPassword As String = ProjectPasswordTextbox.Text.Trim
            If NewPassword.Length > 0 Then
                NewPassword = Bridalio.Shared.HashAlgorithmForStrings.ConvertToHash(NewPassword).Replace("-", "")
            End If
            SettingsProject.LockPasswordHash = NewPassword
            PasswordChanged = False
        End If

        ' The software password follows the same rules: trimmed, stored empty when blank,
        ' otherwise hashed with dashes removed, and the flag reset afterwards.
        If SoftwarePasswordChanged Then
            Dim NewPassword As String = SoftwarePasswordTextbox.Text.Trim
            If NewPassword.Length > 0 Then
                NewPassword = Bridalio.Shared.HashAlgorithmForStrings.ConvertToHash(NewPassword).Replace("-", "")
            End If
            Bridalio.Software.Settings.ProgExpress.OperatorMode.LockPasswordHash = NewPassword
            SoftwarePasswordChanged = False
        End If

        Bridalio.Hardware.GlobalProgrammerSettings.FillUnusedBytesWith = hdbFillUnusedWith.ByteValue
        ' If neither byte-order radio button is checked, the stored byte order stays as it was.
        If rbnByteOrder16BitLSBMSB.Checked Then
            Bridalio.Hardware.GlobalProgrammerSettings.ByteOrderAt16BitChips = Bridalio.Shared.BxTypes.BxByteOrder.LittleEndian
        ElseIf rbnByteOrder16BitMSBLSB.Checked Then
            Bridalio.Hardware.GlobalProgrammerSettings.ByteOrderAt16BitChips = Bridalio.Shared.BxTypes.BxByteOrder.BigEndian
        End If

        Bridalio.Hardware.GlobalProgrammerSettings.MirrorBufferDataOnHigherChipAddressLines = chkMirrorBufferDataOnHigherChipAddressLines.Checked

        Bridalio.Hardware.GlobalProgrammerSettings.RunVerifyMin = chkVerifyMin.Checked
        Bridalio.Hardware.GlobalProgrammerSettings.RunVerifyNominal = chkVerifyNominal.Checked
        Bridalio.Hardware.GlobalProgrammerSettings.RunVerifyMax = chkVerifyMax.Checked

        Bridalio.Hardware.GlobalProgrammerSettings.TestPinContacts = chkTestPinContacts.Checked
        Bridalio.Hardware.GlobalProgrammerSettings.OverCurrentMonitoring = chkOvercurrentMonitoring.Checked

        Bridalio.Hardware.GlobalProgrammerSettings.CalculateChipChecksums = chkCalculateChipChecksums.Checked

        ' The language name is taken from the provider rather than from any control, since the
        ' language buttons apply their choice at once.
        SettingsSoftware.LanguageString = Bridalio.Localizer.StringProvider.Language.ToString
    End Sub

    ''' <summary>
    ''' Marks the project password as edited unless ShowSettings is filling the box; unlike the
    ''' software box, this does not save at once.
    ''' </summary>
    Private Sub txtLockPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProjectPasswordTextbox.TextChanged
        If Not UpdateingProjectPassword Then PasswordChanged = True
    End Sub

    ''' <summary>
    ''' Hidden shortcuts in the auto-load path box: F2 to F5 choose a screenshot layout and F7 the
    ''' video settings on the main form, which must be this control's top-level form or the cast
    ''' throws; Ctrl+P followed by Ctrl+T or Ctrl+E switches the software product.
    ''' </summary>
    Private Sub txtAutoLoadProjectPath_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAutoLoadProjectPath.KeyDown
        Select Case e.KeyCode
            Case Keys.F2
                DirectCast(TopLevelControl, MainForm).SetScreenshotSettings(MainForm.BxScreenshotType.BigProgMode)
            Case Keys.F3
                DirectCast(TopLevelControl, MainForm).SetScreenshotSettings(MainForm.BxScreenshotType.BigHexEditorMode)
            Case Keys.F4
                DirectCast(TopLevelControl, MainForm).SetScreenshotSettings(MainForm.BxScreenshotType.SmallProgMode)
            Case Keys.F5
                DirectCast(TopLevelControl, MainForm).SetScreenshotSettings(MainForm.BxScreenshotType.SmallHexEditorMode)
            Case Keys.F7
                DirectCast(TopLevelControl, MainForm).SetVideoSettings()
            Case Keys.F8

            Case Keys.F9

        End Select

        ' Pressing Ctrl on its own keeps the flag, since e.Control is then True, so holding Ctrl
        ' and pressing P, then T, works as a sequence; any key pressed without Ctrl clears it.
        If e.Control And e.KeyCode = Keys.P Then
            SoftwareProductChangeRequested = True
        ElseIf Not e.Control Then
            SoftwareProductChangeRequested = False
        End If

        ' Example: Ctrl held, P then T sets the first product value below, and Ctrl+E after Ctrl+P
        ' sets the second; Ctrl+T without a prior Ctrl+P does nothing.
        If e.Control And SoftwareProductChangeRequested And e.KeyCode = Keys.T Then
            MainForm.BxSoftwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner
        End If

        If e.Control And SoftwareProductChangeRequested And e.KeyCode = Keys.E Then
            MainForm.BxSoftwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgExpress
        End If
    End Sub

    ''' <summary>
    ''' Choosing a folder also ticks the use-work-directory box; both the text change and the check
    ''' change call UseSettings, since UpdatingForm is False by then.
    ''' </summary>
    Private Sub btnBrowseWorkDirectory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseWorkDirectory.ButtonClicked
        If FolderBrowserDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtWorkDirectoryPath.Text = FolderBrowserDialog.SelectedPath
            chkWorkDirectoryUsed.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Work-directory edits are saved at once instead of waiting for a separate UseSettings call.
    ''' </summary>
    Private Sub txtWorkDirectoryPath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWorkDirectoryPath.TextChanged
        If Not UpdatingForm Then UseSettings()
    End Sub


    ''' <summary>
    ''' Same immediate save when the use-work-directory box is toggled by the user.
    ''' </summary>
    Private Sub chkWorkDirectoryUsed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWorkDirectoryUsed.CheckedChanged
        If Not UpdatingForm Then UseSettings()
    End Sub

    ''' <summary>
    ''' Shows the registration dialog fed with license data from an embedded resource and adds the
    ''' chosen license to the shared collection.
    ''' </summary>
    Private Sub AddModuleButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddModuleButton.ButtonClicked
        Using rf As New Bridalio.Windows.Forms.RegistrationForm
            Dim Strm As IO.MemoryStream = Nothing
            Try
                Strm = New IO.MemoryStream(My.Resources.pe2020Slide)
                rf.LicenseStream = Strm

                If rf.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    Dim LicenseCollection As Bridalio.Windows.Forms.BxLicenseCollection = Bridalio.Windows.Forms.BxLicenseCollection.GetInstance
                    ' A product key already in the collection is not added again, so repeated
                    ' registration of one key leaves the collection unchanged.
                    If Not LicenseCollection.Contains(rf.SelectedLicence.ProductKey) Then
                        LicenseCollection.AddSilent(rf.SelectedLicence)
                        ' The collection state is persisted right after the add so the new license
                        ' survives a restart.
                        Bridalio.Software.Settings.ProgExpress.AdditionalLicences = LicenseCollection.GetState
                    End If
                    ' The list is refreshed after any OK result, even when the key was already
                    ' present.
                    UpdateLicenceList()
                End If
            Finally
                Strm.Dispose()
            End Try
        End Using
    End Sub


    ''' <summary>
    ''' Rebuilds the rows from the shared collection; each row is tagged with its license object so
    ''' the selection and remove handlers can reach it, and BeginUpdate/EndUpdate suppress redrawing
    ''' during the rebuild.
    ''' </summary>
    Public Sub UpdateLicenceList()
        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        For Each Lic As Bridalio.Windows.Forms.BxLicence In Bridalio.Windows.Forms.BxLicenseCollection.GetInstance
            Dim Row As New ListViewItem(New String() {Lic.GetLicenseName, Lic.Licensee, Lic.Company, Lic.GetActivationInfo})
            Row.Tag = Lic
            ListView1.Items.Add(Row)
        Next
        ListView1.EndUpdate()
        ' Called directly so the button states are recomputed for the now empty selection: both
        ' Remove and Activate end up disabled.
        ListView1_SelectedIndexChanged(Me, EventArgs.Empty)

        ' The constructor calls this before the control has a parent, when TopLevelControl is
        ' Nothing, so the main-form update is skipped then.
        If Not Me.TopLevelControl Is Nothing Then
            DirectCast(Me.TopLevelControl, MainForm).UpdateProductKind()
        End If

    End Sub

    ''' <summary>
    ''' Remove is enabled for any selection; Activate is enabled when something is selected and any
    ''' listed license, not only a selected one, is not yet activated.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        RemoveLicenseButton.Enabled = ListView1.SelectedIndices.Count > 0
        ActivateButton.Enabled = False
        If ListView1.SelectedIndices.Count > 0 Then
            For Each LItem As ListViewItem In ListView1.Items
                If Not CType(LItem.Tag, Bridalio.Windows.Forms.BxLicence).IsActivated Then
                    ActivateButton.Enabled = True
                    Return
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Walks the selected indices from last to first and removes the matching product keys from the
    ''' shared collection; the list view itself is rebuilt afterwards.
    ''' </summary>
    Private Sub RemoveLicenseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveLicenseButton.ButtonClicked
        Dim Indices As ListView.SelectedIndexCollection = ListView1.SelectedIndices
        Dim LicenseCollection As Bridalio.Windows.Forms.BxLicenseCollection = Bridalio.Windows.Forms.BxLicenseCollection.GetInstance
        For i As Integer = Indices.Count - 1 To 0 Step -1
            Dim Licence As Bridalio.Windows.Forms.BxLicence = DirectCast(ListView1.Items(Indices(i)).Tag, Bridalio.Windows.Forms.BxLicence)
            If LicenseCollection.Contains(Licence.ProductKey) Then
                LicenseCollection.RemoveProductKey(Licence.ProductKey)
            End If
        Next
        ' The state is saved once after all removals.
        Bridalio.Software.Settings.ProgExpress.AdditionalLicences = LicenseCollection.GetState
        UpdateLicenceList()

    End Sub

    Private Sub RefreshLicenseListButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpdateLicenceList()
    End Sub

    ''' <summary>
    ''' Tries to activate every license in the collection that is not yet activated, not only the
    ''' selected one, and rebuilds the list once at the end.
    ''' </summary>
    Private Sub ActivateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActivateButton.ButtonClicked
        Dim LicenseCollection As Bridalio.Windows.Forms.BxLicenseCollection = Bridalio.Windows.Forms.BxLicenseCollection.GetInstance
        For Each Licence As Bridalio.Windows.Forms.BxLicence In LicenseCollection
            If Not Licence.IsActivated Then
                ' The state is persisted after each successful DoActivate(True); a failed
                ' activation leaves the stored state untouched.
                If Licence.DoActivate(True) Then
                    Bridalio.Software.Settings.ProgExpress.AdditionalLicences = LicenseCollection.GetState
                End If
            End If
        Next
        UpdateLicenceList()
    End Sub

    Private Sub ChkCustomWindowDecoration_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkCustomWindowDecoration.CheckedChanged
    End Sub


    ''' <summary>
    ''' Draws three light grey separator lines across the panel, 5 pixels in from each side, a few
    ''' pixels above three labels; with a 300-pixel-wide panel and BxLabel1 at top 40, the first
    ''' line runs from (5, 32) to (295, 32).
    ''' </summary>
    Private Sub OperatorModePanel_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles OperatorModePanel.Paint
        Dim LineX1 As Integer = 5
        Dim LineX2 As Integer = OperatorModePanel.Width - 5

        Dim LineY As Integer = BxLabel1.Top - 8

        Using p As New Pen(Color.FromArgb(230, 230, 230))
            e.Graphics.DrawLine(p, LineX1, LineY, LineX2, LineY)
            LineY = BxLabel2.Top - 6
            e.Graphics.DrawLine(p, LineX1, LineY, LineX2, LineY)
            LineY = Label1.Top - 6
            e.Graphics.DrawLine(p, LineX1, LineY, LineX2, LineY)
        End Using
    End Sub


    ''' <summary>
    ''' A software password edit is saved at once: the changed flag is set before UseSettings runs,
    ''' so UseSettings hashes the text and then resets the flag.
    ''' </summary>
    Private Sub SoftwarePasswordTextbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SoftwarePasswordTextbox.TextChanged
        If Not UpdateingSoftwarePassword Then
            SoftwarePasswordChanged = True
            UseSettings()
        End If

    End Sub

    ''' <summary>
    ''' These three operator-mode options are written as soon as they toggle, and UseSettings writes
    ''' the same values again; during ShowSettings they write back only the value just loaded.
    ''' </summary>
    Private Sub SoftwareAutoActivateOpModeOnStartupCheckbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoftwareAutoActivateOpModeOnStartupCheckbox.CheckedChanged
        Bridalio.Software.Settings.ProgExpress.OperatorMode.ActivateOpModeOnStartup = SoftwareAutoActivateOpModeOnStartupCheckbox.Checked
    End Sub


    ''' <summary>
    ''' Writes the mode-selection lock straight to the operator-mode settings.
    ''' </summary>
    Private Sub SoftwareLockModeSelectionCheckbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoftwareLockModeSelectionCheckbox.CheckedChanged
        Bridalio.Software.Settings.ProgExpress.OperatorMode.LockModeSelection = SoftwareLockModeSelectionCheckbox.Checked
    End Sub

    ''' <summary>
    ''' Writes the password-lock switch straight to the operator-mode settings; the password itself
    ''' is still saved through UseSettings.
    ''' </summary>
    Private Sub SoftwareSecureOpModeByPasswordCheckbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoftwareSecureOpModeByPasswordCheckbox.CheckedChanged
        Bridalio.Software.Settings.ProgExpress.OperatorMode.LockByPasswordActiv = SoftwareSecureOpModeByPasswordCheckbox.Checked
    End Sub
End Class
End Namespace
