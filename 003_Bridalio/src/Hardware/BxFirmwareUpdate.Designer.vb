Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxFirmwareUpdate
    Inherits Bridalio.Windows.Forms.BxCustomForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxFirmwareUpdate))
        Me.L_Programmer = New Bridalio.Windows.Forms.BxLabel
        Me.L_HeaderFirmware = New Bridalio.Windows.Forms.BxLabel
        Me.L_Update = New Bridalio.Windows.Forms.BxLabel
        Me.L_ProgrammerFirmware = New System.Windows.Forms.Label
        Me.L_UpdateFirmware = New System.Windows.Forms.Label
        Me.L_UpdateNotes = New Bridalio.Windows.Forms.BxLabel
        Me.L_HeaderNotes = New Bridalio.Windows.Forms.BxLabel
        Me.chkIAgree = New Bridalio.Windows.Forms.BxCheckBox
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.C_ProgrammerVersion = New System.Windows.Forms.ComboBox
        Me.PB_Progress = New Bridalio.Windows.Forms.BxPercentProgressBar
        Me.CloseBtn = New Bridalio.Windows.Forms.BxGdiButton
        Me.FlashBtn = New Bridalio.Windows.Forms.BxGdiButton
        Me.BxPanel1 = New Bridalio.Windows.Forms.BxPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cboBetaVersion = New Bridalio.Windows.Forms.BxCheckBox
        Me.btnChooseProgrammer = New Bridalio.Hardware.ChooseProgrammer
        Me.BxPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'L_Programmer
        '
        resources.ApplyResources(Me.L_Programmer, "L_Programmer")
        Me.L_Programmer.BackColor = System.Drawing.Color.Transparent
        Me.L_Programmer.Name = "L_Programmer"
        Me.L_Programmer.SkipEvents = False
        Me.L_Programmer.TextStringID = 364
        '
        'L_HeaderFirmware
        '
        Me.L_HeaderFirmware.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.L_HeaderFirmware, "L_HeaderFirmware")
        Me.L_HeaderFirmware.Name = "L_HeaderFirmware"
        Me.L_HeaderFirmware.SkipEvents = False
        Me.L_HeaderFirmware.Tag = ""
        Me.L_HeaderFirmware.TextStringID = 254
        Me.L_HeaderFirmware.TextWithColon = True
        '
        'L_Update
        '
        resources.ApplyResources(Me.L_Update, "L_Update")
        Me.L_Update.BackColor = System.Drawing.Color.Transparent
        Me.L_Update.Name = "L_Update"
        Me.L_Update.SkipEvents = False
        Me.L_Update.TextStringID = 367
        '
        'L_ProgrammerFirmware
        '
        resources.ApplyResources(Me.L_ProgrammerFirmware, "L_ProgrammerFirmware")
        Me.L_ProgrammerFirmware.BackColor = System.Drawing.Color.Transparent
        Me.L_ProgrammerFirmware.Name = "L_ProgrammerFirmware"
        '
        'L_UpdateFirmware
        '
        resources.ApplyResources(Me.L_UpdateFirmware, "L_UpdateFirmware")
        Me.L_UpdateFirmware.BackColor = System.Drawing.Color.Transparent
        Me.L_UpdateFirmware.Name = "L_UpdateFirmware"
        '
        'L_UpdateNotes
        '
        resources.ApplyResources(Me.L_UpdateNotes, "L_UpdateNotes")
        Me.L_UpdateNotes.BackColor = System.Drawing.Color.Transparent
        Me.L_UpdateNotes.Name = "L_UpdateNotes"
        Me.L_UpdateNotes.SkipEvents = False
        Me.L_UpdateNotes.TextStringID = 323
        '
        'L_HeaderNotes
        '
        Me.L_HeaderNotes.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.L_HeaderNotes, "L_HeaderNotes")
        Me.L_HeaderNotes.Name = "L_HeaderNotes"
        Me.L_HeaderNotes.SkipEvents = False
        Me.L_HeaderNotes.Tag = ""
        Me.L_HeaderNotes.TextStringID = 320
        '
        'chkIAgree
        '
        resources.ApplyResources(Me.chkIAgree, "chkIAgree")
        Me.chkIAgree.BackColor = System.Drawing.Color.Transparent
        Me.chkIAgree.Name = "chkIAgree"
        Me.chkIAgree.TextStringID = 322
        Me.chkIAgree.UseVisualStyleBackColor = False
        '
        'C_ProgrammerVersion
        '
        resources.ApplyResources(Me.C_ProgrammerVersion, "C_ProgrammerVersion")
        Me.C_ProgrammerVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_ProgrammerVersion.FormattingEnabled = True
        Me.C_ProgrammerVersion.Name = "C_ProgrammerVersion"
        '
        'PB_Progress
        '
        resources.ApplyResources(Me.PB_Progress, "PB_Progress")
        Me.PB_Progress.GrowOnly = True
        Me.PB_Progress.Name = "PB_Progress"
        Me.PB_Progress.Value = 0
        '
        'CloseBtn
        '
        resources.ApplyResources(Me.CloseBtn, "CloseBtn")
        Me.CloseBtn.BackColor = System.Drawing.Color.Transparent
        Me.CloseBtn.DialogResult = System.Windows.Forms.DialogResult.None
        Me.CloseBtn.FakeEnabled = False
        Me.CloseBtn.Image = Nothing
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.RaiseClickedOnButtonClicked = False
        Me.CloseBtn.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.CloseBtn.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.CloseBtn.TextStringID = 81
        Me.CloseBtn.TextWithColon = False
        Me.CloseBtn.Title = Nothing
        Me.CloseBtn.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'FlashBtn
        '
        resources.ApplyResources(Me.FlashBtn, "FlashBtn")
        Me.FlashBtn.BackColor = System.Drawing.Color.Transparent
        Me.FlashBtn.DialogResult = System.Windows.Forms.DialogResult.None
        Me.FlashBtn.FakeEnabled = False
        Me.FlashBtn.Image = Nothing
        Me.FlashBtn.Name = "FlashBtn"
        Me.FlashBtn.RaiseClickedOnButtonClicked = False
        Me.FlashBtn.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.FlashBtn.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.FlashBtn.TextStringID = 831
        Me.FlashBtn.TextWithColon = False
        Me.FlashBtn.Title = Nothing
        Me.FlashBtn.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'BxPanel1
        '
        Me.BxPanel1.Controls.Add(Me.C_ProgrammerVersion)
        Me.BxPanel1.Controls.Add(Me.CloseBtn)
        Me.BxPanel1.Controls.Add(Me.FlashBtn)
        Me.BxPanel1.Controls.Add(Me.PB_Progress)
        resources.ApplyResources(Me.BxPanel1, "BxPanel1")
        Me.BxPanel1.Name = "BxPanel1"
        Me.BxPanel1.PaintBackgroundGradient = False
        Me.BxPanel1.PaintTopBorder = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.cboBetaVersion)
        Me.Panel1.Controls.Add(Me.L_UpdateFirmware)
        Me.Panel1.Controls.Add(Me.L_ProgrammerFirmware)
        Me.Panel1.Controls.Add(Me.L_Update)
        Me.Panel1.Controls.Add(Me.L_Programmer)
        Me.Panel1.Controls.Add(Me.chkIAgree)
        Me.Panel1.Controls.Add(Me.L_HeaderNotes)
        Me.Panel1.Controls.Add(Me.L_UpdateNotes)
        Me.Panel1.Controls.Add(Me.L_HeaderFirmware)
        Me.Panel1.Controls.Add(Me.btnChooseProgrammer)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'cboBetaVersion
        '
        resources.ApplyResources(Me.cboBetaVersion, "cboBetaVersion")
        Me.cboBetaVersion.BackColor = System.Drawing.Color.Transparent
        Me.cboBetaVersion.Name = "cboBetaVersion"
        Me.cboBetaVersion.UseVisualStyleBackColor = False
        '
        'btnChooseProgrammer
        '
        resources.ApplyResources(Me.btnChooseProgrammer, "btnChooseProgrammer")
        Me.btnChooseProgrammer.BackColor = System.Drawing.Color.Transparent
        Me.btnChooseProgrammer.Name = "btnChooseProgrammer"
        Me.btnChooseProgrammer.RefreshButtonVisible = False
        Me.btnChooseProgrammer.SelectedBxProgrammer = Nothing
        '
        'BxFirmwareUpdate
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BxPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BxFirmwareUpdate"
        Me.BxPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnChooseProgrammer As ChooseProgrammer
    Friend WithEvents L_Programmer As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents L_HeaderFirmware As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents L_Update As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents L_ProgrammerFirmware As System.Windows.Forms.Label
    Friend WithEvents L_UpdateFirmware As System.Windows.Forms.Label
    Friend WithEvents L_UpdateNotes As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents L_HeaderNotes As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents chkIAgree As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents C_ProgrammerVersion As System.Windows.Forms.ComboBox
    Friend WithEvents PB_Progress As Bridalio.Windows.Forms.BxPercentProgressBar
    Friend WithEvents CloseBtn As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents FlashBtn As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents BxPanel1 As Bridalio.Windows.Forms.BxPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cboBetaVersion As Bridalio.Windows.Forms.BxCheckBox
End Class
End Namespace
