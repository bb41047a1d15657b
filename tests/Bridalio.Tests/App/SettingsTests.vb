Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.SQLite
Imports Bridalio.Software

Namespace App
    ''' <summary>
    ''' Joins the App state collection because it deletes the user's settings.db3 and clears the
    ''' shared settings cache.
    ''' </summary>
    <Collection("App state")>
    Public Class SettingsTests
        Implements IDisposable

        ''' <summary>
        ''' xUnit builds a new instance for each test and disposes it afterwards. Every test
        ''' therefore starts and ends with no settings file and nothing cached, as on a first start.
        ''' </summary>
        Public Sub New()
            File.Delete(SettingsFile)
            RestartSettings()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            RestartSettings()
            File.Delete(SettingsFile)
        End Sub

        <Fact>
        Public Sub EveryTypeIsSavedToSettingsDbAndReadBackAfterARestart()
            ' The first Load creates the file. Unset values come back as defaults: an empty
            ' rectangle, and Nothing for the file list.
            Settings.Load()
            Assert.True(File.Exists(SettingsFile))
            Assert.Equal(Rectangle.Empty, Settings.ProgExpress.Windows.MainFormRectangle)
            Assert.Null(Settings.BridalioHardware.LastUsed.Files)

            Dim font As New Font("Courier New", 9.75F, FontStyle.Bold)
            Settings.ProgExpress.ReporterGUID = "guid-1"
            Settings.ProgExpress.CustomWindowDecoration = True
            Settings.ProgExpress.AutoLoadAndSave.AutoLoadOption = 2
            Settings.ProgExpress.Windows.MainFormRectangle = New Rectangle(1, 2, 300, 400)
            Settings.ProgStudio.Statistics.LastProgramStart = New Date(2020, 5, 6, 7, 8, 9)
            ' The empty string and the -1 check that edge values inside arrays survive the round
            ' trip.
            Settings.BridalioHardware.LastUsed.Files = {"a.hex", ""}
            Settings.BridalioHardware.LastUsed.ChipVariantIDs = {5, -1}
            Settings.ProgStudio.SourceEditor.Styles.NormalText = New ColoredFont(font, Color.Red, Color.White)
            Settings.ProgStudio.Surface.LastWindowState = FormWindowState.Maximized
            Settings.Save()
            ' Clearing the cache between Save and Load makes the values below come from the file,
            ' not from memory.
            RestartSettings()
            Settings.Load()

            Assert.Equal("guid-1", Settings.ProgExpress.ReporterGUID)
            Assert.True(Settings.ProgExpress.CustomWindowDecoration)
            Assert.Equal(2, Settings.ProgExpress.AutoLoadAndSave.AutoLoadOption)
            Assert.Equal(New Rectangle(1, 2, 300, 400), Settings.ProgExpress.Windows.MainFormRectangle)
            Assert.Equal(New Date(2020, 5, 6, 7, 8, 9), Settings.ProgStudio.Statistics.LastProgramStart)
            Assert.Equal({"a.hex", ""}, Settings.BridalioHardware.LastUsed.Files)
            Assert.Equal({5, -1}, Settings.BridalioHardware.LastUsed.ChipVariantIDs)
            Dim normal As ColoredFont = Settings.ProgStudio.SourceEditor.Styles.NormalText
            ' The font is compared by name, size and style, since the one read back is a new Font
            ' object.
            Assert.Equal(font.Name, normal.Font.Name)
            Assert.Equal(font.Size, normal.Font.Size)
            Assert.Equal(FontStyle.Bold, normal.Font.Style)
            ' Colours are compared by ToArgb because a named colour such as Color.Red is not equal
            ' to an unnamed colour with the same ARGB value.
            Assert.Equal(Color.Red.ToArgb(), normal.ForeColor.ToArgb())
            Assert.Equal(Color.White.ToArgb(), normal.BackColor.ToArgb())
            Assert.Equal(FormWindowState.Maximized, Settings.ProgStudio.Surface.LastWindowState)
        End Sub

        ''' <summary>
        ''' A settings file from an older export keeps the values whose type still fits, resets those
        ''' whose type changed and drops settings that no longer exist.
        ''' </summary>
        <Fact>
        Public Sub AnOlderExportResetsChangedTypesAndDropsUnknownSettings()
            Settings.Load()
            Using con As New SQLiteConnection("Data Source=" & SettingsFile)
                con.Open()
                Using cmd = con.CreateCommand()
                    ' Nummer 51 marks the file as from an older export. Setting 72 gets a text
                    ' value and setting 71 a different Type. Setting 999 is added once for each
                    ' User row.
                    cmd.CommandText = "UPDATE Exports SET Nummer = 51;" &
                        "UPDATE SettingsValue SET Value = 'kept' WHERE SettingID = 72;" &
                        "UPDATE SettingsValue SET Value = '7', Type = 0 WHERE SettingID = 71;" &
                        "INSERT INTO SettingsValue (SettingID, UserID, Value, Type) SELECT 999, UserID, 'x', 0 FROM User;"
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            RestartSettings()
            Settings.Load()

            ' Setting 72 is expected to be AutoLoadProjectPath, which keeps 'kept'. Setting 71 is
            ' expected to be AutoLoadOption, reset to 0 because its Type changed.
            Assert.Equal("kept", Settings.ProgExpress.AutoLoadAndSave.AutoLoadProjectPath)
            Assert.Equal(0, Settings.ProgExpress.AutoLoadAndSave.AutoLoadOption)
            Assert.False(RuntimeAccess.BxRuntimeAccess.SettingsLookup.ContainsKey(999))
        End Sub

        ''' <summary>
        ''' A value the user saved keeps its type, so an older export keeps the value; a settings file
        ''' that a newer export has already marked still loads, and is marked with this export again.
        ''' </summary>
        <Fact>
        Public Sub ASavedValueOutlivesAnOlderExportAndANewerExportStillLoads()
            Settings.Load()
            Settings.ProgExpress.AutoLoadAndSave.AutoLoadOption = 2
            Settings.Save()
            ' The first pass marks the file as from an older export (51), and the second adds a
            ' row from a newer one (53). After each reload the saved 2 must remain.
            For Each statement As String In {"UPDATE Exports SET Nummer = 51;", "INSERT INTO Exports (Nummer, UserID, Datum) VALUES (53, 0, datetime('now'));"}
                ' Each statement uses its own connection, closed before the settings are reloaded
                ' from the file.
                Using con As New SQLiteConnection("Data Source=" & SettingsFile)
                    con.Open()
                    Using cmd = con.CreateCommand()
                        cmd.CommandText = statement
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
                RestartSettings()
                Settings.Load()
                Assert.Equal(2, Settings.ProgExpress.AutoLoadAndSave.AutoLoadOption)
            Next
            Using con As New SQLiteConnection("Data Source=" & SettingsFile)
                con.Open()
                Using cmd = con.CreateCommand()
                    cmd.CommandText = "SELECT max(Nummer) FROM Exports"
                    ' Between the older 51 and the newer 53 this export is 52. The reload is
                    ' expected to leave 52 as the highest number, so the row with 53 does not stay
                    ' highest.
                    Assert.Equal(52L, CLng(cmd.ExecuteScalar()))
                End Using
            End Using
        End Sub
    End Class
End Namespace
