' Display name attribute that looks up its text by numeric ID in Localizer.StringProvider on every
' read.
Imports System.ComponentModel

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class LocalizeableDisplayNameAttribute
    Inherits DisplayNameAttribute

    Private myID As Integer

    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Try
                Return Localizer.StringProvider.GetStringByID(myID, False)
            Catch ex As Exception
                ' Any lookup failure yields this fixed text instead of an exception, so the
                ' property still gets a display name.
                Return "#ERR Lokalierung ist Fehlgeschlagen"
            End Try
        End Get
    End Property

    Public Sub New(ByVal id As Integer)
        myID = id
    End Sub
End Class
End Namespace
