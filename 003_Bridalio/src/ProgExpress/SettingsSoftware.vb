Imports Bridalio
Imports Bridalio.Shared
Imports Bridalio.Hardware
Imports Bridalio.Software

Namespace Global.ProgExpress
Public Class SettingsSoftware

#Region " Settings - Classes "

    Public Shared AutoLoad As AutoLoadOption
    Public Shared AutoLoadProjectPath As String
    Public Shared AutoSaveProject As Boolean
    Public Shared AutomaticSoftwareUpdates As Boolean

    Private Shared myCustomWindowDecoration As Boolean
    ''' <summary>
    ''' Plain wrapper over myCustomWindowDecoration, with no extra logic in either accessor.
    ''' </summary>
    Public Shared Property CustomWindowDecoration As Boolean
        Get
            Return myCustomWindowDecoration
        End Get
        Set(value As Boolean)
            myCustomWindowDecoration = value
        End Set
    End Property


    Public Shared LanguageString As String

#End Region

    Public Shared Sub SendToSettingsProvider()
        ' The enum is stored as its integer value, and GetFromSettingsProvider converts it back
        ' with CType.
        Settings.ProgExpress.AutoLoadAndSave.AutoLoadOption = CInt(AutoLoad)
        Settings.ProgExpress.AutoLoadAndSave.AutoLoadProjectPath = AutoLoadProjectPath
        Settings.ProgExpress.AutoLoadAndSave.AutoSaveProject = AutoSaveProject
        Settings.ProgExpress.Other.WorkDirectoryUsed = GlobalProgrammerSettings.WorkDirectoryUsed
        Settings.ProgExpress.Other.WorkDirectoryPath = GlobalProgrammerSettings.WorkDirectoryPath
        Settings.ProgExpress.Other.AutomaticSoftwareUpdates = AutomaticSoftwareUpdates
        Settings.ProgExpress.CustomWindowDecoration = CustomWindowDecoration
        Settings.ProgExpress.Other.Language = LanguageString
    End Sub

    Public Shared Sub GetFromSettingsProvider()
        AutoLoad = CType(Settings.ProgExpress.AutoLoadAndSave.AutoLoadOption, AutoLoadOption)
        AutoLoadProjectPath = Settings.ProgExpress.AutoLoadAndSave.AutoLoadProjectPath
        AutoSaveProject = Settings.ProgExpress.AutoLoadAndSave.AutoSaveProject
        CustomWindowDecoration = Settings.ProgExpress.CustomWindowDecoration
        GlobalProgrammerSettings.WorkDirectoryUsed = Settings.ProgExpress.Other.WorkDirectoryUsed
        GlobalProgrammerSettings.WorkDirectoryPath = Settings.ProgExpress.Other.WorkDirectoryPath
        AutomaticSoftwareUpdates = Settings.ProgExpress.Other.AutomaticSoftwareUpdates
        Dim ReporterGUID = Settings.ProgExpress.ReporterGUID
        ' The GUID is generated only when the stored value is missing or empty and is saved at
        ' once, so later loads reuse it. The "N" format gives 32 hex digits without hyphens.
        If String.IsNullOrEmpty(ReporterGUID) Then
            ReporterGUID = Guid.NewGuid().ToString("N")
            Settings.ProgExpress.ReporterGUID = ReporterGUID
        End If
        ' The GUID is shared with the report component on every load, whether freshly created or
        ' read from settings.
        Bridalio.Shared.Web.BxReport.ReporterGUID = ReporterGUID
        LanguageString = Settings.ProgExpress.Other.Language


    End Sub

End Class
End Namespace
