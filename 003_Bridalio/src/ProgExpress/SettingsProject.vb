' Copies the operator-mode lock settings from the settings provider into shared fields. AutoLock
' is not filled by GetFromSettingsProvider.
Option Explicit On
Option Strict On

Imports Bridalio
Namespace Global.ProgExpress
Public Class SettingsProject

    Public Shared LockIsActivated As Boolean
    Public Shared LockModeSelection As Boolean
    Public Shared LockByPasswordActiv As Boolean
    Public Shared LockPasswordHash As String
    Public Shared AutoLock As Boolean

    ''' <summary>
    ''' Reads four lock values. There is no matching write-back method here.
    ''' </summary>
    Public Shared Sub GetFromSettingsProvider()
        LockIsActivated = Software.Settings.ProgExpress.OperatorMode.LockIsActivated
        LockModeSelection = Software.Settings.ProgExpress.OperatorMode.LockModeSelection
        LockByPasswordActiv = Software.Settings.ProgExpress.OperatorMode.LockByPasswordActiv
        LockPasswordHash = Software.Settings.ProgExpress.OperatorMode.LockPasswordHash
    End Sub

End Class
End Namespace
