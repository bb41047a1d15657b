' A headline strip docked at the top by default, whose text lives in HeadlineLabel. Headline and
' LocalizationID forward directly to that label's Text and TextStringID. BxHeadlineDesigner
' restricts how the strip can be resized on a design surface.
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports System.Drawing.Design
Imports System.Runtime.InteropServices
Namespace Windows.Forms
<Designer(GetType(BxHeadlineDesigner))>
<ComVisible(True)> _
Public Class BxHeadline

    ''' <summary>
    ''' Dock and BackColor are shadowed only to attach DefaultValue attributes, so the designer does
    ''' not serialize them while they hold those values.
    ''' </summary>
    <DefaultValue(GetType(DockStyle), "Top")>
    Public Shadows Property Dock() As System.Windows.Forms.DockStyle
        Get
            Return MyBase.Dock
        End Get
        Set(ByVal value As System.Windows.Forms.DockStyle)
            MyBase.Dock = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "White")>
    Public Shadows Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.BackColor = value
        End Set
    End Property
    <Category("Überschrift"), Description("Text der Überschrift, wenn keine Lokalisierung verwendet wird.")>
    Public Property Headline() As String
        Get
            Return HeadlineLabel.Text
        End Get
        Set(ByVal value As String)
            HeadlineLabel.Text = value
        End Set
    End Property

    <Category("Überschrift"), Description("Wählt einen lokalisierten String für die Überschrift")> <Editor(GetType(DesignerStringEditor), GetType(UITypeEditor))> <DisplayName("String ID")> <DefaultValue(-1)>
    Public Property LocalizationID() As Integer
        Get
            Return HeadlineLabel.TextStringID
        End Get
        Set(ByVal Value As Integer)
            ' The label handles the lookup itself. -1, the declared default, means no localized
            ' string.
            HeadlineLabel.TextStringID = Value
        End Set
    End Property


    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Dock = DockStyle.Top
    End Sub

End Class
End Namespace
