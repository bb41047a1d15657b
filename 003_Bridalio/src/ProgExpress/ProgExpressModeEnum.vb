Namespace Global.ProgExpress
''' <summary>
''' The pages of the main window. The values index MainForm.LogWindowCollapsed.
''' </summary>
Public Enum ProgExpressModeEnum
    NotSpecified = 0
    StartScreen = 1
    ProgramChip = 2
    CopyChip = 3
    ReadChip = 4
    ProductionMode = 5
    HexEditor = 6
    SoftwareOptions = 7
End Enum
End Namespace
