' Declares an empty Project class in the ProgExpress namespace.
Imports Bridalio
Namespace Global.ProgExpress
Public Class Project

End Class
End Namespace
