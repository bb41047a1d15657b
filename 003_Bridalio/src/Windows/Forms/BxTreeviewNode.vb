' Provides a tree node whose text is loaded from the localized string provider by ID and reloaded
' on each language change the provider reports, because every node registers itself as an observer
' when constructed.
Imports Bridalio.Localizer

Namespace Windows.Forms
<Runtime.InteropServices.ComVisible(True)> _
Public Class BxTreeviewNode
    Inherits TreeNode
    Implements ILanguageObserver
    Private mStringID As Integer = -1

    ''' <summary>Setzt den Text des TreeNodes auf den hier übergebenen lokalisierten String.
    ''' </summary>
    <ComponentModel.DefaultValue(-1)> _
    <ComponentModel.Description("Wählt einen lokalisierten String")> _
    <ComponentModel.Category("Lokalisierung")> _
    <ComponentModel.DisplayName("String ID")> _
    <ComponentModel.Editor(GetType(DesignerStringEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property TextStringID() As Integer
        Get
            Return mStringID
        End Get
        Set(ByVal value As Integer)
            If value <> mStringID Then
                mStringID = value
                LanguageChanged(Me)
            End If
        End Set
    End Property

    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
        ' Nodes not yet added to a tree are still updated; nodes whose tree view has been disposed
        ' are skipped, and a negative ID keeps the current text.
        If Me.TextStringID >= 0 AndAlso (Me.TreeView Is Nothing OrElse Me.TreeView.IsDisposed = False) Then
            Text = Bridalio.Localizer.StringProvider.GetStringByID(TextStringID, False)
        End If
    End Sub

    Public Sub New()
        StringProvider.AddLanguageObserver(Me)
    End Sub
End Class
End Namespace
