Imports Bridalio.Shared
Imports Bridalio.Windows.Forms
Imports Bridalio.Windows.Forms.Utilities
Imports System.ComponentModel


Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChooseFileMultiFileListCtrl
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
        Me.BxWindowsFormsContextStrip1 = New Bridalio.Windows.Forms.BxWindowsFormsContextStrip()
        Me.MultiFileModeBtn = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.BxWindowsFormsToolbar1 = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.AddBtn = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.BxToolStripLabel1 = New Bridalio.Windows.Forms.BxToolStripLabel()
        Me.BxPanel1 = New Bridalio.Windows.Forms.BxPanel()
        Me.BxWindowsFormsContextStrip1.SuspendLayout()
        Me.BxWindowsFormsToolbar1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BxWindowsFormsContextStrip1
        '
        Me.BxWindowsFormsContextStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MultiFileModeBtn})
        Me.BxWindowsFormsContextStrip1.Name = "BxWindowsFormsContextStrip1"
        Me.BxWindowsFormsContextStrip1.Size = New System.Drawing.Size(175, 26)
        '
        'MultiFileModeBtn
        '
        Me.MultiFileModeBtn.Checked = True
        Me.MultiFileModeBtn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MultiFileModeBtn.Name = "MultiFileModeBtn"
        Me.MultiFileModeBtn.Size = New System.Drawing.Size(174, 22)
        Me.MultiFileModeBtn.Text = "Multi-Datei Modus"
        Me.MultiFileModeBtn.TextStringID = 1832
        '
        'BxWindowsFormsToolbar1
        '
        Me.BxWindowsFormsToolbar1.ContextMenuStrip = Me.BxWindowsFormsContextStrip1
        Me.BxWindowsFormsToolbar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddBtn, Me.BxToolStripLabel1})
        Me.BxWindowsFormsToolbar1.Location = New System.Drawing.Point(0, 0)
        Me.BxWindowsFormsToolbar1.Name = "BxWindowsFormsToolbar1"
        Me.BxWindowsFormsToolbar1.Size = New System.Drawing.Size(377, 25)
        Me.BxWindowsFormsToolbar1.TabIndex = 1
        Me.BxWindowsFormsToolbar1.Text = "BxWindowsFormsToolbar1"
        '
        'AddBtn
        '
        Me.AddBtn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AddBtn.Image = My.Resources.Resources.add2_16x16
        Me.AddBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddBtn.Name = "AddBtn"
        Me.AddBtn.Size = New System.Drawing.Size(23, 22)
        Me.AddBtn.Text = "Hinzufügen"
        Me.AddBtn.TextStringID = 1036
        '
        'BxToolStripLabel1
        '
        Me.BxToolStripLabel1.Name = "Label"
        Me.BxToolStripLabel1.Size = New System.Drawing.Size(107, 22)
        Me.BxToolStripLabel1.Text = "Multi-Datei Modus"
        Me.BxToolStripLabel1.TextStringID = 1832
        '
        'BxPanel1
        '
        Me.BxPanel1.AutoScroll = True
        Me.BxPanel1.AutoScrollToControlEnabled = False
        Me.BxPanel1.ContextMenuStrip = Me.BxWindowsFormsContextStrip1
        Me.BxPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BxPanel1.Location = New System.Drawing.Point(0, 25)
        Me.BxPanel1.Name = "BxPanel1"
        Me.BxPanel1.Size = New System.Drawing.Size(377, 0)
        Me.BxPanel1.TabIndex = 2
        '
        'ChooseFileMultiFileListCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BxPanel1)
        Me.Controls.Add(Me.BxWindowsFormsToolbar1)
        Me.Name = "ChooseFileMultiFileListCtrl"
        Me.Size = New System.Drawing.Size(377, 25)
        Me.BxWindowsFormsContextStrip1.ResumeLayout(False)
        Me.BxWindowsFormsToolbar1.ResumeLayout(False)
        Me.BxWindowsFormsToolbar1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BxWindowsFormsContextStrip1 As Bridalio.Windows.Forms.BxWindowsFormsContextStrip
    Friend WithEvents MultiFileModeBtn As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents BxWindowsFormsToolbar1 As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents AddBtn As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents BxPanel1 As Bridalio.Windows.Forms.BxPanel
    Friend WithEvents BxToolStripLabel1 As Bridalio.Windows.Forms.BxToolStripLabel
End Class
End Namespace
