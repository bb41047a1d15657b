' Exposes the application's settings through My.Settings by returning the shared
' MySettings.Default instance, so every caller reads and writes the same settings object.
Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.Bridalio.My.MySettings
            Get
                Return Global.Bridalio.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
