Namespace Database
	''' <summary>
	''' Ordered list of folders to search for database files, built once in the constructor.
	''' </summary>
	Public Class SearchDirs
		Inherits Bridalio.Shared.BXIO.BxSearchDirectories

		Public Sub New()
			' On Linux or macOS the application folder is used; otherwise the common application
			' data folder.
			If Bridalio.Shared.Utitilities.BxOSInfo.IsLinuxOrMacOS Then
				Me.Add(My.Application.Info.DirectoryPath)
			Else
				Me.Add(System.Windows.Forms.Application.CommonAppDataPath)
			End If
			Me.Add(System.Windows.Forms.Application.LocalUserAppDataPath)

			' When the marker file exists in the startup folder, the Desktop and Documents
			' Databases folders and the fixed X: drive folders are left out; the paths are joined
			' with backslashes.
			If Not System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\NoBxServer.txt") Then
				Me.Add(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Databases")
				Me.Add(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Databases")
				Me.Add("X:\Softwareentwicklung\DotNet\Bridalio.Localizer\Database")
				Me.Add("X:\Softwareentwicklung\DotNet\Prog-Hardware\ChipDb")
				Me.Add("X:\Softwareentwicklung\DotNet\Prog-Settings\Database")
			End If
		End Sub
	End Class

End Namespace
