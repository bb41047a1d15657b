' Base for editor commands: holds the owning editor in Hexeditor and rejects Nothing at
' construction, so derived Execute and Clone use it unchecked.
Imports Bridalio.Shared

Namespace Windows.Forms

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public MustInherit Class HexeditorCommandAction : Inherits BxAction

        Protected Hexeditor As BxHexeditor

        Public Sub New(ByVal owner As BxHexeditor)
            MyBase.New()
            If owner Is Nothing Then
                Throw New ArgumentNullException("owner")
            End If
            Hexeditor = owner
        End Sub

    End Class

End Namespace
