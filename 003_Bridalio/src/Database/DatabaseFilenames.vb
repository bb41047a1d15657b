Namespace Database
	''' <summary>
	''' Maps each database enum value to its file name; the constructor fills every entry, and Add
	''' throws on a repeated key, so each value appears once.
	''' </summary>
	Public Class DatabaseFilenames
		Inherits Dictionary(Of DataBaseEnum, String)
		Public Sub New()
			MyBase.New()

			Me.Add(DataBaseEnum.ChipDb, "ChipDB.db3")
			Me.Add(DataBaseEnum.LocalizationDb, "BxLocalizer.db3")
			Me.Add(DataBaseEnum.ProductionDb, "Production.db3")
			Me.Add(DataBaseEnum.SettingsDb, "BxSettings.s3db")
			Me.Add(DataBaseEnum.NotSpecified, String.Empty)
			Me.Add(DataBaseEnum.BusinessManager, "BusinessManager.db3")
		End Sub
	End Class
End Namespace
