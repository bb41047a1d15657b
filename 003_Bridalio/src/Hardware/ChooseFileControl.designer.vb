Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChooseFile
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.BrowseButton = New Windows.Forms.BxGdiButton()
        Me.VShifter1 = New Windows.Forms.VShifter(Me.components)
        Me.ChecksumContextmenu = New Windows.Forms.BxWindowsFormsContextStrip()
        Me.NoChecksumBtn = New Bridalio.Hardware.ChooseFileChksumMenuBtn()
        Me.SumChecksumBtn = New Bridalio.Hardware.ChooseFileChksumMenuBtn()
        Me.Sum32ChecksumButton = New Bridalio.Hardware.ChooseFileChksumMenuBtn()
        Me.MD5ChecksumBtn = New Bridalio.Hardware.ChooseFileChksumMenuBtn()
        Me.Sha1ChecksumBtn = New Bridalio.Hardware.ChooseFileChksumMenuBtn()
        Me.CRC32ChecksumBtn = New Bridalio.Hardware.ChooseFileChksumMenuBtn()
        Me.EPT1ChecksumBtn = New Bridalio.Hardware.ChooseFileChksumMenuBtn()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyChecksumBtn = New Windows.Forms.BxToolStripMenuItem()
        Me.ChecksumBackgroundWorker = New Windows.Forms.BxBackgroundWorker()
        Me.FileTypeBackgroundWorker = New System.ComponentModel.BackgroundWorker()
        Me.OpenFileContextMenu = New Windows.Forms.BxWindowsFormsContextStrip()
        Me.BrowseBtn = New Windows.Forms.BxToolStripMenuItem()
        Me.OpenInExplorerBtn = New Windows.Forms.BxToolStripMenuItem()
        Me.MultiFileModeBtn = New Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RecentFilesMenu2 = New Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChksumBtn2 = New Windows.Forms.BxToolStripMenuItem()
        Me.NoChksumBtn = New Bridalio.Hardware.ChooseFileChksumMenuBtn()
        Me.SumChksumBtn = New Bridalio.Hardware.ChooseFileChksumMenuBtn()
        Me.ChooseFileChksumMenuBtn1 = New Bridalio.Hardware.ChooseFileChksumMenuBtn()
        Me.Md5ChksumBtn = New Bridalio.Hardware.ChooseFileChksumMenuBtn()
        Me.Sha1ChksumBtn = New Bridalio.Hardware.ChooseFileChksumMenuBtn()
        Me.Crc32ChksumBtn = New Bridalio.Hardware.ChooseFileChksumMenuBtn()
        Me.Eptcrc16ChksumBtn = New Bridalio.Hardware.ChooseFileChksumMenuBtn()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyChkSumBtn2 = New Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.FurtherInformationBtn = New Windows.Forms.BxToolStripMenuItem()
        Me.PropertiesBtn2 = New Windows.Forms.BxToolStripMenuItem()
        Me.BxGdiCombobox1 = New Windows.Forms.BxGdiCombobox()
        Me.ChooseFileMultiFileListCtrl1 = New Bridalio.Hardware.ChooseFileMultiFileListCtrl()
        Me.FileChangeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.LoadDialogBackgroundWorker = New Windows.Forms.BxBackgroundWorker()
        Me.SaveDialogBackgroundWorker = New Windows.Forms.BxBackgroundWorker()
        Me.ChecksumContextmenu.SuspendLayout()
        Me.OpenFileContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.CheckPathExists = False
        Me.SaveFileDialog.OverwritePrompt = False
        Me.SaveFileDialog.SupportMultiDottedExtensions = True
        '
        'BrowseButton
        '
        Me.BrowseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BrowseButton.BackColor = System.Drawing.Color.Transparent
        Me.BrowseButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BrowseButton.FakeEnabled = False
        Me.BrowseButton.Image = Nothing
        Me.BrowseButton.Location = New System.Drawing.Point(234, 22)
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.RaiseClickedOnButtonClicked = False
        Me.BrowseButton.Size = New System.Drawing.Size(130, 23)
        Me.BrowseButton.TabIndex = 58
        Me.BrowseButton.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.BrowseButton.TextStringID = 63
        Me.BrowseButton.TextWithColon = False
        Me.BrowseButton.Title = Nothing
        Me.BrowseButton.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'VShifter1
        '
        Me.VShifter1.MaxHeight = 85
        Me.VShifter1.MinHeight = 48
        Me.VShifter1.TargetContainer = Me
        '
        'ChecksumContextmenu
        '
        Me.ChecksumContextmenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NoChecksumBtn, Me.SumChecksumBtn, Me.Sum32ChecksumButton, Me.MD5ChecksumBtn, Me.Sha1ChecksumBtn, Me.CRC32ChecksumBtn, Me.EPT1ChecksumBtn, Me.ToolStripSeparator1, Me.CopyChecksumBtn})
        Me.ChecksumContextmenu.Name = "BxWindowsFormsContextStrip1"
        Me.ChecksumContextmenu.Size = New System.Drawing.Size(369, 186)
        '
        'NoChecksumBtn
        '
        Me.NoChecksumBtn.Algorithm = Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm.None
        Me.NoChecksumBtn.Name = "NoChecksumBtn"
        Me.NoChecksumBtn.Size = New System.Drawing.Size(368, 22)
        Me.NoChecksumBtn.Text = "Keine"
        Me.NoChecksumBtn.TextStringID = 1095
        '
        'SumChecksumBtn
        '
        Me.SumChecksumBtn.Algorithm = Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm.Sum
        Me.SumChecksumBtn.Checked = True
        Me.SumChecksumBtn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SumChecksumBtn.Name = "SumChecksumBtn"
        Me.SumChecksumBtn.Size = New System.Drawing.Size(368, 22)
        Me.SumChecksumBtn.Text = "Summe (16)"
        Me.SumChecksumBtn.TextStringID = 291
        '
        'Sum32ChecksumButton
        '
        Me.Sum32ChecksumButton.Algorithm = Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm.Sum32
        Me.Sum32ChecksumButton.Name = "Sum32ChecksumButton"
        Me.Sum32ChecksumButton.Size = New System.Drawing.Size(368, 22)
        Me.Sum32ChecksumButton.Text = "Summe (32)"
        Me.Sum32ChecksumButton.TextStringID = 1936
        '
        'MD5ChecksumBtn
        '
        Me.MD5ChecksumBtn.Algorithm = Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm.MD5
        Me.MD5ChecksumBtn.Name = "MD5ChecksumBtn"
        Me.MD5ChecksumBtn.Size = New System.Drawing.Size(368, 22)
        Me.MD5ChecksumBtn.Text = "MD-5"
        Me.MD5ChecksumBtn.TextStringID = 1823
        '
        'Sha1ChecksumBtn
        '
        Me.Sha1ChecksumBtn.Algorithm = Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm.SHA1
        Me.Sha1ChecksumBtn.Name = "Sha1ChecksumBtn"
        Me.Sha1ChecksumBtn.Size = New System.Drawing.Size(368, 22)
        Me.Sha1ChecksumBtn.Text = "SHA-1"
        Me.Sha1ChecksumBtn.TextStringID = 1824
        '
        'CRC32ChecksumBtn
        '
        Me.CRC32ChecksumBtn.Algorithm = Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm.CRC32
        Me.CRC32ChecksumBtn.Name = "CRC32ChecksumBtn"
        Me.CRC32ChecksumBtn.Size = New System.Drawing.Size(368, 22)
        Me.CRC32ChecksumBtn.Text = "CRC-32"
        Me.CRC32ChecksumBtn.TextStringID = 1822
        '
        'EPT1ChecksumBtn
        '
        Me.EPT1ChecksumBtn.Algorithm = Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm.EPT1CRC16
        Me.EPT1ChecksumBtn.Name = "EPT1ChecksumBtn"
        Me.EPT1ChecksumBtn.Size = New System.Drawing.Size(368, 22)
        Me.EPT1ChecksumBtn.Text = "EPT1 CRC-16"
        Me.EPT1ChecksumBtn.TextStringID = 1825
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(365, 6)
        '
        'CopyChecksumBtn
        '
        CType(Me.CopyChecksumBtn, System.Windows.Forms.ToolStripMenuItem).Enabled = False
        Me.CopyChecksumBtn.Image = My.Resources.Resources.copy_16x16_32
        Me.CopyChecksumBtn.Name = "CopyChecksumBtn"
        Me.CopyChecksumBtn.Size = New System.Drawing.Size(368, 22)
        Me.CopyChecksumBtn.Text = "Checksumme in die Windows Zwischenablage kopieren"
        Me.CopyChecksumBtn.TextStringID = 1754
        '
        'ChecksumBackgroundWorker
        '
        '
        'FileTypeBackgroundWorker
        '
        '
        'OpenFileContextMenu
        '
        Me.OpenFileContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BrowseBtn, Me.OpenInExplorerBtn, Me.MultiFileModeBtn, Me.ToolStripSeparator2, Me.RecentFilesMenu2, Me.ToolStripSeparator4, Me.ChksumBtn2, Me.ToolStripSeparator3, Me.FurtherInformationBtn, Me.PropertiesBtn2})
        Me.OpenFileContextMenu.Name = "OpenFileContextMenu"
        Me.OpenFileContextMenu.Size = New System.Drawing.Size(264, 176)
        '
        'BrowseBtn
        '
        Me.BrowseBtn.Name = "BrowseBtn"
        Me.BrowseBtn.Size = New System.Drawing.Size(263, 22)
        Me.BrowseBtn.Text = "Durchsuchen"
        Me.BrowseBtn.TextStringID = 63
        '
        'OpenInExplorerBtn
        '
        Me.OpenInExplorerBtn.Image = My.Resources.Resources.windows_explorer_16x16
        Me.OpenInExplorerBtn.Name = "OpenInExplorerBtn"
        Me.OpenInExplorerBtn.Size = New System.Drawing.Size(263, 22)
        Me.OpenInExplorerBtn.Text = "Ordner im Windows Explorer öffnen"
        Me.OpenInExplorerBtn.TextStringID = 1317
        '
        'MultiFileModeBtn
        '
        Me.MultiFileModeBtn.Name = "MultiFileModeBtn"
        Me.MultiFileModeBtn.Size = New System.Drawing.Size(263, 22)
        Me.MultiFileModeBtn.Text = "Multi-Datei Modus"
        Me.MultiFileModeBtn.TextStringID = 1832
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(260, 6)
        '
        'RecentFilesMenu2
        '
        Me.RecentFilesMenu2.Name = "RecentFilesMenu2"
        Me.RecentFilesMenu2.Size = New System.Drawing.Size(263, 22)
        Me.RecentFilesMenu2.Text = "Zuletzt geöffnete Dateien ..."
        Me.RecentFilesMenu2.TextStringID = 810
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(260, 6)
        '
        'ChksumBtn2
        '
        Me.ChksumBtn2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NoChksumBtn, Me.SumChksumBtn, Me.ChooseFileChksumMenuBtn1, Me.Md5ChksumBtn, Me.Sha1ChksumBtn, Me.Crc32ChksumBtn, Me.Eptcrc16ChksumBtn, Me.ToolStripSeparator5, Me.CopyChkSumBtn2})
        Me.ChksumBtn2.Image = My.Resources.Resources.calculator_16x16_32
        Me.ChksumBtn2.Name = "ChksumBtn2"
        Me.ChksumBtn2.Size = New System.Drawing.Size(263, 22)
        Me.ChksumBtn2.Text = "Checksumme"
        Me.ChksumBtn2.TextStringID = 1285
        '
        'NoChksumBtn
        '
        Me.NoChksumBtn.Algorithm = Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm.None
        Me.NoChksumBtn.Name = "NoChksumBtn"
        Me.NoChksumBtn.Size = New System.Drawing.Size(368, 22)
        Me.NoChksumBtn.Text = "Keine"
        Me.NoChksumBtn.TextStringID = 1095
        '
        'SumChksumBtn
        '
        Me.SumChksumBtn.Algorithm = Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm.Sum
        Me.SumChksumBtn.Checked = True
        Me.SumChksumBtn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SumChksumBtn.Name = "SumChksumBtn"
        Me.SumChksumBtn.Size = New System.Drawing.Size(368, 22)
        Me.SumChksumBtn.Text = "Summe (16)"
        Me.SumChksumBtn.TextStringID = 291
        '
        'ChooseFileChksumMenuBtn1
        '
        Me.ChooseFileChksumMenuBtn1.Algorithm = Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm.Sum32
        Me.ChooseFileChksumMenuBtn1.Name = "ChooseFileChksumMenuBtn1"
        Me.ChooseFileChksumMenuBtn1.Size = New System.Drawing.Size(368, 22)
        Me.ChooseFileChksumMenuBtn1.Text = "Summe (32)"
        Me.ChooseFileChksumMenuBtn1.TextStringID = 1936
        '
        'Md5ChksumBtn
        '
        Me.Md5ChksumBtn.Algorithm = Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm.MD5
        Me.Md5ChksumBtn.Name = "Md5ChksumBtn"
        Me.Md5ChksumBtn.Size = New System.Drawing.Size(368, 22)
        Me.Md5ChksumBtn.Text = "MD-5"
        Me.Md5ChksumBtn.TextStringID = 1823
        '
        'Sha1ChksumBtn
        '
        Me.Sha1ChksumBtn.Algorithm = Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm.SHA1
        Me.Sha1ChksumBtn.Name = "Sha1ChksumBtn"
        Me.Sha1ChksumBtn.Size = New System.Drawing.Size(368, 22)
        Me.Sha1ChksumBtn.Text = "SHA-1"
        Me.Sha1ChksumBtn.TextStringID = 1824
        '
        'Crc32ChksumBtn
        '
        Me.Crc32ChksumBtn.Algorithm = Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm.CRC32
        Me.Crc32ChksumBtn.Name = "Crc32ChksumBtn"
        Me.Crc32ChksumBtn.Size = New System.Drawing.Size(368, 22)
        Me.Crc32ChksumBtn.Text = "CRC-32"
        Me.Crc32ChksumBtn.TextStringID = 1822
        '
        'Eptcrc16ChksumBtn
        '
        Me.Eptcrc16ChksumBtn.Algorithm = Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm.EPT1CRC16
        Me.Eptcrc16ChksumBtn.Name = "Eptcrc16ChksumBtn"
        Me.Eptcrc16ChksumBtn.Size = New System.Drawing.Size(368, 22)
        Me.Eptcrc16ChksumBtn.Text = "EPT1 CRC-16"
        Me.Eptcrc16ChksumBtn.TextStringID = 1825
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(365, 6)
        '
        'CopyChkSumBtn2
        '
        CType(Me.CopyChkSumBtn2, System.Windows.Forms.ToolStripMenuItem).Enabled = False
        Me.CopyChkSumBtn2.Image = My.Resources.Resources.copy_16x16_32
        Me.CopyChkSumBtn2.Name = "CopyChkSumBtn2"
        Me.CopyChkSumBtn2.Size = New System.Drawing.Size(368, 22)
        Me.CopyChkSumBtn2.Text = "Checksumme in die Windows Zwischenablage kopieren"
        Me.CopyChkSumBtn2.TextStringID = 1754
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(260, 6)
        '
        'FurtherInformationBtn
        '
        Me.FurtherInformationBtn.Image = My.Resources.Resources.information3_blue16x16
        Me.FurtherInformationBtn.Name = "FurtherInformationBtn"
        Me.FurtherInformationBtn.Size = New System.Drawing.Size(263, 22)
        Me.FurtherInformationBtn.Text = "Zusatzinformationen anzeigen"
        Me.FurtherInformationBtn.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.FurtherInformationBtn.TextStringID = 1830
        '
        'PropertiesBtn2
        '
        Me.PropertiesBtn2.Name = "PropertiesBtn2"
        Me.PropertiesBtn2.Size = New System.Drawing.Size(263, 22)
        Me.PropertiesBtn2.Text = "Eigenschaften"
        Me.PropertiesBtn2.TextStringID = 1820
        '
        'BxGdiCombobox1
        '
        Me.BxGdiCombobox1.AllowWrap = False
        Me.BxGdiCombobox1.AutoShowDropDown = False
        Me.BxGdiCombobox1.AutoShowDropDownThreshold = 0
        Me.BxGdiCombobox1.BackColor = System.Drawing.Color.Transparent
        Me.BxGdiCombobox1.ComboBoxItemTextOffset = New System.Drawing.Point(22, 0)
        Me.BxGdiCombobox1.ContextMenuStrip = Me.OpenFileContextMenu
        Me.BxGdiCombobox1.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BxGdiCombobox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BxGdiCombobox1.FakeEnabled = False
        Me.BxGdiCombobox1.ForeColor = System.Drawing.Color.Teal
        Me.BxGdiCombobox1.HideButtonBounds = True
        Me.BxGdiCombobox1.Image = Nothing
        Me.BxGdiCombobox1.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.BxGdiCombobox1.ImageOffset = New System.Drawing.Point(22, 0)
        Me.BxGdiCombobox1.Location = New System.Drawing.Point(0, 0)
        Me.BxGdiCombobox1.Name = "BxGdiCombobox1"
        Me.BxGdiCombobox1.RaiseClickedOnButtonClicked = False
        Me.BxGdiCombobox1.ShowDropDownButton = True
        Me.BxGdiCombobox1.Size = New System.Drawing.Size(388, 83)
        Me.BxGdiCombobox1.TabIndex = 57
        Me.BxGdiCombobox1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BxGdiCombobox1.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.BxGdiCombobox1.TextWithColon = False
        Me.BxGdiCombobox1.Title = "Datei in den Buffer laden"
        Me.BxGdiCombobox1.TitleColor = System.Drawing.SystemColors.WindowText
        Me.BxGdiCombobox1.TitleStringID = 121
        '
        'ChooseFileMultiFileListCtrl1
        '
        Me.ChooseFileMultiFileListCtrl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ChooseFileMultiFileListCtrl1.Location = New System.Drawing.Point(0, 0)
        Me.ChooseFileMultiFileListCtrl1.Name = "ChooseFileMultiFileListCtrl1"
        Me.ChooseFileMultiFileListCtrl1.Size = New System.Drawing.Size(388, 25)
        Me.ChooseFileMultiFileListCtrl1.TabIndex = 59
        Me.ChooseFileMultiFileListCtrl1.Visible = False
        '
        'FileChangeTimer
        '
        Me.FileChangeTimer.Interval = 1000
        '
        'LoadDialogBackgroundWorker
        '
        '
        'SaveDialogBackgroundWorker
        '
        '
        'ChooseFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ChooseFileMultiFileListCtrl1)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.BxGdiCombobox1)
        Me.Name = "ChooseFile"
        Me.Size = New System.Drawing.Size(388, 83)
        Me.ChecksumContextmenu.ResumeLayout(False)
        Me.OpenFileContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents BxGdiCombobox1 As Windows.Forms.BxGdiCombobox
    Friend WithEvents BrowseButton As Windows.Forms.BxGdiButton
    Friend WithEvents VShifter1 As Bridalio.Windows.Forms.Vshifter
    Friend WithEvents ChecksumContextmenu As Windows.Forms.BxWindowsFormsContextStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CopyChecksumBtn As Windows.Forms.BxToolStripMenuItem
    Friend WithEvents NoChecksumBtn As ChooseFileChksumMenuBtn
    Friend WithEvents SumChecksumBtn As ChooseFileChksumMenuBtn
    Friend WithEvents MD5ChecksumBtn As ChooseFileChksumMenuBtn
    Friend WithEvents Sha1ChecksumBtn As ChooseFileChksumMenuBtn
    Friend WithEvents CRC32ChecksumBtn As ChooseFileChksumMenuBtn
    Friend WithEvents EPT1ChecksumBtn As ChooseFileChksumMenuBtn
    Friend WithEvents ChecksumBackgroundWorker As Windows.Forms.BxBackgroundWorker
    Friend WithEvents FileTypeBackgroundWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents OpenFileContextMenu As Windows.Forms.BxWindowsFormsContextStrip
    Friend WithEvents BrowseBtn As Windows.Forms.BxToolStripMenuItem
    Friend WithEvents OpenInExplorerBtn As Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RecentFilesMenu2 As Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChksumBtn2 As Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CopyChkSumBtn2 As Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PropertiesBtn2 As Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NoChksumBtn As ChooseFileChksumMenuBtn
    Friend WithEvents SumChksumBtn As ChooseFileChksumMenuBtn
    Friend WithEvents Md5ChksumBtn As ChooseFileChksumMenuBtn
    Friend WithEvents Sha1ChksumBtn As ChooseFileChksumMenuBtn
    Friend WithEvents Crc32ChksumBtn As ChooseFileChksumMenuBtn
    Friend WithEvents Eptcrc16ChksumBtn As ChooseFileChksumMenuBtn
    Friend WithEvents FurtherInformationBtn As Windows.Forms.BxToolStripMenuItem
    Friend WithEvents MultiFileModeBtn As Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChooseFileMultiFileListCtrl1 As ChooseFileMultiFileListCtrl
    Private WithEvents FileChangeTimer As System.Windows.Forms.Timer
    Friend WithEvents ChooseFileChksumMenuBtn1 As ChooseFileChksumMenuBtn
    Friend WithEvents Sum32ChecksumButton As ChooseFileChksumMenuBtn
    Friend WithEvents LoadDialogBackgroundWorker As Windows.Forms.BxBackgroundWorker
    Friend WithEvents SaveDialogBackgroundWorker As Windows.Forms.BxBackgroundWorker
End Class
End Namespace
