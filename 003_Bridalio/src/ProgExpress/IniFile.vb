' Declares an empty IniFile class in the ProgExpress namespace.
Imports Bridalio
Namespace Global.ProgExpress
Public Class IniFile
End Class
End Namespace
