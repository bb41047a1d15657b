Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestSettings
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
        Me.fileSpecificChipDatabase = New Bridalio.Windows.Forms.BxFileChooser
        Me.rbnUseStandardChipDatabaseFile = New Bridalio.Windows.Forms.BxRadioButton
        Me.rbnUseSpecificChipDatabaseFile = New Bridalio.Windows.Forms.BxRadioButton
        Me.lblChipDatabasePath = New Bridalio.Windows.Forms.BxLabel
        Me.myCancelButton = New Bridalio.Windows.Forms.BxGdiButton
        Me.OkButton = New Bridalio.Windows.Forms.BxGdiButton
        Me.lblLocalizerDatabasePath = New Bridalio.Windows.Forms.BxLabel
        Me.lblSettingsDatabasePath = New Bridalio.Windows.Forms.BxLabel
        Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel
        Me.SuspendLayout()
        '
        'fileSpecificChipDatabase
        '
        Me.fileSpecificChipDatabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fileSpecificChipDatabase.CheckFileExists = False
        Me.fileSpecificChipDatabase.InitialDirectory = Nothing
        Me.fileSpecificChipDatabase.Location = New System.Drawing.Point(40, 58)
        Me.fileSpecificChipDatabase.Name = "fileSpecificChipDatabase"
        Me.fileSpecificChipDatabase.SelectedPath = ""
        Me.fileSpecificChipDatabase.Size = New System.Drawing.Size(509, 21)
        Me.fileSpecificChipDatabase.Style = Bridalio.Windows.Forms.BxFileChooserStyle.ChooseFile
        Me.fileSpecificChipDatabase.TabIndex = 67
        '
        'rbnUseStandardChipDatabaseFile
        '
        Me.rbnUseStandardChipDatabaseFile.AutoSize = True
        Me.rbnUseStandardChipDatabaseFile.BackColor = System.Drawing.Color.Transparent
        Me.rbnUseStandardChipDatabaseFile.Checked = True
        Me.rbnUseStandardChipDatabaseFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rbnUseStandardChipDatabaseFile.Location = New System.Drawing.Point(12, 12)
        Me.rbnUseStandardChipDatabaseFile.Name = "rbnUseStandardChipDatabaseFile"
        Me.rbnUseStandardChipDatabaseFile.Size = New System.Drawing.Size(225, 17)
        Me.rbnUseStandardChipDatabaseFile.TabIndex = 68
        Me.rbnUseStandardChipDatabaseFile.TabStop = True
        Me.rbnUseStandardChipDatabaseFile.Text = "Chip Datenbank Standardpfad verwenden"
        Me.rbnUseStandardChipDatabaseFile.TextStringID = -1
        Me.rbnUseStandardChipDatabaseFile.TextWithColon = False
        Me.rbnUseStandardChipDatabaseFile.UseVisualStyleBackColor = False
        '
        'rbnUseSpecificChipDatabaseFile
        '
        Me.rbnUseSpecificChipDatabaseFile.AutoSize = True
        Me.rbnUseSpecificChipDatabaseFile.BackColor = System.Drawing.Color.Transparent
        Me.rbnUseSpecificChipDatabaseFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rbnUseSpecificChipDatabaseFile.Location = New System.Drawing.Point(12, 35)
        Me.rbnUseSpecificChipDatabaseFile.Name = "rbnUseSpecificChipDatabaseFile"
        Me.rbnUseSpecificChipDatabaseFile.Size = New System.Drawing.Size(203, 17)
        Me.rbnUseSpecificChipDatabaseFile.TabIndex = 69
        Me.rbnUseSpecificChipDatabaseFile.Text = "Chip Datenbank Pfad selbst festlegen"
        Me.rbnUseSpecificChipDatabaseFile.TextStringID = -1
        Me.rbnUseSpecificChipDatabaseFile.TextWithColon = False
        Me.rbnUseSpecificChipDatabaseFile.UseVisualStyleBackColor = False
        '
        'lblChipDatabasePath
        '
        Me.lblChipDatabasePath.Location = New System.Drawing.Point(12, 139)
        Me.lblChipDatabasePath.Name = "lblChipDatabasePath"
        Me.lblChipDatabasePath.Size = New System.Drawing.Size(512, 13)
        Me.lblChipDatabasePath.SkipEvents = False
        Me.lblChipDatabasePath.TabIndex = 70
        Me.lblChipDatabasePath.Text = "Pfad..."
        '
        'myCancelButton
        '
        Me.myCancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.myCancelButton.BackColor = System.Drawing.Color.Transparent
        Me.myCancelButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.myCancelButton.FakeEnabled = False
        Me.myCancelButton.Image = Nothing
        Me.myCancelButton.Location = New System.Drawing.Point(444, 192)
        Me.myCancelButton.Name = "myCancelButton"
        Me.myCancelButton.RaiseClickedOnButtonClicked = False
        Me.myCancelButton.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.myCancelButton.Size = New System.Drawing.Size(105, 30)
        Me.myCancelButton.TabIndex = 72
        Me.myCancelButton.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.myCancelButton.TextStringID = 303
        Me.myCancelButton.TextWithColon = False
        Me.myCancelButton.Title = Nothing
        Me.myCancelButton.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.BackColor = System.Drawing.Color.Transparent
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.OkButton.FakeEnabled = False
        Me.OkButton.Image = Nothing
        Me.OkButton.Location = New System.Drawing.Point(333, 192)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.RaiseClickedOnButtonClicked = False
        Me.OkButton.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.OkButton.Size = New System.Drawing.Size(105, 30)
        Me.OkButton.TabIndex = 71
        Me.OkButton.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.OkButton.TextStringID = 148
        Me.OkButton.TextWithColon = False
        Me.OkButton.Title = Nothing
        Me.OkButton.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'lblLocalizerDatabasePath
        '
        Me.lblLocalizerDatabasePath.Location = New System.Drawing.Point(12, 152)
        Me.lblLocalizerDatabasePath.Name = "lblLocalizerDatabasePath"
        Me.lblLocalizerDatabasePath.Size = New System.Drawing.Size(512, 13)
        Me.lblLocalizerDatabasePath.SkipEvents = False
        Me.lblLocalizerDatabasePath.TabIndex = 73
        Me.lblLocalizerDatabasePath.Text = "Pfad..."
        '
        'lblSettingsDatabasePath
        '
        Me.lblSettingsDatabasePath.Location = New System.Drawing.Point(12, 165)
        Me.lblSettingsDatabasePath.Name = "lblSettingsDatabasePath"
        Me.lblSettingsDatabasePath.Size = New System.Drawing.Size(512, 13)
        Me.lblSettingsDatabasePath.SkipEvents = False
        Me.lblSettingsDatabasePath.TabIndex = 74
        Me.lblSettingsDatabasePath.Text = "Pfad..."
        '
        'BxLabel2
        '
        Me.BxLabel2.Location = New System.Drawing.Point(12, 121)
        Me.BxLabel2.Name = "BxLabel2"
        Me.BxLabel2.Size = New System.Drawing.Size(512, 13)
        Me.BxLabel2.SkipEvents = False
        Me.BxLabel2.TabIndex = 75
        Me.BxLabel2.Text = "Verwendete Datenbank Dateien:"
        '
        'TestSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(561, 234)
        Me.Controls.Add(Me.BxLabel2)
        Me.Controls.Add(Me.lblSettingsDatabasePath)
        Me.Controls.Add(Me.lblLocalizerDatabasePath)
        Me.Controls.Add(Me.myCancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.lblChipDatabasePath)
        Me.Controls.Add(Me.rbnUseSpecificChipDatabaseFile)
        Me.Controls.Add(Me.rbnUseStandardChipDatabaseFile)
        Me.Controls.Add(Me.fileSpecificChipDatabase)
        Me.Name = "TestSettings"
        Me.Text = "Test and Debug Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fileSpecificChipDatabase As Bridalio.Windows.Forms.BxFileChooser
    Friend WithEvents rbnUseStandardChipDatabaseFile As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents rbnUseSpecificChipDatabaseFile As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents lblChipDatabasePath As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents myCancelButton As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents OkButton As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents lblLocalizerDatabasePath As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents lblSettingsDatabasePath As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel
End Class
End Namespace
