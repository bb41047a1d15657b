' Provides a file picker for loading or saving, built from a combo box of recently used paths, a
' browse button, context menus and a collapsible information panel. Every way of choosing a path
' leads to SetFileName. It records the path in the shared last-used store, redraws the combo box,
' starts the change-poll timer and raises SelectionChanged up through any enclosing ChooseFile
' controls. While the panel is fully open in load mode, RefreshExtraInfo starts background workers
' for a checksum and a file-format check, and their completion handlers store the result and call
' RefreshExtraInfo again. Three lock flags together decide whether input is enabled. On Linux, the
' file dialogs run as an external process on background workers while the control stays disabled.
Imports System.ComponentModel
Imports System.IO
Imports Bridalio.Shared
Imports Bridalio.Shared.BXIO
Imports System.Drawing
Imports Bridalio.Shared.Security
Imports Bridalio.Windows.Forms
Imports Bridalio.Windows.Forms.RibbonStyle

Namespace Hardware
''' <summary>
''' Implements ILanguageObserver so the constructor can register it for LanguageChanged callbacks,
''' and implements IChooseFileObject so it can stand as one entry in a multi-file list or be copied
''' from one.
''' </summary>
Public Class ChooseFile
    Implements Localizer.ILanguageObserver, IChooseFileObject
#Region "Member"
    ''' <summary>
    ''' Browse shows the operator-mode error instead of a dialog while this is True; it is separate
    ''' from the flags that UpdateLock combines.
    ''' </summary>
    Dim mLock As Boolean = False
    Private mFileName As String = ""
    ''' <summary>
    ''' While False, RefreshExtraInfo adds the file's last-write time to the text under the path.
    ''' </summary>
    Private mChkBoxSpecifyAtProgrammerVisible As Boolean = False
    ''' <summary>
    ''' Set once in the constructor; it selects the dialog kind, the prompts, the combo box icon,
    ''' and whether the info and checksum hit areas respond to the mouse at all.
    ''' </summary>
    Private ChooseFileMode As ChooseFileModeEnum
    Public Enum ChooseFileModeEnum
        LoadFile
        SaveFile
    End Enum
#End Region
#Region "Events"
#Region "MyEvents"
    Public Event MultifileModeButtonClicked As EventHandler
    ''' <summary>
    ''' Raised by RaiseSelectionchanged on this control and then on each ChooseFile found among its
    ''' ancestors.
    ''' </summary>
    Public Delegate Sub SelectionChangedEventHandler(ByVal sender As Object)
    Public Event SelectionChanged As SelectionChangedEventHandler
    ''' <summary>
    ''' Raised only after the algorithm actually changed and the checksum text and menus were
    ''' updated.
    ''' </summary>
    Public Event ChecksumAlgorithmChanged As EventHandler
#End Region
#End Region
#Region "Properites"
    ''' <summary>
    ''' When True, the multi-file button turns multi-file mode off on an ancestor ChooseFile instead
    ''' of toggling it here; the setter mirrors the value into the button's Checked state.
    ''' </summary>
    Private myUseMultiButtonToDisable As Boolean = False
    <DefaultValue(False)>
    Public Property UseMultiButtonToDisable() As Boolean
        Get
            Return myUseMultiButtonToDisable
        End Get
        Set(ByVal value As Boolean)
            If myUseMultiButtonToDisable <> value Then
                myUseMultiButtonToDisable = value
                Me.MultiFileModeBtn.Checked = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Defaults to Sum; DoWork reads this field when the calculation actually runs, not when it was
    ''' queued.
    ''' </summary>
    Private myChecksumAlgorithm As ChecksumProvider.HashAlgorithm = ChecksumProvider.HashAlgorithm.Sum
    <DefaultValue(GetType(ChecksumProvider.HashAlgorithm), "Sum")>
    Public Property ChecksumAlgorithm() As ChecksumProvider.HashAlgorithm Implements IChooseFileObject.ChecksumAlgorithm
        Get
            Return myChecksumAlgorithm
        End Get
        Set(value As ChecksumProvider.HashAlgorithm)
            If Me.myChecksumAlgorithm <> value Then
                Me.myChecksumAlgorithm = value
                ' The context menu and the drop-down both list the same algorithm items, so one
                ' loop keeps their check marks in step; only the item whose Algorithm matches ends
                ' up checked.
                Dim lists() As ToolStripItemCollection = {ChecksumContextmenu.Items, ChksumBtn2.DropDownItems}
                For index = 0 To lists.Length - 1
                    Dim list As ToolStripItemCollection = lists(index)
                    For Each cmi As ToolStripItem In list
                        ' Items of other types, such as separators or the copy button, are skipped
                        ' by the TryCast.
                        Dim ccmi As ChooseFileChksumMenuBtn = TryCast(cmi, ChooseFileChksumMenuBtn)
                        If ccmi IsNot Nothing Then
                            ccmi.Checked = (ccmi.Algorithm = Me.myChecksumAlgorithm)
                        End If
                    Next
                Next
                ' None needs no worker, so the text is cleared; any other value restarts the
                ' calculation for the current file.
                If value = ChecksumProvider.HashAlgorithm.None Then
                    Me.myChecksum = ""
                Else
                    StartChecksumCalc()
                End If
                Me.ChecksumValid = False
                Me.RefreshExtraInfo()
                RaiseEvent ChecksumAlgorithmChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Order matters here: the shifter limits are set and the panel collapsed before the mode
    ''' decides the icon, and the last-used path is loaded only after the language observer and
    ''' filters exist.
    ''' </summary>
    Public Sub New(ByVal Mode As ChooseFileModeEnum)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        ' MaxHeight is raised per platform; OnSizeChanged compares Height with exactly this value
        ' to decide whether the panel counts as open.
        If Utitilities.BXOSInfo.IsLinuxOrMacOS() Then
            Me.VShifter1.MaxHeight += 6
        ElseIf Environment.OSVersion.Platform = PlatformID.Win32Windows Then
            Me.VShifter1.MaxHeight += 10
        End If

        ' The panel starts collapsed, matching FurtherInformation's default of False.
        Me.VShifter1.CloseFast()

        ' Add any initialization after the InitializeComponent() call.
        Me.ChooseFileMode = Mode

        ' Save mode hides the multi-file button through AllowMultiFileMode, so only load mode can
        ' offer the file list.
        If Me.ChooseFileMode = ChooseFileModeEnum.SaveFile Then
            Me.BxGdiCombobox1.Image = Windows.Forms.BxImages.Floppy_Disk_Blue_48x48
            Me.AllowMultiFileMode = False
        Else
            Me.BxGdiCombobox1.Image = Windows.Forms.BxImages.Folder_Out_48x48
        End If

        ' fileFilter feeds the OpenFileDialog created in DoLoad, while the shared SaveFileDialog
        ' keeps its own filter; LanguageChanged rebuilds both.
        Me.fileFilter = Windows.Forms.FileDialogFilter.GetFileDialogFilterText()
        Me.SaveFileDialog.Filter = Windows.Forms.FileDialogFilter.GetFileDialogFilterText()

        Localizer.StringProvider.AddLanguageObserver(Me)
        ' Setting FilePath runs SetFileName during construction, which re-adds the most recent
        ' path to the store and already raises SelectionChanged.
        If Not String.IsNullOrEmpty(LastUsed.LastUsedFiles.GetInstance.GetLastUsedString) Then
            Me.FilePath = LastUsed.LastUsedFiles.GetInstance.GetLastUsedStrings()(0)
        End If
        ' Fills both recent lists after FilePath is set, so the matching entry can be preselected.
        UpdateComboBoxContent()
    End Sub

    ''' <summary>
    ''' The parameterless form used by the designer always creates a load picker.
    ''' </summary>
    Public Sub New()
        Me.New(ChooseFileModeEnum.LoadFile)
    End Sub

    ''' <summary>
    ''' The setter ignores an unchanged value; call SetFileName directly to force a refresh with the
    ''' same path.
    ''' </summary>
    Public Property FilePath As String Implements IChooseFileObject.FilePath
        Get
            Return Me.mFileName
        End Get
        Set(ByVal value As String)
            If Me.mFileName <> value Then
                SetFileName(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Runs unconditionally, so it resets the cached checksum and file type even for the same path;
    ''' the next RefreshExtraInfo then restarts both checks.
    ''' </summary>
    Public Sub SetFileName(ByVal fileName As String)
        Me.mFileName = fileName
        ' An empty or Nothing name is stored and shown as "no file", but it is never written to
        ' the last-used list.
        If Not String.IsNullOrEmpty(fileName) Then
            LastUsed.LastUsedFiles.GetInstance.SetIntoLastUsed(Me.mFileName)
        End If
        Me.ChecksumValid = False
        Me.myFileTypeNameValid = False
        ' A failure while redrawing is shown in a message box instead of being passed up, so the
        ' timer may stay off but SelectionChanged is still raised.
        Try
            Me.RefreshDisplay()
            Me.FileChangeTimer.Enabled = True
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Me.RaiseSelectionchanged()
    End Sub

    ''' <summary>
    ''' Only a starting value; the constructor replaces it with the localized filter text.
    ''' </summary>
    Private fileFilter As String = "*.*"
    ''' <summary>
    ''' Lets a container mirror its hover state onto the combo box.
    ''' </summary>
    Public Sub HoverEnterInit()
        Me.BxGdiCombobox1.AddObjektState(Windows.Forms.BxState.Hot)
    End Sub

    Public Sub HoverLeaveStart()
        Me.BxGdiCombobox1.RemoveObjectState(Windows.Forms.BxState.Hot)
    End Sub


    ''' <summary>
    ''' Rebuilds the combo box items and the recent-files submenu from the last-used store; ids and
    ''' datas are parallel arrays read with the same index.
    ''' </summary>
    Private Sub UpdateComboBoxContent()
        Dim ids() As Integer = LastUsed.LastUsedFiles.GetInstance.GetLastUsedIDs()
        Dim datas() As String = LastUsed.LastUsedFiles.GetInstance.GetLastUsedStrings()
        Me.BxGdiCombobox1.ComboboxItems.Clear()
        Dim selectedPath As String = FilePath
        ' Holds the list position, not the stored ID, of the entry that equals the current path;
        ' it stays -1 when nothing matches, which clears the selection.
        Dim selectedID As Integer = -1


        Me.RecentFilesMenu2.DropDownItems.Clear()

        For index As Integer = 0 To ids.GetUpperBound(0)
            Dim menuItem As New ChooseFile_RecentFileMenuBtn()

            menuItem.FilePath = datas(index)
            ' The submenu skips Nothing paths, while the combo box gets one item for every ID.
            If menuItem.FilePath IsNot Nothing Then
                menuItem.Text = BxPathUtility.ShortenPath(datas(index), 50)
                Me.RecentFilesMenu2.DropDownItems.Add(menuItem)
            End If

            Dim item As BxRibbonButtonComboBoxItem = New BxRibbonButtonComboBoxItem("", datas(index), ids(index), Nothing, True)

            ' String.Equals is ordinal, so a path differing only in letter case does not count as
            ' selected.
            If datas(index).Equals(selectedPath) Then
                selectedID = index
            End If

            Me.BxGdiCombobox1.ComboboxItems.Add(item)
        Next
        ' An empty history leaves the submenu disabled instead of showing it empty.
        CType(Me.RecentFilesMenu2, ToolStripMenuItem).Enabled = Me.RecentFilesMenu2.DropDownItems.Count > 0
        Me.BxGdiCombobox1.SelectedIndex = selectedID
    End Sub

    ''' <summary>
    ''' Checks one multi-file entry and shows at most one message: a prompt for an empty path, or a
    ''' prompt for an existing file if the path is missing on disk.
    ''' </summary>
    Private Function ValidateLoadFileControl(ByVal fileControl As ChooseFileMultiFileItem) As Boolean
        If fileControl.FilePath = "" Then
            BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Files.Messages.PleaseSpecifyAFile)
            Return (False)
        Else
            Dim mFdInfo As New IO.FileInfo(fileControl.FilePath)
            If Not mFdInfo.Exists Then
                BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Files.Messages.PleaseChooseAnExistingFile)
                Return (False)
            End If
        End If
        Return (True)
    End Function

    ''' <summary>
    ''' In single mode an empty name fails with a mode-specific prompt; a load also needs an
    ''' existing file, while a save accepts any non-empty name. In multi mode the first failing
    ''' entry stops the loop, so only one message is shown.
    ''' </summary>
    Public Function ValidateSelection() As Boolean
        If MultiFileMode = False Then
            If mFileName = "" Then
                If Me.ChooseFileMode = ChooseFileModeEnum.LoadFile Then
                    BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Files.Messages.PleaseSpecifyAFile)
                Else
                    BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Files.Messages.PleaseEnterAFilename)
                End If
                Return (False)
            Else
                Dim mFdInfo As New IO.FileInfo(mFileName)
                If Me.ChooseFileMode = ChooseFileModeEnum.LoadFile And Not mFdInfo.Exists Then
                    BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Files.Messages.PleaseChooseAnExistingFile)
                    Return (False)
                End If
            End If
        Else
            For Each item As ChooseFileMultiFileItem In MultiFileObjectList
                If ValidateLoadFileControl(item) = False Then
                    Return (False)
                End If
            Next
        End If
        Return (True)
    End Function
    ''' <summary>
    ''' The classic button, the ribbon browse button and the combo box's own button all go through
    ''' Browse, so the lock check applies to each.
    ''' </summary>
    Private Sub OnBrowseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseBtn.Click, BrowseButton.ButtonClicked, BxGdiCombobox1.ButtonClicked
        Me.Browse()
    End Sub


    ''' <summary>
    ''' On Linux the dialog runs as an external process on a worker, and the control stays disabled
    ''' until LoadDialogBackgroundWorker_RunWorkerCompleted enables it again. A click while the
    ''' worker is busy is ignored, and a failed start re-enables the control at once.
    ''' </summary>
    Private Sub DoLoad()
        If Utitilities.BxOSInfo.IsLinux() Then
            If LoadDialogBackgroundWorker.IsBusy = False Then
                Me.Enabled = False
                Try
                    LoadDialogBackgroundWorker.RunWorkerAsync()

                Catch ex As Exception
                    Me.Enabled = True
                End Try
            End If
            Exit Sub
        End If
        Using loadFileDialog As New OpenFileDialog
            loadFileDialog.Filter = fileFilter
            ' With a work directory configured, the dialog always opens there with an empty name;
            ' otherwise it uses the dialog's default start location.
            If GlobalProgrammerSettings.WorkDirectoryUsed Then
                loadFileDialog.InitialDirectory = GlobalProgrammerSettings.WorkDirectoryPath
                loadFileDialog.FileName = ""
            End If
            ' A cancelled dialog leaves the current path untouched.
            If loadFileDialog.ShowDialog() = DialogResult.OK Then
                Me.SetFileName(loadFileDialog.FileName)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Same flow as DoLoad, but it reuses the SaveFileDialog field, whose filter comes from the
    ''' constructor and LanguageChanged.
    ''' </summary>
    Private Sub DoSave()
        If Utitilities.BxOSInfo.IsLinux() Then
            If SaveDialogBackgroundWorker.IsBusy = False Then
                Me.Enabled = False
                SaveDialogBackgroundWorker.RunWorkerAsync()
            End If
            Exit Sub
        End If
        If GlobalProgrammerSettings.WorkDirectoryUsed Then
            SaveFileDialog.FileName = ""
            SaveFileDialog.InitialDirectory = GlobalProgrammerSettings.WorkDirectoryPath
        End If
        If Me.SaveFileDialog.ShowDialog() = DialogResult.OK Then
            Me.SetFileName(SaveFileDialog.FileName)
        End If
    End Sub

    ''' <summary>
    ''' The mode fixed at construction decides whether an open or a save dialog is shown.
    ''' </summary>
    Public Sub Browse()
        If mLock Then
            BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Security.OperatorMode.ErrorOperatorModeIsOn)
            Return
        End If
        If Me.ChooseFileMode = ChooseFileModeEnum.LoadFile Then
            DoLoad()
        Else
            DoSave()
        End If
    End Sub

    ''' <summary>
    ''' Titles and filters are localized strings, so both are rebuilt when the language changes.
    ''' </summary>
    Private Sub LanguageChanged(ByVal sender As System.Object) Implements Localizer.ILanguageObserver.LanguageChanged
        Me.RefreshDisplay()
        Me.fileFilter = Windows.Forms.FileDialogFilter.GetFileDialogFilterText()
        Me.SaveFileDialog.Filter = Windows.Forms.FileDialogFilter.GetFileDialogFilterText()
    End Sub

    ''' <summary>
    ''' Returns 0 for an empty or missing path. Otherwise it loads the whole document with automatic
    ''' format detection on the calling thread and returns that document's length, not the file's
    ''' size on disk.
    ''' </summary>
    Public Function GetDataFileLength() As Long
        Dim FileLength As Long = 0
        If String.IsNullOrEmpty(Me.FilePath) OrElse Not File.Exists(Me.FilePath) Then Return 0
        If File.Exists(Me.FilePath) Then
            Using data As BXIO.BXBinaryDocument = BXIO.BXFileIO.LoadFile(Me.FilePath, HexFileFormat.Auto)
                FileLength = data.Length
            End Using
        End If
        Return FileLength
    End Function


#Region "Trash"

    ''' <summary>
    ''' Hovering the browse button puts the combo box into its Hot state too, so both look like one
    ''' control.
    ''' </summary>
    Private Sub BrowseButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrowseButton.MouseEnter
        BxGdiCombobox1.AddObjektState(BxState.Hot)
    End Sub

    Private Sub BrowseButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrowseButton.MouseHover
        BxGdiCombobox1.AddObjektState(BxState.Hot)
    End Sub

    Private Sub BrowseButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrowseButton.MouseLeave
        BxGdiCombobox1.RemoveObjectState(BxState.Hot)
    End Sub

    ''' <summary>
    ''' In load mode the programmer-specific lock replaces the path with a "choose separately"
    ''' title, and a real path is handed to RefreshExtraInfo. Save mode shows the name as the title
    ''' and, unless the panel is open, the folder under it.
    ''' </summary>
    Private Sub RefreshDisplay()
        If Me.ChooseFileMode = ChooseFileModeEnum.LoadFile Then
            If Me.mProgrammerSpecificLock Then
                BxGdiCombobox1.Title = Localizer.StringProvider.Strings.Chip.Production.ChooseFileSeparately
                BxGdiCombobox1.Text = " "
            Else
                If Me.mFileName = Nothing OrElse Me.mFileName = "" Then
                    BxGdiCombobox1.Title = Localizer.StringProvider.Strings.Files.Messages.PleaseChooseAnExistingFile
                    BxGdiCombobox1.Text = " "
                Else
                    RefreshExtraInfo()
                End If
            End If
        Else
            If Me.mFileName = Nothing OrElse Me.mFileName = "" Then
                BxGdiCombobox1.Title = Localizer.StringProvider.Strings.Files.Messages.PleaseEnterAFilename
                BxGdiCombobox1.Text = " "
            Else
                Dim fileinfo As New IO.FileInfo(Me.mFileName)
                BxGdiCombobox1.Title = fileinfo.Name
                Dim fullName As String = ""
                If Not Me.FurtherInformation Then
                    fullName = Localizer.StringProvider.WithColon(Localizer.StringProvider.Strings.Files.Path)
                    ' The folder comes from cutting Name off the end of FullName: "C:\data\fw.hex"
                    ' minus "fw.hex" leaves "C:\data\", trailing separator included.
                    Dim path As String = fileinfo.FullName.Substring(0, fileinfo.FullName.Length - fileinfo.Name.Length)
                    ' The folder is shortened to fit the combo box width minus 120, measured with
                    ' the combo box font.
                    path = BXIO.BxPathUtility.ShortenPath(path, Me.BxGdiCombobox1.Width - 120, Me, Me.BxGdiCombobox1.Font)
                    fullName += path & Environment.NewLine
                End If
                BxGdiCombobox1.Text = fullName
            End If
        End If
        ' The right padding equals the distance from the browse button's left edge to the
        ' control's right edge, so the text stops before the button; for example, Width 400 and
        ' Left 330 give 70.
        BxGdiCombobox1.TextAreaPadding = New Padding(0, 0, Me.Width - BrowseButton.Left, 0)
    End Sub

    ''' <summary>
    ''' The three flags are independent and UpdateLock combines them, so clearing one leaves the
    ''' control locked while another is still set.
    ''' </summary>
    Private mOperatorLock As Boolean = False
    Private mInUseLock As Boolean = False
    Private mProgrammerSpecificLock As Boolean = False
    Public Sub OperatorLock(ByVal Lock As Boolean)
        mOperatorLock = Lock
        UpdateLock()
    End Sub
    Public Sub InUseLock(ByVal Lock As Boolean)
        mInUseLock = Lock
        UpdateLock()
    End Sub
    ''' <summary>
    ''' This flag also changes the load-mode title, so the display is redrawn as well as the lock
    ''' updated.
    ''' </summary>
    Public Sub ProgrammerSpecificLock(ByVal Lock As Boolean)
        mProgrammerSpecificLock = Lock
        UpdateLock()
        RefreshDisplay()
    End Sub
    ''' <summary>
    ''' Input is enabled only when all three flags are False; mLock is not part of this check.
    ''' </summary>
    Private Sub UpdateLock()
        If mOperatorLock = False And mInUseLock = False And mProgrammerSpecificLock = False Then
            BxGdiCombobox1.Enabled = True
            BrowseButton.Enabled = True
        Else
            BxGdiCombobox1.Enabled = False
            BrowseButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The store is shared through GetInstance, so the list is rebuilt on each opening to show
    ''' paths added by other pickers.
    ''' </summary>
    Private Sub BxGdiCombobox1_BeforeOpeningDropDown(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles BxGdiCombobox1.BeforeOpeningDropDown
        UpdateComboBoxContent()
    End Sub


    ''' <summary>
    ''' The item's ToString is taken as its path; a selection of -1 clears the path. Going through
    ''' FilePath means reselecting the current path does nothing.
    ''' </summary>
    Private Sub BxGdiCombobox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BxGdiCombobox1.SelectedIndexChanged
        If Me.BxGdiCombobox1.SelectedIndex >= 0 Then
            Me.FilePath = BxGdiCombobox1.ComboboxItems(BxGdiCombobox1.SelectedIndex).ToString
        Else
            Me.FilePath = ""
        End If
    End Sub

    ''' <summary>
    ''' Resizes the browse button to fit its text through the ChooseProgrammer helper.
    ''' </summary>
    Private Sub BrowseButton_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ChooseProgrammer.LanguageChangeButtonResize(Me.BrowseButton)
    End Sub


    ''' <summary>
    ''' Setting this opens or closes the panel at once; the click handler uses the slower
    ''' VShifter1.Open and Close, and OnSizeChanged then sets this when Height reaches MaxHeight or
    ''' MinHeight.
    ''' </summary>
    Private myFurtherInformation As Boolean = False
    <DefaultValue(False)>
    Public Property FurtherInformation() As Boolean Implements IChooseFileObject.FurtherInformation
        Get
            Return Me.myFurtherInformation
        End Get
        Set(ByVal value As Boolean)
            If value <> Me.FurtherInformation Then
                Me.myFurtherInformation = value
                If Me.FurtherInformation Then
                    Me.VShifter1.OpenFast()
                    ' The button's text is switched between two string IDs, one for each panel
                    ' state.
                    Me.FurtherInformationBtn.TextStringID = 1831
                Else
                    Me.FurtherInformationBtn.TextStringID = 1830
                    Me.VShifter1.CloseFast()
                End If
                Me.RefreshDisplay()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Info icon hit area in combo box client coordinates; it matches the 16x16 icon that Paint
    ''' draws at (22,28).
    ''' </summary>
    Dim InfoBtnBounds As New Rectangle(22, 28, 16, 16)
    Private inInfoBounds As Boolean
    Dim hooverChecksumButton As Boolean
    ''' <summary>
    ''' Both the hit area and the drawing rectangle for the calculator icon, which opens the
    ''' checksum menu.
    ''' </summary>
    Dim ChecksumButton As New Rectangle(56, 64, 16, 16)
    ''' <summary>
    ''' The border is 2 pixels larger on the left and top and 3 pixels larger in size: (56,64,16,16)
    ''' gives (54,62,19,19). ChecksumButtonClicked places the menu under it, and Paint inflates it
    ''' for the hover background.
    ''' </summary>
    Dim checksumButtonBorder As New Rectangle(ChecksumButton.X - 2, ChecksumButton.Y - 2, ChecksumButton.Width + 3, ChecksumButton.Height + 3)
    ''' <summary>
    ''' Paints only in load mode for an existing file. The info icon is always drawn there, but the
    ''' calculator and its hover background appear only while the panel is open.
    ''' </summary>
    Private Sub BxGdiCombobox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles BxGdiCombobox1.Paint
        If Me.ChooseFileMode = ChooseFileModeEnum.LoadFile Then
            If Me.mFileName IsNot Nothing AndAlso File.Exists(Me.mFileName) Then
                If Me.inInfoBounds OrElse Me.FurtherInformation Then
                    Using glow As Image = My.Resources.information3_blue_glow_20x20
                        ' The 20x20 glow at (20,26) is centred over the 16x16 icon at (22,28), 2
                        ' pixels larger on each side.
                        e.Graphics.DrawImage(glow, 20, 26, 20, 20)
                    End Using
                Else
                    Using icon As Image = My.Resources.information3_blue16x16
                        e.Graphics.DrawImage(icon, 22, 28, 16, 16)
                    End Using
                End If

                Dim rot As Color = Color.FromArgb(255, 255, 189, 105)
                Dim c As Color = Color.FromArgb(255, 255, 231, 162)
                Dim ins As Color = Color.FromArgb(255, 255, 231, 162)
                If Me.FurtherInformation Then
                    If Me.hooverChecksumButton OrElse Me.ChecksumContextmenu.Visible Then
                        Dim r As Rectangle = Me.checksumButtonBorder
                        ' Inflating by 2 turns (54,62,19,19) into (52,60,23,23), and the height is
                        ' then cut to 22.
                        r.Inflate(2, 2)
                        r.Height -= 1
                        ProgExpressRenderer.GetInstance.PaintButtonBackground(e, r, BxState.Hot)
                    End If
                    Using calculator As Image = My.Resources.calculator_16x16_32
                        e.Graphics.DrawImage(calculator, Me.ChecksumButton)
                    End Using
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tracks hover over the info and checksum areas in load mode with a path set, and invalidates
    ''' only when a hover flag changes, not on every move.
    ''' </summary>
    Private Sub BxGdiCombobox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BxGdiCombobox1.MouseMove
        If Me.ChooseFileMode <> ChooseFileModeEnum.SaveFile AndAlso Not String.IsNullOrEmpty(Me.mFileName) Then
            Dim pos As Point = BxGdiCombobox1.PointToClient(MousePosition)
            If Me.inInfoBounds Then
                If Not InfoBtnBounds.Contains(e.Location) Then
                    Me.inInfoBounds = False
                    BxGdiCombobox1.Invalidate()
                End If
            Else
                If Me.InfoBtnBounds.Contains(e.Location) Then
                    Me.inInfoBounds = True
                    BxGdiCombobox1.Invalidate()
                End If
            End If
            If Me.hooverChecksumButton Then
                If Not Me.ChecksumButton.Contains(e.Location) Then
                    Me.hooverChecksumButton = False
                    Me.BxGdiCombobox1.Invalidate()
                End If
            Else
                If Me.ChecksumButton.Contains(e.Location) Then
                    Me.hooverChecksumButton = True
                    Me.BxGdiCombobox1.Invalidate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Covers a panel already marked open before the control loads, so the extended text is built
    ''' once the control exists.
    ''' </summary>
    Private Sub ChooseFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Me.FurtherInformation Then Me.RefreshDisplay()
    End Sub

    ''' <summary>
    ''' For 256 bytes the range reads "0-FFh, "; a length of 0 or less gives "n/a, ". The number
    ''' string gets len * 8, here 2048. The final Format fills a {0} placeholder with the localized
    ''' byte unit if the number string contains one.
    ''' </summary>
    Private Shared Function GetSizeText(ByVal len As Long) As String
        Dim ret As String
        If len > 0 Then
            ret = String.Format("0-{0:X}h, ", len - 1)
        Else
            ret = "n/a, "
        End If
        ret += BxByteNumberString.GetNumberString(len * 8, BxByteNumberString.ByteNumberStringFormat.BytesWithBitsInParenthesis, True)
        Return String.Format(ret, Localizer.StringProvider.Strings.Common.Byte_)
    End Function

    Private Sub VShifter1_Shifted(ByVal sender As Object, ByVal difference As Integer) Handles VShifter1.Shifted

    End Sub

    ''' <summary>
    ''' Only exact heights switch the state, so heights in between during a shifter animation leave
    ''' FurtherInformation as it is.
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)
        If Me.Height = Me.VShifter1.MaxHeight Then
            Me.FurtherInformation = True
        ElseIf Me.Height = Me.VShifter1.MinHeight Then
            Me.FurtherInformation = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the operating system's properties dialog for the current path; any exception is
    ''' swallowed.
    ''' </summary>
    Private Sub PropertiesButton_Clicked(ByVal sender As System.Object, ByVal e As EventArgs) Handles PropertiesBtn2.Click
        Try
            BXIO.BxPathUtility.ShowFilePropertiesDialog(Me.mFileName)
        Catch ex As Exception
            'should never happen
        End Try
    End Sub

    ''' <summary>
    ''' Clears both hover flags when the pointer leaves, so neither highlight stays drawn.
    ''' </summary>
    Private Sub BxGdiCombobox1_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles BxGdiCombobox1.MouseLeave
        Me.hooverChecksumButton = False
        Me.inInfoBounds = False
        Me.Invalidate()
    End Sub

    Private Sub BxGdiCombobox1_Leave(ByVal sender As Object, ByVal e As EventArgs)
        Me.inInfoBounds = False
        Me.hooverChecksumButton = False
    End Sub

    ''' <summary>
    ''' Raises the event here and then on every ChooseFile ancestor, and each ancestor walks its own
    ''' ancestors again. With two enclosing pickers, the nearer one raises once and the outer one
    ''' twice, so handlers must tolerate repeats.
    ''' </summary>
    Friend Sub RaiseSelectionchanged()
        RaiseEvent SelectionChanged(Me)
        Dim currentp As Control = Me.Parent
        While currentp IsNot Nothing
            Dim up As ChooseFile = TryCast(currentp, ChooseFile)
            If up IsNot Nothing Then
                up.RaiseSelectionchanged()
            End If
            currentp = currentp.Parent
        End While
    End Sub

    Private Sub ChecksumButtonClicked()
        ' The menu appears one pixel below the calculator's border, in combo box coordinates.
        ChecksumContextmenu.Show(Me.BxGdiCombobox1, Me.checksumButtonBorder.X, Me.checksumButtonBorder.Bottom + 1)
    End Sub

    ''' <summary>
    ''' Press flags: a click counts only if the left button went down and up on the same area.
    ''' </summary>
    Private myInfoButtonDown As Boolean
    Private myChecksumButtonDown As Boolean

    ''' <summary>
    ''' A left press on the info or checksum area cancels the event, so the combo box does not
    ''' handle it itself, and records which of the two areas was pressed.
    ''' </summary>
    Private Sub BxGdiCombobox1_CancelableMouseDown(ByVal sender As Object, ByVal e As Windows.Forms.BxGdiButtonMouseEvents) Handles BxGdiCombobox1.CancelableMouseDown
        If Me.ChooseFileMode <> ChooseFileModeEnum.SaveFile AndAlso Not String.IsNullOrEmpty(Me.mFileName) Then
            Me.myInfoButtonDown = False
            Me.myChecksumButtonDown = False
            If (e.Mouse.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
                If Me.InfoBtnBounds.Contains(e.Mouse.Location) Then
                    e.Cancel = True
                    Me.myInfoButtonDown = True
                    Me.myChecksumButtonDown = False
                ElseIf Me.ChecksumButton.Contains(e.Mouse.Location) Then
                    e.Cancel = True
                    Me.myChecksumButtonDown = True
                    Me.myInfoButtonDown = False
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Holds the finished checksum, the localized "calculating" text, "error", or an empty string
    ''' for None; ChecksumValid tells which.
    ''' </summary>
    Private myChecksum As String = ""
    Public ReadOnly Property Checksum() As String
        Get
            Return Me.myChecksum
        End Get
    End Property
    Private myChecksumValid As Boolean
    ''' <summary>
    ''' Only code inside this class can set it. It also enables both copy buttons, so nothing can be
    ''' copied until a real result is present.
    ''' </summary>
    Public Property ChecksumValid() As Boolean
        Get
            Return myChecksumValid
        End Get
        Private Set(ByVal value As Boolean)
            If Me.myChecksumValid <> value Then
                Me.myChecksumValid = value
                Me.CopyChecksumBtn.Enabled = value
                Me.CopyChkSumBtn2.Enabled = value
            End If
        End Set
    End Property
    Private myFileTypeName As String = ""
    Public ReadOnly Property FileTypeName() As String
        Get
            Return Me.myFileTypeName
        End Get
    End Property

    ''' <summary>
    ''' Reset by SetFileName and StartFileTypeCheck; set True only when the finished check still
    ''' matches the selected file.
    ''' </summary>
    Private myFileTypeNameValid As Boolean
    Public ReadOnly Property FileTypeNameValid() As Boolean
        Get
            Return myFileTypeNameValid
        End Get
    End Property

    ''' <summary>
    ''' The hover flags kept by MouseMove give the release position and the press flags give the
    ''' press position, so a click fires only when both match. The press flags are cleared after
    ''' every release in load mode.
    ''' </summary>
    Private Sub BxGdiCombobox1_CancelableMouseUp(ByVal sender As Object, ByVal e As Windows.Forms.BxGdiButtonMouseEvents) Handles BxGdiCombobox1.CancelableMouseUp
        If Me.ChooseFileMode <> ChooseFileModeEnum.SaveFile Then
            If (e.Mouse.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
                If Me.inInfoBounds Then
                    e.Cancel = True
                    If Me.myInfoButtonDown Then
                        OnFurtherInformationBtn_Clicked(Me, EventArgs.Empty)
                    End If
                ElseIf Me.hooverChecksumButton Then
                    e.Cancel = True
                    If Me.myChecksumButtonDown Then
                        ChecksumButtonClicked()
                    End If
                End If
            End If
            Me.myChecksumButtonDown = False
            Me.myInfoButtonDown = False
        End If
    End Sub

    ''' <summary>
    ''' Opening leaves the height to the shifter. Closing first shrinks the control by one pixel,
    ''' then starts the shifter and redraws. FurtherInformation itself changes later, through
    ''' OnSizeChanged.
    ''' </summary>
    Private Sub OnFurtherInformationBtn_Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles FurtherInformationBtn.Click
        If Not Me.FurtherInformation Then
            Me.VShifter1.Open()
        Else
            Me.Height = Me.Height - 1
            Me.VShifter1.Close()
            Me.RefreshDisplay()
        End If
    End Sub
    ''' <summary>
    ''' Only algorithm items change the setting; the property setter then updates check marks,
    ''' restarts the calculation and raises ChecksumAlgorithmChanged.
    ''' </summary>
    Private Sub ChecksumContextmenu_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ChecksumContextmenu.ItemClicked
        Dim ccmi As ChooseFileChksumMenuBtn = TryCast(e.ClickedItem, ChooseFileChksumMenuBtn)
        If ccmi IsNot Nothing Then
            Me.ChecksumAlgorithm = ccmi.Algorithm
        End If
    End Sub

    ''' <summary>
    ''' Choosing from the drop-down also opens the panel, because the checksum is only shown there.
    ''' </summary>
    Private Sub ChksumBtn2_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ChksumBtn2.DropDownItemClicked
        ChecksumContextmenu_ItemClicked(Me, e)
        If Not Me.FurtherInformation Then
            OnFurtherInformationBtn_Clicked(Me, EventArgs.Empty)
        End If
    End Sub
    ''' <summary>
    ''' Maps each algorithm to its localized display name; values with no case get the localized
    ''' "unknown" text.
    ''' </summary>
    Private Function GetChecksumName(ByVal algorithm As ChecksumProvider.HashAlgorithm) As String
        Select Case algorithm
            Case ChecksumProvider.HashAlgorithm.None
                Return Localizer.StringProvider.Strings.Common.None
            Case ChecksumProvider.HashAlgorithm.Sum
                Return Localizer.StringProvider.Strings.Numbers.Checksum.Sum
            Case ChecksumProvider.HashAlgorithm.Sum32
                Return Localizer.StringProvider.Strings.Numbers.Checksum.Sum32
            Case ChecksumProvider.HashAlgorithm.CRC32
                Return Localizer.StringProvider.Strings.Numbers.Checksum.CRC32
            Case ChecksumProvider.HashAlgorithm.EPT1CRC16
                Return Localizer.StringProvider.Strings.Numbers.Checksum.EPT1CRC16
            Case ChecksumProvider.HashAlgorithm.MD5
                Return Localizer.StringProvider.Strings.Numbers.Checksum.MD5
            Case ChecksumProvider.HashAlgorithm.SHA1
                Return Localizer.StringProvider.Strings.Numbers.Checksum.SHA1
            Case Else
                Return Localizer.StringProvider.Strings.Common.Unknown
        End Select
    End Function
    ''' <summary>
    ''' Builds the title and text for the selected path. The size, type and checksum lines, and the
    ''' starting of their workers, happen only when the panel is open, the combo box is exactly
    ''' MaxHeight tall and the file exists, so nothing runs while the panel is in motion.
    ''' </summary>
    Public Sub RefreshExtraInfo()
        Dim fileinfo As FileInfo
        If Not String.IsNullOrEmpty(Me.mFileName) Then
            fileinfo = New FileInfo(Me.mFileName)
        Else
            fileinfo = Nothing
        End If
        If fileinfo IsNot Nothing Then

            BxGdiCombobox1.Title = fileinfo.Name
            Dim fullname As String = Localizer.StringProvider.WithColon(Localizer.StringProvider.Strings.Files.Path)

            Dim path As String = fileinfo.FullName.Substring(0, fileinfo.FullName.Length - fileinfo.Name.Length)
            path = BXIO.BxPathUtility.ShortenPath(path, Me.BxGdiCombobox1.Width - 120, Me, Me.BxGdiCombobox1.Font)
            fullname += path & Environment.NewLine
            If fileinfo.Exists Then
                If mChkBoxSpecifyAtProgrammerVisible = False Then
                    ' "F" is the full date and time pattern, formatted with the culture supplied
                    ' by the StringProvider.
                    fullname += Localizer.StringProvider.WithColon(Localizer.StringProvider.Strings.Files.FileLastChange) & fileinfo.LastWriteTime.ToString("F", Localizer.StringProvider.CreateCultureInfo())
                End If
                If Me.FurtherInformation AndAlso Me.BxGdiCombobox1.Height = Me.VShifter1.MaxHeight AndAlso Not String.IsNullOrEmpty(Me.FilePath) AndAlso File.Exists(Me.FilePath) Then
                    ' Workers start only while the cached values are invalid, so the call from a
                    ' completion handler does not restart a check that has just finished.
                    If Me.ChecksumValid = False Then
                        StartChecksumCalc()
                    End If
                    If Me.myFileTypeNameValid = False Then
                        StartFileTypeCheck()
                    End If
                    fullname += ControlChars.NewLine
                    ' GetDataFileLength reloads the whole file on the UI thread each time this
                    ' text is built, including on every worker completion and poll tick.
                    fullname += String.Format("{0} {1}", Localizer.StringProvider.GetStringByID(1818, True), GetSizeText(GetDataFileLength())) & ControlChars.NewLine
                    fullname += Localizer.StringProvider.GetStringByID(1819, True) & " " & Me.FileTypeName & ControlChars.NewLine
                    Dim checksumName As String = GetChecksumName(Me.ChecksumAlgorithm)
                    ' Until the worker finishes, Checksum holds the "calculating" text, which is
                    ' what this line shows.
                    fullname += Localizer.StringProvider.GetStringByID(1285, True) & " " & Me.Checksum & " ( " & checksumName & " )"

                End If
            Else
                ' A file that no longer exists collapses the panel, starting one pixel below the
                ' current height like the close click does.
                Me.Height = Me.Height - 1
                Me.VShifter1.Close()
            End If
            BxGdiCombobox1.Text = fullname
        Else
            BxGdiCombobox1.Title = Localizer.StringProvider.Strings.Files.Messages.PleaseChooseAnExistingFile
            BxGdiCombobox1.Text = " "
        End If
    End Sub

    ''' <summary>
    ''' ChecksumValid is checked so that neither the "calculating" text nor "error" is ever copied.
    ''' </summary>
    Private Sub CopyChecksumBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyChecksumBtn.Click, CopyChkSumBtn2.Click
        If Me.ChecksumValid = True Then
            Clipboard.SetText(Me.Checksum)
        End If
    End Sub

    ''' <summary>
    ''' A running calculation is killed and the worker is replaced. Because the field has Handles
    ''' clauses, assigning a new instance connects the DoWork and completion handlers to it
    ''' automatically.
    ''' </summary>
    Private Sub StartChecksumCalc()
        If Me.ChecksumBackgroundWorker.IsBusy Then
            Me.ChecksumBackgroundWorker.Kill()
            Me.ChecksumBackgroundWorker.Dispose()
            Me.ChecksumBackgroundWorker = New Windows.Forms.BxBackgroundWorker
        End If
        Me.myChecksum = Localizer.StringProvider.Strings.Numbers.Checksum.CalculatingChecksum
        Me.ChecksumValid = False
        If Me.ChecksumAlgorithm <> ChecksumProvider.HashAlgorithm.None Then
            ' The path is passed as the argument, so the worker keeps the file it started with
            ' even if the selection changes.
            Me.ChecksumBackgroundWorker.RunWorkerAsync(Me.mFileName)
        Else
            Me.myChecksum = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread; an exception from the checksum provider arrives in
    ''' RunWorkerCompleted as e.Error.
    ''' </summary>
    Private Sub ChecksumBackgroundWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles ChecksumBackgroundWorker.DoWork
        Dim fileName As String = CType(e.Argument, String)
        e.Result = ChecksumProvider.CalculateChecksum(Me.ChecksumAlgorithm, fileName)
    End Sub

    ''' <summary>
    ''' An error stores "error" and leaves the value invalid; success stores the text and enables
    ''' copying. Both cases redraw the panel.
    ''' </summary>
    Private Sub ChecksumBackgroundWorker_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles ChecksumBackgroundWorker.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            Me.myChecksum = "error"
            Me.ChecksumValid = False
        Else
            Me.myChecksum = CStr(e.Result)
            Me.ChecksumValid = True
        End If
        Me.RefreshExtraInfo()
    End Sub

    ''' <summary>
    ''' The path that the running format check was started for, compared with the current path when
    ''' it finishes.
    ''' </summary>
    Private myFileTypeFile As String = ""

    Private Sub StartFileTypeCheck()
        Me.myFileTypeNameValid = False
        ' The "analyzing" text shows until the worker completes.
        Me.myFileTypeName = Localizer.StringProvider.Strings.Files.AnalyzeFile
        ' If a check is already running, no new one starts. Its result is marked valid only if it
        ' belongs to the file that is still selected.
        If Me.FileTypeBackgroundWorker.IsBusy = False Then
            Me.myFileTypeFile = Me.mFileName
            Me.FileTypeBackgroundWorker.RunWorkerAsync(Me.mFileName)
        End If
    End Sub

    ''' <summary>
    ''' Format detection runs on a worker thread. Auto and Unknown are shown as binary, listed
    ''' formats get display names, and any other format falls back to its enum name.
    ''' </summary>
    Private Sub FileTypeBackgroundWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles FileTypeBackgroundWorker.DoWork
        Dim _file As String = CType(e.Argument, String)
        Dim fileType As HexFileFormat = BXIO.BxFileFormatDetection.GetHexFileFormat(_file)
        If fileType = HexFileFormat.Auto OrElse fileType = HexFileFormat.Unknown Then fileType = HexFileFormat.Binary
        Dim typeName As String = [Enum].GetName(GetType(HexFileFormat), fileType)
        Select Case fileType
            Case HexFileFormat.AsciiSpace
                typeName = "ASCII Space"
            Case HexFileFormat.Binary
                typeName = Localizer.StringProvider.Strings.Files.Extensions.BinaryFile
            Case HexFileFormat.Intel
                typeName = "Intel HEX"
            Case HexFileFormat.Jedec
                typeName = "Jedec"
            Case HexFileFormat.Motorola
                typeName = "Motorola S-Record ( SREC, S19 )"
            Case HexFileFormat.StraightHex
                typeName = "Straight HEX"
            Case HexFileFormat.Tektronix
                typeName = "Tektronix"
            Case HexFileFormat.TektronixExtended
                typeName = "Tektronix Ext."
        End Select
        e.Result = typeName
    End Sub

    ''' <summary>
    ''' A result is accepted as valid only if the selection has not changed since the check started.
    ''' Otherwise the flag stays False, and the next RefreshExtraInfo starts a check for the current
    ''' file.
    ''' </summary>
    Private Sub FileTypeBackgroundWorker_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles FileTypeBackgroundWorker.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            Me.myFileTypeName = "error"
            Me.myFileTypeNameValid = False
        Else
            Me.myFileTypeName = CStr(e.Result)
            Me.myFileTypeNameValid = (Me.myFileTypeFile = Me.mFileName)
        End If
        Me.RefreshExtraInfo()
    End Sub

    ''' <summary>
    ''' Items that need a file are enabled only if the current path exists; the properties and
    ''' multi-file items are always hidden, and the recent list is rebuilt before the menu appears.
    ''' </summary>
    Private Sub OpenFileContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileContextMenu.Opening
        Dim fileexists As Boolean = Not String.IsNullOrEmpty(Me.FilePath) AndAlso File.Exists(Me.FilePath)
        CType(OpenInExplorerBtn, ToolStripMenuItem).Enabled = fileexists
        CType(FurtherInformationBtn, ToolStripMenuItem).Enabled = fileexists
        CType(PropertiesBtn2, ToolStripMenuItem).Enabled = fileexists
        PropertiesBtn2.Visible = False
        Me.MultiFileModeBtn.Visible = False
        CType(ChksumBtn2, ToolStripMenuItem).Enabled = fileexists
        UpdateComboBoxContent()
    End Sub

    ''' <summary>
    ''' Opens the containing folder through the shell, but only when that folder exists.
    ''' </summary>
    Private Sub OpenInExplorerBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenInExplorerBtn.Click
        Dim dirname As String = IO.Path.GetDirectoryName(Me.FilePath)
        If IO.Directory.Exists(dirname) Then
            Diagnostics.Process.Start(dirname)
        End If
    End Sub

#Region "IChooseFileObject"

    ''' <summary>
    ''' The getter returns the control itself. The setter copies another object field by field
    ''' through the interface, and setting FilePath runs SetFileName; the offset and selection
    ''' setters here discard their values.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SingleFileObject() As IChooseFileObject
        Get
            Return Me
        End Get
        Set(ByVal value As IChooseFileObject)
            If value IsNot Nothing Then
                DirectCast(Me, IChooseFileObject).FilePath = value.FilePath
                DirectCast(Me, IChooseFileObject).BufferOffset = value.BufferOffset
                DirectCast(Me, IChooseFileObject).ChecksumAlgorithm = value.ChecksumAlgorithm
                DirectCast(Me, IChooseFileObject).FurtherInformation = value.FurtherInformation
                DirectCast(Me, IChooseFileObject).SelectionStart = value.SelectionStart
                DirectCast(Me, IChooseFileObject).SelectionLength = value.SelectionLength
            End If
        End Set
    End Property

    ''' <summary>
    ''' The list control itself serves as the list, so adding or removing items changes what the
    ''' control shows.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MultiFileObjectList As IList(Of IChooseFileObject)
        Get
            Return Me.ChooseFileMultiFileListCtrl1
        End Get
    End Property


    ''' <summary>
    ''' Turning the mode on shows the list, seeds it with the current single selection if it is
    ''' empty, and sizes the control to the list. Turning it off restores the height for the current
    ''' panel state.
    ''' </summary>
    Private myMultiFileMode As Boolean
    Public Property MultiFileMode() As Boolean
        Get
            Return Me.myMultiFileMode
        End Get
        Set(ByVal value As Boolean)
            If value <> Me.MultiFileMode Then
                myMultiFileMode = value
                Me.ChooseFileMultiFileListCtrl1.Visible = Me.MultiFileMode
                If Me.MultiFileMode Then
                    If Me.ChooseFileMultiFileListCtrl1.Count = 0 Then
                        Me.ChooseFileMultiFileListCtrl1.AddNewItem(Me.SingleFileObject)
                    End If
                    Me.ChooseFileMultiFileListCtrl1.BringToFront()
                    Me.Height = Me.ChooseFileMultiFileListCtrl1.Height
                Else
                    If Me.FurtherInformation Then
                        Me.Height = Me.VShifter1.MaxHeight
                    Else
                        Me.Height = Me.VShifter1.MinHeight
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only shows or hides the button; it does not leave multi-file mode if that mode is already
    ''' on.
    ''' </summary>
    Private myAllowMultiFileMode As Boolean = True
    <ComponentModel.DefaultValue(True)> _
    Public Property AllowMultiFileMode As Boolean
        Get
            Return myAllowMultiFileMode
        End Get
        Set(value As Boolean)
            If value <> Me.myAllowMultiFileMode Then
                myAllowMultiFileMode = value
                Me.MultiFileModeBtn.Visible = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Handles both this control's button and the list's button. In disable mode it looks four
    ''' parents up for a ChooseFile and turns its list off; if that lookup fails, nothing changes.
    ''' </summary>
    Private Sub MultiFileModeBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChooseFileMultiFileListCtrl1.MultiFileModeButtonClicked, MultiFileModeBtn.Click
        If Me.UseMultiButtonToDisable Then
            Try
                Dim parent As ChooseFile = TryCast(Me.Parent().Parent.Parent.Parent, ChooseFile)
                If parent IsNot Nothing Then
                    parent.MultiFileMode = False
                Else
                    Throw New NotImplementedException("no implementation for this case")
                End If
            Catch ex As Exception

            End Try
            Dim chooseLang As Control = Me.Parent
        Else
            Me.MultiFileMode = Not MultiFileMode
        End If
    End Sub


    ''' <summary>
    ''' A recent-file click goes through FilePath, so picking the current file again does nothing.
    ''' </summary>
    Private Sub RecentFilesMenu2_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles RecentFilesMenu2.DropDownItemClicked
        Dim crfbtn As ChooseFile_RecentFileMenuBtn = TryCast(e.ClickedItem, ChooseFile_RecentFileMenuBtn)
        If crfbtn IsNot Nothing Then
            Me.FilePath = crfbtn.FilePath
        End If
    End Sub
    ''' <summary>
    ''' Keeps this control as tall as the list while the list is shown, for example after items are
    ''' added.
    ''' </summary>
    Private Sub ChooseFileMultiFileListCtrl1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChooseFileMultiFileListCtrl1.Resize
        If Me.MultiFileMode Then
            Me.Height = Me.ChooseFileMultiFileListCtrl1.Height
        End If
    End Sub

    ''' <summary>
    ''' A single picker has no buffer offset or selection, so these members always report -1 and
    ''' discard values written to them.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Private Property BufferOffset() As Long Implements IChooseFileObject.BufferOffset
        Get
            Return -1
        End Get
        Set(ByVal value As Long)
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Private Property SelectionLength() As Long Implements IChooseFileObject.SelectionLength
        Get
            Return -1
        End Get
        Set(ByVal value As Long)
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Private Property SelectionStart() As Long Implements IChooseFileObject.SelectionStart
        Get
            Return -1
        End Get
        Set(ByVal value As Long)
        End Set
    End Property

    ''' <summary>
    ''' The copying itself is done by ChooseFileObject.Assign.
    ''' </summary>
    Public Sub AssignFrom(ByVal prototype As IChooseFileObject) Implements IChooseFileObject.AssignFrom
        ChooseFileObject.Assign(Me, prototype)
    End Sub

    ''' <summary>
    ''' Multi mode sums over the list control; single mode asks BxFileInfo for the selected path.
    ''' </summary>
    Public Function CalcDocumentLength() As Long Implements IChooseFileObject.CalcDocumentLength
        If Me.MultiFileMode Then
            Return Me.ChooseFileMultiFileListCtrl1.CalulateDocumentLength()
        Else
            Return BxFileInfo.CalculateDocumentLength(Me.FilePath)
        End If
    End Function


#End Region

    ''' <summary>
    ''' Keeps the browse button 24 pixels from the combo box's right edge: a width of 400 and a
    ''' button width of 70 put it at X 306.
    ''' </summary>
    Private Sub BxGdiCombobox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles BxGdiCombobox1.Resize
        Me.BrowseButton.Location = New Point(BxGdiCombobox1.Width - 24 - Me.BrowseButton.Width, Me.BrowseButton.Location.Y)
    End Sub

    ''' <summary>
    ''' The Static lastTime keeps its value between ticks and starts at Now, so the first tick on an
    ''' existing file usually refreshes once. A change of file also counts as a change, because its
    ''' write time differs from the stored one. Missing files and exceptions are ignored.
    ''' </summary>
    Private Sub PollForFileChanges(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileChangeTimer.Tick
        Static lastTime As Date = Now
        Try
            If Not File.Exists(mFileName) Then Exit Sub
            Dim fileinfo As New FileInfo(mFileName)
            If lastTime <> fileinfo.LastWriteTime Then
                Me.ChecksumValid = False
                Me.RefreshExtraInfo()
                lastTime = fileinfo.LastWriteTime
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Paint draws the checksum button's hover background while the menu is visible, so the control
    ''' is redrawn whenever the menu opens or closes.
    ''' </summary>
    Private Sub ChecksumContextmenu_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChecksumContextmenu.VisibleChanged
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Runs an external file-selection program and checks every 100 ms until it exits; this blocks
    ''' the worker thread, not the UI. Exit code 0 gives the trimmed standard output, which drops
    ''' the trailing newline; any other code gives "".
    ''' </summary>
    Private Sub LoadDialogBackgroundWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles LoadDialogBackgroundWorker.DoWork
        Using proc As Process = Process.Start(New ProcessStartInfo("zenity", "--file-selection --title='Prog-Express' --file-filter='All Files | *.*' --file-filter='Binary | *.bin *._51' --file-filter='Intel Hex | *.hex *.ihx' --file-filter='Motorola S-Record | *.mhx *.s19 *.mcd *.gcc *.tcd' ") With {.CreateNoWindow = False, .RedirectStandardError = True, .RedirectStandardOutput = True, .UseShellExecute = False})
        While proc.HasExited = False
            Threading.Thread.Sleep(100)
        End While
        If proc.ExitCode = 0 Then
            Dim output As String = ""
            If proc.StandardOutput.Peek() > -1 Then
                output = proc.StandardOutput.ReadToEnd()
                output = output.Trim()
            End If
            e.Result = output
        Else

            e.Result = ""
        End If
        End Using
    End Sub

    ''' <summary>
    ''' Clicking the already selected entry calls SetFileName directly, because FilePath would skip
    ''' the same path; this refreshes the display and raises SelectionChanged again.
    ''' </summary>
    Private Sub BxGdiCombobox1_ComboboxItemClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles BxGdiCombobox1.SelectedIndexClickedAgain
        Me.SetFileName(Me.FilePath)
    End Sub

    ''' <summary>
    ''' An empty result, as from a cancelled dialog, keeps the old path; Finally re-enables the
    ''' control even if SetFileName throws.
    ''' </summary>
    Private Sub LoadDialogBackgroundWorker_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles LoadDialogBackgroundWorker.RunWorkerCompleted
        Try
            If e.Error Is Nothing Then
                Dim strResult As String = e.Result
                If Not String.IsNullOrEmpty(strResult) Then
                    SetFileName(strResult)
                End If
            End If
        Catch ex As Exception

        Finally
            Me.Enabled = True
        End Try
    End Sub


    ''' <summary>
    ''' Same as the load worker, but the external program is started in save mode, so the name it
    ''' returns need not exist yet.
    ''' </summary>
    Private Sub SaveDialogBackgroundWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles SaveDialogBackgroundWorker.DoWork
        Using proc As Process = Process.Start(New ProcessStartInfo("zenity", "--file-selection --save --title='Prog-Express' --file-filter='All Files | *.*' --file-filter='Binary | *.bin *._51' --file-filter='Intel Hex | *.hex *.ihx' --file-filter='Motorola S-Record | *.mhx *.s19 *.mcd *.gcc *.tcd' ") With {.CreateNoWindow = False, .RedirectStandardError = True, .RedirectStandardOutput = True, .UseShellExecute = False})
        While proc.HasExited = False
            Threading.Thread.Sleep(100)
        End While
        If proc.ExitCode = 0 Then
            Dim output As String = ""
            If proc.StandardOutput.Peek() > -1 Then
                output = proc.StandardOutput.ReadToEnd()
                output = output.Trim()
            End If
            e.Result = output
        Else

            e.Result = ""
        End If
        End Using
    End Sub

    ''' <summary>
    ''' Mirrors the load completion: a non-empty name is applied and the control is re-enabled in
    ''' every case.
    ''' </summary>
    Private Sub SaveDialogBackgroundWorker_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles SaveDialogBackgroundWorker.RunWorkerCompleted
        Try
            If e.Error Is Nothing Then
                Dim strResult As String = e.Result
                If Not String.IsNullOrEmpty(strResult) Then
                    SetFileName(strResult)
                End If
            End If
        Catch ex As Exception

        Finally
            Me.Enabled = True
        End Try
    End Sub

   
#End Region
End Class
End Namespace
