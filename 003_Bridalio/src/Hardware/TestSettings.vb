' Lets the user point the chip database at either the remembered default file or a chosen file. It
' also shows the current file paths of the chip, localization and settings databases. The
' constructor records the default path on first use. Whenever the active chip database differs
' from that default, it preselects the specific-file option. OK applies the choice and closes the
' dialog.
Imports Bridalio.Database

Namespace Hardware
Public Class TestSettings
    ''' <summary>
    ''' Shared by every instance, so it keeps the first chip database path seen even after a
    ''' specific file has been applied.
    ''' </summary>
    Public Shared ChipDatabaseDefaultPath As String

    Private Sub OkButton_ButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles OkButton.ButtonClicked
        Dim db As SqLiteDb = SqLiteDb.GetInstance(DataBaseEnum.ChipDb, False)
        Dim Path As String
        If rbnUseStandardChipDatabaseFile.Checked Then
            Path = ChipDatabaseDefaultPath
        Else
            Path = fileSpecificChipDatabase.SelectedPath
        End If
        ' A missing file leaves the database path unchanged and keeps the dialog open so the user
        ' can choose again.
        If IO.File.Exists(Path) = False Then
            MsgBox("Please choose an existing file")
            Exit Sub
        End If
        db.SetDatabaseFilePath(Path)
        Me.Close()
    End Sub

    Public Sub New()
        InitializeComponent()
        If String.IsNullOrEmpty(ChipDatabaseDefaultPath) Then
            ChipDatabaseDefaultPath = SqLiteDb.GetInstance(DataBaseEnum.ChipDb, False).DatabaseFilePath
        Else
            If SqLiteDb.GetInstance(DataBaseEnum.ChipDb, False).DatabaseFilePath <> ChipDatabaseDefaultPath Then
                rbnUseSpecificChipDatabaseFile.Checked = True
                fileSpecificChipDatabase.SelectedPath = SqLiteDb.GetInstance(DataBaseEnum.ChipDb, False).DatabaseFilePath
            End If
        End If
        lblChipDatabasePath.Text = SqLiteDb.GetInstance(DataBaseEnum.ChipDb, False).DatabaseFilePath
        lblLocalizerDatabasePath.Text = SqLiteDb.GetInstance(DataBaseEnum.LocalizationDb, False).DatabaseFilePath
        lblSettingsDatabasePath.Text = SqLiteDb.GetInstance(DataBaseEnum.SettingsDb, False).DatabaseFilePath
    End Sub

    Private Sub myCancelButton_ButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles myCancelButton.ButtonClicked
        ' us the close command for freeing mem
        Me.Close()
    End Sub
End Class
End Namespace
