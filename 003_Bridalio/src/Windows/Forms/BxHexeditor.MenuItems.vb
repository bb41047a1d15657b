Option Explicit On
Option Strict On
Imports Bridalio.Shared

Namespace Windows.Forms
    Partial Public Class BxHexeditor
        Inherits System.Windows.Forms.UserControl

#Region "Menu Items"


#End Region ' Menu Items

    End Class

End Namespace
