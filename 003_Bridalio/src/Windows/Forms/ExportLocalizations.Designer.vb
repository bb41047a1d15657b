Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportLocalizations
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
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboSoftware = New System.Windows.Forms.ComboBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboLanguage = New System.Windows.Forms.ComboBox()
        Me.rbnExportMissingLocalizations = New System.Windows.Forms.RadioButton()
        Me.rbnExportAllLocalizations = New System.Windows.Forms.RadioButton()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.grdExport = New Bridalio.Windows.Forms.FastGrid()
        Me.SuspendLayout()
        '
        'cboSoftware
        '
        Me.cboSoftware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSoftware.FormattingEnabled = True
        Me.cboSoftware.Location = New System.Drawing.Point(12, 25)
        Me.cboSoftware.Name = "cboSoftware"
        Me.cboSoftware.Size = New System.Drawing.Size(818, 21)
        Me.cboSoftware.TabIndex = 7
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(755, 483)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnStart
        '
        Me.btnStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStart.Location = New System.Drawing.Point(674, 483)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(75, 23)
        Me.btnStart.TabIndex = 4
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Software:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Language:"
        '
        'cboLanguage
        '
        Me.cboLanguage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLanguage.FormattingEnabled = True
        Me.cboLanguage.Location = New System.Drawing.Point(12, 65)
        Me.cboLanguage.Name = "cboLanguage"
        Me.cboLanguage.Size = New System.Drawing.Size(818, 21)
        Me.cboLanguage.TabIndex = 9
        '
        'rbnExportMissingLocalizations
        '
        Me.rbnExportMissingLocalizations.AutoSize = True
        Me.rbnExportMissingLocalizations.Checked = True
        Me.rbnExportMissingLocalizations.Location = New System.Drawing.Point(15, 92)
        Me.rbnExportMissingLocalizations.Name = "rbnExportMissingLocalizations"
        Me.rbnExportMissingLocalizations.Size = New System.Drawing.Size(174, 17)
        Me.rbnExportMissingLocalizations.TabIndex = 11
        Me.rbnExportMissingLocalizations.TabStop = True
        Me.rbnExportMissingLocalizations.Text = "Export only missing localizations"
        Me.rbnExportMissingLocalizations.UseVisualStyleBackColor = True
        '
        'rbnExportAllLocalizations
        '
        Me.rbnExportAllLocalizations.AutoSize = True
        Me.rbnExportAllLocalizations.Location = New System.Drawing.Point(15, 115)
        Me.rbnExportAllLocalizations.Name = "rbnExportAllLocalizations"
        Me.rbnExportAllLocalizations.Size = New System.Drawing.Size(128, 17)
        Me.rbnExportAllLocalizations.TabIndex = 12
        Me.rbnExportAllLocalizations.Text = "Export all localizations"
        Me.rbnExportAllLocalizations.UseVisualStyleBackColor = True
        '
        'lblResult
        '
        Me.lblResult.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblResult.AutoSize = True
        Me.lblResult.Location = New System.Drawing.Point(12, 480)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(40, 13)
        Me.lblResult.TabIndex = 14
        Me.lblResult.Text = "Result:"
        '
        'grdExport
        '
        Me.grdExport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdExport.BackColor = System.Drawing.SystemColors.Window
        Me.grdExport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.grdExport.HotColumn = Nothing
        Me.grdExport.HotRow = Nothing
        Me.grdExport.HotTracking = False
        Me.grdExport.ImageList = Nothing
        Me.grdExport.Location = New System.Drawing.Point(12, 138)
        Me.grdExport.Name = "grdExport"
        Me.grdExport.NormalDragDrop = False
        Me.grdExport.Readonly = False
        Me.grdExport.RowResizing = False
        Me.grdExport.Size = New System.Drawing.Size(818, 339)
        Me.grdExport.TabIndex = 13
        Me.grdExport.TopRow = Nothing
        Me.grdExport.UserDragDrop = False
        '
        'ExportLocalizations
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(842, 518)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.grdExport)
        Me.Controls.Add(Me.rbnExportAllLocalizations)
        Me.Controls.Add(Me.rbnExportMissingLocalizations)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboLanguage)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboSoftware)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnStart)
        Me.Name = "ExportLocalizations"
        Me.Text = "Export Localizations"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboSoftware As System.Windows.Forms.ComboBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents rbnExportMissingLocalizations As System.Windows.Forms.RadioButton
    Friend WithEvents rbnExportAllLocalizations As System.Windows.Forms.RadioButton
    Friend WithEvents grdExport As Bridalio.Windows.Forms.FastGrid
    Friend WithEvents lblResult As System.Windows.Forms.Label
End Class
End Namespace
