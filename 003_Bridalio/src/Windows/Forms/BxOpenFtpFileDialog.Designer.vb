Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxOpenFtpFileDialog
    Inherits System.Windows.Forms.Form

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
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxOpenFtpFileDialog))
        Me.FolderListView = New System.Windows.Forms.ListView()
        Me.NameCol = New System.Windows.Forms.ColumnHeader()
        Me.SizeCol = New System.Windows.Forms.ColumnHeader()
        Me.DateCol = New System.Windows.Forms.ColumnHeader()
        Me.PermissionCol = New System.Windows.Forms.ColumnHeader()
        Me.CurrentUriLabel = New System.Windows.Forms.Label()
        Me.ParentFolderButton = New System.Windows.Forms.Button()
        Me.NewFolderLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.OKBtn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'FolderListView
        '
        Me.FolderListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FolderListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.NameCol, Me.SizeCol, Me.DateCol, Me.PermissionCol})
        Me.FolderListView.FullRowSelect = True
        Me.FolderListView.Location = New System.Drawing.Point(12, 41)
        Me.FolderListView.MultiSelect = False
        Me.FolderListView.Name = "FolderListView"
        Me.FolderListView.Size = New System.Drawing.Size(536, 264)
        Me.FolderListView.TabIndex = 0
        Me.FolderListView.UseCompatibleStateImageBehavior = False
        Me.FolderListView.View = System.Windows.Forms.View.Details
        '
        'NameCol
        '
        Me.NameCol.Text = "Name"
        Me.NameCol.Width = 93
        '
        'SizeCol
        '
        Me.SizeCol.Text = "Größe"
        '
        'DateCol
        '
        Me.DateCol.Text = "Änderungsdatum"
        Me.DateCol.Width = 102
        '
        'PermissionCol
        '
        Me.PermissionCol.Text = "Rechte"
        Me.PermissionCol.Width = 77
        '
        'CurrentUriLabel
        '
        Me.CurrentUriLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CurrentUriLabel.AutoEllipsis = True
        Me.CurrentUriLabel.Location = New System.Drawing.Point(42, 17)
        Me.CurrentUriLabel.Name = "CurrentUriLabel"
        Me.CurrentUriLabel.Size = New System.Drawing.Size(506, 13)
        Me.CurrentUriLabel.TabIndex = 1
        Me.CurrentUriLabel.Text = "..."
        '
        'ParentFolderButton
        '
        Me.ParentFolderButton.Font = New System.Drawing.Font("Wingdings 3", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ParentFolderButton.Location = New System.Drawing.Point(12, 12)
        Me.ParentFolderButton.Name = "ParentFolderButton"
        Me.ParentFolderButton.Size = New System.Drawing.Size(24, 23)
        Me.ParentFolderButton.TabIndex = 2
        Me.ParentFolderButton.Text = "<"
        Me.ParentFolderButton.UseVisualStyleBackColor = True
        '
        'NewFolderLinkLabel
        '
        Me.NewFolderLinkLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NewFolderLinkLabel.AutoSize = True
        Me.NewFolderLinkLabel.LinkColor = System.Drawing.Color.DodgerBlue
        Me.NewFolderLinkLabel.Location = New System.Drawing.Point(12, 308)
        Me.NewFolderLinkLabel.Name = "NewFolderLinkLabel"
        Me.NewFolderLinkLabel.Size = New System.Drawing.Size(71, 13)
        Me.NewFolderLinkLabel.TabIndex = 3
        Me.NewFolderLinkLabel.TabStop = True
        Me.NewFolderLinkLabel.Text = "Neuer Ordner"
        '
        'CancelBtn
        '
        Me.CancelBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBtn.Location = New System.Drawing.Point(449, 330)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(99, 31)
        Me.CancelBtn.TabIndex = 4
        Me.CancelBtn.Text = "Abbrechen"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'OKBtn
        '
        Me.OKBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKBtn.Enabled = False
        Me.OKBtn.Location = New System.Drawing.Point(368, 330)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.Size = New System.Drawing.Size(75, 31)
        Me.OKBtn.TabIndex = 4
        Me.OKBtn.Text = "OK"
        Me.OKBtn.UseVisualStyleBackColor = True
        '
        'BxOpenFtpFileDialog
        '
        Me.AcceptButton = Me.OKBtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelBtn
        Me.ClientSize = New System.Drawing.Size(560, 373)
        Me.Controls.Add(Me.OKBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.NewFolderLinkLabel)
        Me.Controls.Add(Me.ParentFolderButton)
        Me.Controls.Add(Me.CurrentUriLabel)
        Me.Controls.Add(Me.FolderListView)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "BxOpenFtpFileDialog"
        Me.Text = "FTPBrowser"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FolderListView As System.Windows.Forms.ListView
    Friend WithEvents NameCol As System.Windows.Forms.ColumnHeader
    Friend WithEvents DateCol As System.Windows.Forms.ColumnHeader
    Friend WithEvents PermissionCol As System.Windows.Forms.ColumnHeader
    Friend WithEvents SizeCol As System.Windows.Forms.ColumnHeader
    Friend WithEvents CurrentUriLabel As System.Windows.Forms.Label
    Friend WithEvents ParentFolderButton As System.Windows.Forms.Button
    Friend WithEvents NewFolderLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents OKBtn As System.Windows.Forms.Button
End Class
End Namespace
