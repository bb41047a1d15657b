Namespace Global.ProgExpress
''' <summary>
''' What is loaded at start; stored as its integer value in setting slot 71 (default 0).
''' </summary>
Public Enum AutoLoadOption
    LastSettings = 0
    LastProject = 1
    SpecifiedProject = 2
End Enum
End Namespace
