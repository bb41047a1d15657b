Namespace Database
''' <summary>
''' The databases the program opens; DatabaseFilenames maps each to its file.
''' </summary>
Public Enum DataBaseEnum
    NotSpecified
    ChipDb
    LocalizationDb
    ProductionDb
    SettingsDb
    BusinessManager
End Enum
End Namespace
