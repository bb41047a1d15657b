Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), _
 Global.System.Runtime.InteropServices.ComVisible(True)> _
Partial Class BxSearchDialog
    Inherits BxForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ModeToolBar = New SOLNOZO.SandBar.ToolBar
        Me.ButtonQuickfind = New SOLNOZO.SandBar.ButtonItem
        Me.ButtonQuickReplace = New SOLNOZO.SandBar.ButtonItem
        Me.ExecuteButtons = New Bridalio.Windows.Forms.BxSearchDialogButtons
        Me.OptionsControl = New Bridalio.Windows.Forms.BxSearchDialogOptions
        Me.LocationControl = New Bridalio.Windows.Forms.BxSearchDialogLocation
        Me.ReplaceTextBox = New Bridalio.Windows.Forms.BxSearchDialogTextbox
        Me.SearchTextbox = New Bridalio.Windows.Forms.BxSearchDialogTextbox
        Me.SuspendLayout()
        '
        'ModeToolBar
        '
        Me.ModeToolBar.Guid = New System.Guid("13aba4d0-e0aa-45a5-bc04-43c4726e44c1")
        Me.ModeToolBar.Items.AddRange(New SOLNOZO.SandBar.ToolbarItemBase() {Me.ButtonQuickfind, Me.ButtonQuickReplace})
        Me.ModeToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ModeToolBar.Name = "ModeToolBar"
        Me.ModeToolBar.Size = New System.Drawing.Size(234, 24)
        Me.ModeToolBar.TabIndex = 5
        Me.ModeToolBar.Text = "ToolBar1"
        '
        'ButtonQuickfind
        '
        Me.ButtonQuickfind.Checked = True
        Me.ButtonQuickfind.Image = My.Resources.Resources.find
        Me.ButtonQuickfind.Text = "Quickfind"
        '
        'ButtonQuickReplace
        '
        Me.ButtonQuickReplace.BeginGroup = True
        Me.ButtonQuickReplace.Image = My.Resources.Resources.Replace2
        Me.ButtonQuickReplace.Text = "Quickreplace"
        '
        'ExecuteButtons
        '
        Me.ExecuteButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExecuteButtons.Location = New System.Drawing.Point(0, 330)
        Me.ExecuteButtons.Name = "ExecuteButtons"
        Me.ExecuteButtons.Padding = New System.Windows.Forms.Padding(5)
        Me.ExecuteButtons.ReplaceMode = False
        Me.ExecuteButtons.Size = New System.Drawing.Size(234, 36)
        Me.ExecuteButtons.TabIndex = 6
        '
        'OptionsControl
        '
        Me.OptionsControl.CaseSensitive = False
        Me.OptionsControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.OptionsControl.Location = New System.Drawing.Point(0, 159)
        Me.OptionsControl.MatchWholeWord = False
        Me.OptionsControl.MinimumSize = New System.Drawing.Size(100, 171)
        Me.OptionsControl.Name = "OptionsControl"
        Me.OptionsControl.SearchHiddenText = False
        Me.OptionsControl.SearchUp = False
        Me.OptionsControl.Size = New System.Drawing.Size(234, 171)
        Me.OptionsControl.TabIndex = 1
        '
        'LocationControl
        '
        Me.LocationControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.LocationControl.Location = New System.Drawing.Point(0, 112)
        Me.LocationControl.MinimumSize = New System.Drawing.Size(200, 47)
        Me.LocationControl.Name = "LocationControl"
        Me.LocationControl.Padding = New System.Windows.Forms.Padding(5)
        Me.LocationControl.Size = New System.Drawing.Size(234, 47)
        Me.LocationControl.TabIndex = 2
        '
        'ReplaceTextBox
        '
        Me.ReplaceTextBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.ReplaceTextBox.IsReplaceTextbox = True
        Me.ReplaceTextBox.Location = New System.Drawing.Point(0, 68)
        Me.ReplaceTextBox.Mode = Bridalio.Shared.SearchAlgorithm.FullText
        Me.ReplaceTextBox.Name = "ReplaceTextBox"
        Me.ReplaceTextBox.Padding = New System.Windows.Forms.Padding(5)
        Me.ReplaceTextBox.Size = New System.Drawing.Size(234, 44)
        Me.ReplaceTextBox.TabIndex = 3
        Me.ReplaceTextBox.Visible = False
        '
        'SearchTextbox
        '
        Me.SearchTextbox.Dock = System.Windows.Forms.DockStyle.Top
        Me.SearchTextbox.IsReplaceTextbox = False
        Me.SearchTextbox.Location = New System.Drawing.Point(0, 24)
        Me.SearchTextbox.Mode = Bridalio.Shared.SearchAlgorithm.FullText
        Me.SearchTextbox.Name = "SearchTextbox"
        Me.SearchTextbox.Padding = New System.Windows.Forms.Padding(5)
        Me.SearchTextbox.Size = New System.Drawing.Size(234, 44)
        Me.SearchTextbox.TabIndex = 4
        '
        'BxSearchDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(234, 369)
        Me.Controls.Add(Me.ExecuteButtons)
        Me.Controls.Add(Me.OptionsControl)
        Me.Controls.Add(Me.LocationControl)
        Me.Controls.Add(Me.ReplaceTextBox)
        Me.Controls.Add(Me.SearchTextbox)
        Me.Controls.Add(Me.ModeToolBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(250, 200)
        Me.Name = "BxSearchDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Search and replace"
        Me.TextStringID = 180
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ModeToolBar As SOLNOZO.SandBar.ToolBar
    Friend WithEvents ButtonQuickfind As SOLNOZO.SandBar.ButtonItem
    Friend WithEvents ButtonQuickReplace As SOLNOZO.SandBar.ButtonItem
    Private WithEvents OptionsControl As Bridalio.Windows.Forms.BxSearchDialogOptions
    Private WithEvents LocationControl As Bridalio.Windows.Forms.BxSearchDialogLocation
    Private WithEvents ReplaceTextBox As BxSearchDialogTextbox
    Private WithEvents SearchTextbox As BxSearchDialogTextbox
    Private WithEvents ExecuteButtons As BxSearchDialogButtons
End Class
End Namespace
