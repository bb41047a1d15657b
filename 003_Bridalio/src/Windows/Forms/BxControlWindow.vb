' Hosts a control in a tab page it creates itself, and shows or hides that page in a tab control
' given at construction. The control is docked to fill the page. Open adds the page if it is
' absent and selects it, Close removes it, and IsOpen asks the tab control whether the page is
' among its children. As a language observer, it reloads the page title from the string table by
' StringID on each language change.
Imports Bridalio.Localizer

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxControlWindow
    Implements Localizer.ILanguageObserver

    Private myStringID As Integer = -1
    Private myTabControl As System.Windows.Forms.TabControl
    Private myTabPage As System.Windows.Forms.TabPage

    <System.ComponentModel.Editor(GetType(DesignerStringEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    System.ComponentModel.Description("Wählt einen lokalisierten String"), System.ComponentModel.DisplayName("TextStringID"), _
    System.ComponentModel.DefaultValue(-1)> _
    Public Property StringID() As Integer
        Get
            Return myStringID
        End Get
        Set(ByVal value As Integer)
            ' Only stores the ID; the page title follows it at the next LanguageChanged call.
            If myStringID <> value Then
                myStringID = value
            End If
        End Set
    End Property

    Public Sub New(ByVal aTabControl As System.Windows.Forms.TabControl, ByVal aControl As System.Windows.Forms.Control)
        myTabControl = aTabControl
        aControl.Dock = System.Windows.Forms.DockStyle.Fill
        myTabPage = New System.Windows.Forms.TabPage
        myTabPage.Controls.Add(aControl)
        StringProvider.AddLanguageObserver(Me)
    End Sub

    Public Sub Open()
        ' The containment check keeps the page from being added twice; selecting it afterwards
        ' also brings an already open page to the front.
        If Not myTabControl.TabPages.Contains(myTabPage) Then
            myTabControl.TabPages.Add(myTabPage)
        End If

        myTabControl.SelectedTab = myTabPage
    End Sub

    Public Sub Close()
        If myTabControl.TabPages.Contains(myTabPage) Then
            myTabControl.TabPages.Remove(myTabPage)
        End If
    End Sub

    Public Property Text() As System.String
        Get
            Return myTabPage.Text
        End Get
        Set(ByVal Value As System.String)
            myTabPage.Text = Value
        End Set
    End Property

    Public Property ContainerImage() As System.Drawing.Image
        Get

        End Get
        Set(ByVal Value As System.Drawing.Image)

        End Set
    End Property

    Public Property Collapsed() As System.Boolean
        Get

        End Get
        Set(ByVal Value As System.Boolean)

        End Set
    End Property

    Public Property Width() As System.Int32
        Get

        End Get
        Set(ByVal Value As System.Int32)

        End Set
    End Property

    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return myTabControl.Contains(myTabPage)
        End Get
    End Property

    Public ReadOnly Property HostedControl() As System.Windows.Forms.TabPage
        Get
            Return myTabPage
        End Get
    End Property

    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        ' Replaces any Text set directly with the localized string for StringID.
        Text = StringProvider.GetStringByID(myStringID, False)
    End Sub

End Class
End Namespace
