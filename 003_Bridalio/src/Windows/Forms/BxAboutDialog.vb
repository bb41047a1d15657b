' Shows an About dialog that fills its title and labels from application and operating-system info
' when loaded, and stores folder paths and a web address in the link labels' Tag values. One click
' handler serves every link label and opens the clicked label's Tag through the shell. Clicking
' the image panel closes the dialog.
Imports System.Configuration
Imports System.IO
Imports Bridalio.Localizer

Namespace Windows.Forms
Public Class BxAboutDialog
  ''' <summary>
  ''' Stored as ImagePanel's centered background, so clicking the image closes the dialog.
  ''' </summary>
  Public Property Image() As Image
    Get
      Return ImagePanel.BackgroundImage
    End Get
    Set(ByVal value As Image)
      ImagePanel.BackgroundImage = value
    End Set
  End Property

  Private Sub AboutDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Construct the title of the dialog box using the property values.
    Me.Text = String.Format(StringProvider.Strings.Dialogs.AboutDialog.AboutX, My.Application.Info.ProductName)
    SystemNameLabel.Text = "OS: " + My.Computer.Info.OSFullName
    SystemVersionLabel.Text = "OSVersion: " + My.Computer.Info.OSVersion
    SystemPlatformLabel.Text = "OSPlatform: " + My.Computer.Info.OSPlatform
    CopyrightLbl.Text = My.Application.Info.Copyright
    VersionLabel.Text = My.Application.Info.ProductName & " " & My.Application.Info.Version.ToString(3)

    ' Tags must be set here, before any click, because Link_Clicked reads them.
    CommonAppDataLinkLabel.Tag = Application.CommonAppDataPath
    MyAppDataFolderLinkLabel.Tag = Application.UserAppDataPath
    MySettingsFolderLinkLabel.Tag = Application.LocalUserAppDataPath
    ' Only the folder of the per-user config file is kept.
    UserConfigFolderLinkLabel.Tag = Path.GetDirectoryName(GetMySettingsPath())
    ApplicationFolderLink.Tag = Application.StartupPath
    HomepageLinkLabel.Tag = "http://www.bridalio.com"
  End Sub
  Private Function GetMySettingsPath() As String
    ' PerUserRoamingAndLocal selects the local per-user config file rather than the exe's own
    ' config.
    Return ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal).FilePath
  End Function

  Private Sub Link_Clicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles CommonAppDataLinkLabel.LinkClicked, MyAppDataFolderLinkLabel.LinkClicked, MySettingsFolderLinkLabel.LinkClicked, UserConfigFolderLinkLabel.LinkClicked, HomepageLinkLabel.LinkClicked, ApplicationFolderLink.LinkClicked
    Dim lbl As LinkLabel = TryCast(sender, LinkLabel)

    If lbl IsNot Nothing Then
      If lbl.Tag IsNot Nothing Then
        ' Process.Start passes the path or address to the shell, which opens it with its default
        ' handler.
        Process.Start(CStr(lbl.Tag))
      Else
        ' A label with no Tag falls back to opening its own text.
        Process.Start(lbl.Text)
      End If
    End If
  End Sub

  Private Sub ImagePanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImagePanel.Click
    Me.Close()
  End Sub
End Class
End Namespace
