' Provides a menu item whose caption and shortcut-key text come from the localized string provider
' by numeric ID. Each instance registers itself as a language observer when constructed and
' unregisters when disposed, so a language switch calls LanguageChanged and reloads both texts.
' Setting either ID reloads immediately; an ID of -1 leaves the corresponding text as it was set
' directly.
Imports Bridalio.Localizer

Namespace Windows.Forms
<Runtime.InteropServices.ComVisible(True)> _
Public Class BxToolStripMenuItem
    Inherits System.Windows.Forms.ToolStripMenuItem
    Implements ILanguageObserver

    ''' <summary>
    ''' -1 means not localized and matches the DefaultValue attributes, so the designer serializes
    ''' only real IDs.
    ''' </summary>
    Private myStringID As Integer = -1
    Private myShortcutDisplayTextID As Integer = -1

    Public Sub New()
        StringProvider.AddLanguageObserver(Me)
    End Sub

    '''<summary>Setzt den Text des ToolStripMenuItem auf den hier übergebenen lokalisierten String.
    ''' </summary>
    <ComponentModel.Description("Wählt einen lokalisierten String")> _
    <ComponentModel.DisplayName("TextStringID")> _
    <ComponentModel.Editor(GetType(DesignerStringEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    <ComponentModel.DefaultValueAttribute(-1)> _
    Public Property TextStringID() As Integer
        Get
            Return Me.myStringID
        End Get
        Set(ByVal value As Integer)
            ' Reloads only on a change; the call applies the new string without waiting for a
            ' language switch.
            If value <> Me.myStringID Then
                Me.myStringID = value
                LanguageChanged(Me)
            End If
        End Set
    End Property


    ''' <summary>Setzt den Anzeigetext für das Tastaturkürzel auf den hier übergebene lokalisierten String.
    ''' </summary>
    <ComponentModel.Description("Wählt einen lokalisierten String für den die angezeigten Tastaturkürzel.")> _
    <ComponentModel.Editor(GetType(DesignerStringEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    <ComponentModel.DefaultValueAttribute(-1)> _
    Public Property ShortcutKeyDisplayStringID() As Integer
        Get
            Return Me.myShortcutDisplayTextID
        End Get
        Set(ByVal value As Integer)
            If value <> myShortcutDisplayTextID Then
                myShortcutDisplayTextID = value
                LanguageChanged(Me)
            End If
        End Set
    End Property

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The IsDisposed guard keeps a second Dispose from unregistering or disposing the base
        ' again; unregistering happens only when disposing is True, i.e. on an explicit Dispose
        ' rather than finalization.
        If Not Me.IsDisposed Then
            If disposing Then
                Localizer.StringProvider.RemoveLanguageObserver(Me)
            End If
            MyBase.Dispose(disposing)
        End If
    End Sub

    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
        ' Negative IDs skip the assignment, so unlocalized text is not overwritten; each of the
        ' two texts is handled independently.
        If Me.myStringID >= 0 Then
            Me.Text = Bridalio.Localizer.StringProvider.GetStringByID(myStringID, False)
        End If
        If Me.myShortcutDisplayTextID >= 0 Then
            Me.ShortcutKeyDisplayString = Bridalio.Localizer.StringProvider.GetStringByID(myShortcutDisplayTextID, False)
        End If
    End Sub
End Class
End Namespace
