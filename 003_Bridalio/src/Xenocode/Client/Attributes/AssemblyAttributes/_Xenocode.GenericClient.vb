' Declares two empty attribute classes, r and u, visible only within their assembly and declaring
' no members.
Imports Bridalio
Imports Xenocode.Client.Attributes.AssemblyAttributes
Imports System.Runtime.CompilerServices

Namespace Global.Xenocode.Client.Attributes.AssemblyAttributes

#Region "Assembly Attributes"
    Friend Class r
        Inherits Attribute
    End Class
    Friend Class u
        Inherits Attribute
    End Class
#End Region

End Namespace
