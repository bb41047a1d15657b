' Supplies themed tool strip controls. The menu bar, status bar and context strip each install a
' new BxToolStripRenderer set to the ProgExpress theme in their constructors. BxNumberBoxItem
' hosts a BxNumberBox in a tool or status strip, passes its properties straight through to the
' hosted box, and re-raises its two value events with the item as sender. BxWindowsFormsToolbar
' adds a Theme property that updates its renderer, and a ClickThrough switch that changes how a
' click activates the window.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxWindowsFormsMenubar
    Inherits MenuStrip

    Public Sub New()
        Dim Renderer As New BxToolStripRenderer()
        Renderer.Theme = BxSoftware.ProgExpress
        MyBase.Renderer = Renderer
    End Sub
End Class

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxWindowsFormsStatusbar
    Inherits StatusStrip

    Public Sub New()
        Dim Renderer As New BxToolStripRenderer()
        Renderer.Theme = BxSoftware.ProgExpress
        MyBase.Renderer = Renderer
    End Sub
End Class


''' <summary>
''' These attributes make the designer offer the item for ToolStrip and StatusStrip, with a
''' NumericUpDown icon and the name NumberBox.
''' </summary>
<DesignTimeVisible(True), ToolStripItemDesignerAvailability(ToolStripItemDesignerAvailability.ToolStrip Or ToolStripItemDesignerAvailability.StatusStrip)>
<ToolboxBitmap(GetType(NumericUpDown)), DisplayName("NumberBox")>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxNumberBoxItem
    Inherits System.Windows.Forms.ToolStripControlHost


#Region "Events"
    Public Shadows Event ValueChangedByUser As EventHandler
    Public Shadows Event ValueChanged As EventHandler
#End Region

#Region "Fields"
    Private WithEvents myNumberbox As BxNumberBox
#End Region


#Region "Properties"

    ''' <summary>
    ''' Holt oder setzt die Eingabebasis
    ''' </summary>
    ''' <remarks>Default-Wert: BxAllowedBases.Binary, BxAllowedBases.Octal, BxAllowedBases.Decimal, BxAllowedBases.Hexadecimal</remarks>
    <DefaultValue(GetType(BxAllowedNumberBase), "Binary, Octal, Decimal, Hexadecimal")>
    <Editor(GetType(BxAllowedNumberBaseTypeEditor), GetType(UITypeEditor))>
    Public Shadows Property AllowdBases() As BxAllowedNumberBase
        Get
            ' Reads and writes the hosted box directly; the item keeps no value of its own.
            Return myNumberbox.AllowedBases
        End Get
        Set(ByVal value As BxAllowedNumberBase)
            myNumberbox.AllowedBases = value
        End Set
    End Property

    ''' <summary>
    ''' Holt oder setzt den kleinsten Wert den der NumberBox erlaubt
    ''' </summary>
    <DefaultValue(-2147483648L)>
    Public Property Minimum() As Long
        Get
            Return HostedNumberbox.Minimum
        End Get
        Set(ByVal value As Long)
            HostedNumberbox.Minimum = value
        End Set
    End Property

    ''' <summary>
    ''' Holt oder setzt den größten Wert den der NumberBox erlaubt
    ''' </summary>
    <CLSCompliant(False)> <DefaultValue(ULong.MaxValue), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Maximum() As ULong
        Get
            Return HostedNumberbox.Maximum
        End Get
        Set(ByVal value As System.UInt64)
            HostedNumberbox.Maximum = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the hosted box to code but hides it from the property grid and from serialization.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property HostedNumberbox() As BxNumberBox
        Get
            Return myNumberbox
        End Get
    End Property

    ''' <summary>
    ''' Holt oder setzt den Zahlenwert im Eingabefeld
    ''' </summary>
    Public Property Value() As Long
        Get
            ' Value goes through LongValue, so it is limited to the Long range even though Maximum
            ' is a ULong.
            Return myNumberbox.LongValue
        End Get
        Set(ByVal value As Long)
            myNumberbox.LongValue = value
        End Set
    End Property

    ''' <summary>
    ''' Holt oder setzt die Basis in der die Zahlen dargestellt werden
    ''' </summary>
    Public Property NumberBase() As BxAllowedNumberBase
        Get
            Return HostedNumberbox.CurrentBase
        End Get
        Set(ByVal value As BxAllowedNumberBase)
            HostedNumberbox.CurrentBase = value
        End Set
    End Property

#End Region

    Public Sub New()
        ' The base class stores the new box as Control under the name NumberBox.
        MyBase.New(New BxNumberBox(), "NumberBox")
        ' Assigning to the WithEvents field is what connects the two Handles methods below.
        myNumberbox = Control
        ' Matches the DefaultValue on Maximum. Because Maximum is not serialized, this is the
        ' value every designed item starts with.
        myNumberbox.Maximum = ULong.MaxValue
        myNumberbox.AutoSize = True
    End Sub

#Region "Eventhandling"
    Private Sub myNumberbox_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myNumberbox.ValueChanged
        ' Re-raised with Me as sender, so handlers receive the item rather than the hosted box.
        RaiseEvent ValueChanged(Me, e)
    End Sub

    Private Sub myNumberbox_ValueChangedByUser(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles myNumberbox.ValueChangedByUser
        RaiseEvent ValueChangedByUser(Me, e)
    End Sub
#End Region
End Class

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxWindowsFormsContextStrip
    Inherits ContextMenuStrip

    Public Sub New()
        Dim Renderer As New BxToolStripRenderer()
        MyBase.Renderer = Renderer
        Renderer.Theme = BxSoftware.ProgExpress
    End Sub
End Class

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxWindowsFormsToolbar
    Inherits ToolStrip

#Region "Properties"
    ''' <summary>
    ''' True by default, so the first click on an inactive window also reaches a toolbar button.
    ''' </summary>
    Private myClickThrough As Boolean = True
    ''' <summary>
    ''' Holt oder setzt ob das Menu beim ersten Klick bedient werden kann (Muss man unabhängig vom Fensterstatus können,
    ''' muss aber standardmäßig an sein um sich wie bei "richtigen" Anwendungen zu verhalten).
    ''' </summary>
    ''' <remarks>Default-Wert: True</remarks>
    <DefaultValue(True)>
    Public Property ClickThrough() As Boolean
        Get
            Return myClickThrough
        End Get
        Set(ByVal value As Boolean)
            ' Only stored here; WndProc reads it on each WM_MOUSEACTIVATE, so a change applies
            ' from the next click on.
            If myClickThrough <> value Then
                myClickThrough = value
            End If
        End Set
    End Property


    Private _Theme As BxSoftware = BxSoftware.ProgExpress

    <DefaultValue(GetType(BxSoftware), "ProgExpress")> _
    Public Property Theme() As BxSoftware
        Get
            Return _Theme
        End Get
        Set(ByVal value As BxSoftware)
            If _Theme <> value Then
                _Theme = value
                ' DirectCast requires the renderer to still be a BxToolStripRenderer; a renderer
                ' of another type set from outside makes this throw InvalidCastException.
                DirectCast(MyBase.Renderer, BxToolStripRenderer).Theme = value
                Invalidate()
            End If
        End Set
    End Property


#End Region

    Public Sub New()
        MyBase.New()
        Dim NewRenderer As New BxToolStripRenderer()
        NewRenderer.Theme = BxSoftware.ProgExpress
        ' Uses the same theme as the _Theme default, so the field and the renderer start in step.
        MyBase.Renderer = NewRenderer
    End Sub

#Region "Mouse Clicks"

    Private Const WM_MOUSEACTIVATE As Integer = 33
    Private Const MA_ACTIVATE As Integer = 1
    Private Const MA_ACTIVATEANDEAT As Integer = 2
    Private Const MA_NOACTIVATE As Integer = 3
    Private Const MA_NOACTIVATEANDEAT As Integer = 4
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The base handler answers first, and its result is then adjusted.
        MyBase.WndProc(m)
        If myClickThrough = True AndAlso m.Msg = WM_MOUSEACTIVATE Then
            ' MA_ACTIVATEANDEAT activates the window but discards the click. Swapping in
            ' MA_ACTIVATE keeps the activation and lets the click go on to the button. Any other
            ' result is left as it is.
            If m.Result.ToInt32() = MA_ACTIVATEANDEAT Then
                ' Behält Klick-Verarbeitung bei
                m.Result = New IntPtr(MA_ACTIVATE)
            End If
        End If
    End Sub

#End Region

End Class
End Namespace
