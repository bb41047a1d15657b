' Builds the localized filter string for file dialogs and caches it in shared fields, rebuilding
' it only when the cached text is empty or StringProvider.Language differs from the language it
' was built for.
Option Infer On
Option Strict On
Imports Bridalio.Localizer
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> Public Class FileDialogFilter
    Private Shared mFileDialogFilterText As String
    Private Shared mLastLanguageID As LanguageEnum

    Public Shared Function GetFileDialogFilterText() As String
        If mFileDialogFilterText = String.Empty OrElse mLastLanguageID <> StringProvider.Language Then
            UpdateLanguageCache()
            ' The language is recorded after the rebuild, so the next call with the same language
            ' returns the cached text.
            mLastLanguageID = StringProvider.Language
        End If
        Return mFileDialogFilterText
    End Function

    Private Shared Sub UpdateLanguageCache()
        ' Each entry is a localized description with its patterns in brackets, then a bar and the
        ' pattern list separated by semicolons; entries are joined by bars, so the dialog's
        ' 1-based FilterIndex 1 selects all files.
        mFileDialogFilterText = StringProvider.Strings.Files.Extensions.AllFiles & " (*.*)|*.*|" & _
                                StringProvider.Strings.Files.Extensions.BinaryFiles & " (*.bin; *._51)|*.bin;*._51|" & _
                                StringProvider.Strings.Files.Extensions.IntelHexFiles & " (*.hex; *.ihx)|*.hex;*ihx|" & _
                                StringProvider.Strings.Files.Extensions.MotorolaSRecordFiles & " (*.mhx; *.s19; *.mcd; *.tcd; *.gcc)|*.mhx;*.s19;*.mcd;*.tcd;*.gcc|" & _
                                StringProvider.Strings.Files.Extensions.StraightHexFiles & " (*.hex)|*.hex|" & _
                                StringProvider.Strings.Files.Extensions.TektronixFiles & " (*.tek)|*.tek|" & _
                                StringProvider.Strings.Files.Extensions.TektronixExtendedFiles & " (*.tek)|*.tek|" & _
                                StringProvider.Strings.Files.Extensions.JedecFiles & " (*.jed; *.jdc)|*.jed;*.jdc|" & _
                                StringProvider.Strings.Files.Extensions.ASCIISpaceFiles & " (*.asc)|*.asc|" & _
                                StringProvider.Strings.Files.Extensions.ASCIIHexDateien & " (*.asc)|*.asc"
    End Sub
End Class
End Namespace
