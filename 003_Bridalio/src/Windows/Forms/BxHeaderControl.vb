' A panel that shows a title bar above a main control. A 26 px spacer docked at the top is painted
' by this class as the header: border, highlight line, gradient and title text. The rest of the
' panel is painted as a bordered body, either as one full gradient or as a gradient band over a
' solid fill, depending on the renderer's ContentGradientHeight. The control registers itself as a
' language observer, so a non-negative TitleStringID is resolved to Title both when it is set and
' on every language change. Title, TitleColor and HideHeader each invalidate only the area their
' change affects.
#Region "Import"
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports Bridalio.Shared.Utitilities
Imports System.Runtime.InteropServices
#End Region

Namespace Windows.Forms
<ComVisible(True)> _
Public Class BxHeaderControl
    Inherits Panel
    Implements Localizer.ILanguageObserver

#Region "Public Declarations"
#End Region

#Region "Members"

    ' Fields
    Private mRenderer As BxHeaderControlRenderer = New BxHeaderControlRenderer(BxHeaderControlRenderer.RendererEnum.Bridalio)
    Private mTitle As String
    Private mLeftPaintOffset As Integer = 0
    ''' <summary>
    ''' WithEvents lets mySpacerPanel_Paint handle the spacer's Paint event, so the header is drawn
    ''' on the spacer rather than on this panel.
    ''' </summary>
    Private WithEvents mySpacerPanel As BXUIComposer
    ''' <summary>
    ''' -1 means no localized title. Any value of 0 or more makes LanguageChanged replace Title with
    ''' the localized string.
    ''' </summary>
    Private myStringID As Integer = -1
    Private myTitleColor As Color = Color.FromArgb(40, 40, 40)
    Private myHideHeader As Boolean = False

#End Region

#Region "Constructor"
    Public Sub New()
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        mySpacerPanel = New BXUIComposer
        mySpacerPanel.Dock = DockStyle.Top
        mySpacerPanel.Height = 26

        Me.Controls.Add(mySpacerPanel)

        Me.DoubleBuffered = True
        Me.BackColor = Color.Transparent

        ' From here on, the Localizer calls LanguageChanged on this instance whenever the language
        ' switches.
        Localizer.StringProvider.AddLanguageObserver(Me)

    End Sub

#End Region

#Region "Methods"

    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)

        MyBase.OnControlAdded(e)

    End Sub

    ''' <summary>
    ''' Replaces every child with ctrl and the header spacer. Controls.Clear removes the spacer too,
    ''' so it has to be added again. The removed controls are not disposed, so they stay with the
    ''' caller.
    ''' </summary>
    Public Sub SetMainControl(ByVal ctrl As Control)

        Me.SuspendLayout()

        Me.Controls.Clear()

        Me.Controls.Add(ctrl)
        ' The spacer is added after ctrl so it sits later in the collection. WinForms docks it
        ' first, and a Fill-docked ctrl then takes the space below the header.
        Me.Controls.Add(mySpacerPanel)

        Me.ResumeLayout()

    End Sub

#End Region

#Region "Properties"

    Public Property Renderer() As BxHeaderControlRenderer
        Get
            Return Me.mRenderer
        End Get
        Set(ByVal value As BxHeaderControlRenderer)
            ' Nothing is ignored, so mRenderer is never null after construction and OnPaint can
            ' dereference it without checks.
            If (value IsNot Nothing) Then
                Me.mRenderer = value
            End If
        End Set
    End Property

    <Category("Lokalisierung")> <Description("Wählt einen lokalisierten String")> <Editor(GetType(DesignerStringEditor), GetType(System.Drawing.Design.UITypeEditor))> <DisplayName("String ID")> <DefaultValue(-1)>
    Public Property TitleStringID() As Integer
        Get
            Return myStringID
        End Get
        Set(ByVal Value As Integer)

            If Value <> myStringID Then
                myStringID = Value
                ' Resolves the new ID immediately instead of waiting for a language change. An ID
                ' below 0 leaves the current Title as it is.
                LanguageChanged(Me)
            End If
        End Set
    End Property

    Public Property Title() As String
        Get
            Return Me.mTitle
        End Get
        Set(ByVal value As String)
            If (mTitle <> value) Then
                mTitle = value

                ' Only the spacer is invalidated, because the title is drawn there and nowhere
                ' else.
                Me.mySpacerPanel.Invalidate()

            End If
        End Set
    End Property

    <DefaultValue(GetType(System.Drawing.Color), "40, 40, 40")>
    Public Property TitleColor() As Color
        Get
            Return myTitleColor
        End Get
        Set(ByVal value As Color)
            If myTitleColor <> value Then
                myTitleColor = value
                Me.mySpacerPanel.Invalidate()
            End If
        End Set
    End Property

    <DefaultValue(False)>
    Public Property HideHeader() As Boolean
        Get
            Return myHideHeader
        End Get
        Set(ByVal value As Boolean)
            If myHideHeader <> value Then
                myHideHeader = value
                ' Hiding the spacer also moves the body gradient's top from 26 to 0 in OnPaint, so
                ' the whole panel is invalidated.
                mySpacerPanel.Visible = Not value
                Me.Invalidate()
            End If
        End Set
    End Property


    Public Property LeftPaintOffset() As Integer
        Get
            Return Me.mLeftPaintOffset
        End Get
        Set(ByVal value As Integer)
            Me.mLeftPaintOffset = value
        End Set
    End Property

#End Region

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        ' Draw Border
        e.Graphics.DrawRectangle(Me.mRenderer.BorderPen, Me.mLeftPaintOffset, 0, Me.Width - 1 - Me.mLeftPaintOffset, Me.Height - 1)

        ' Draw Gradient

        If mRenderer.ContentGradientHeight = 0 Then
            ' With a ContentGradientHeight of 0, one gradient covers the body from just under the
            ' header, or from the top when the header is hidden, down to the bottom edge.
            Dim gradientTop As Integer = If(HideHeader, 0, 26)
            Dim GradientRectangle As New Rectangle(Me.mLeftPaintOffset, gradientTop, Me.Width - 1 - Me.mLeftPaintOffset, Me.Height - 1 - gradientTop)
            ' LinearGradientBrush throws on an empty rectangle, so a panel no taller than the
            ' header skips the fill.
            If GradientRectangle.Height > 0 Then
                Using b As New LinearGradientBrush(GradientRectangle, Me.mRenderer.ColorContentGradientTop, Me.mRenderer.ColorContentGradientBottom, LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(b, GradientRectangle)
                End Using
            End If
        Else
            ' Banded mode: a gradient of ContentGradientHeight starts at y = 25, overlapping the
            ' header by one row. With the Bridalio renderer's height of 192, the band covers y =
            ' 25 to 217.
            Dim GradientRectangle As New Rectangle(Me.mLeftPaintOffset, 25, Me.Width - 1 - Me.mLeftPaintOffset, mRenderer.ContentGradientHeight)
            If HideHeader = True Then
                GradientRectangle.Y = 0
            End If
            Using b As New LinearGradientBrush(GradientRectangle, Me.mRenderer.ColorContentGradientTop, Me.mRenderer.ColorContentGradientBottom, LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(b, GradientRectangle)
            End Using

            ' Below the band, the remaining height is filled with the band's bottom color, so the
            ' body continues without a seam.
            GradientRectangle = New Rectangle(Me.mLeftPaintOffset, GradientRectangle.Bottom, Me.Width - 1 - Me.mLeftPaintOffset, Me.Height - GradientRectangle.Bottom)
            Using b As New SolidBrush(mRenderer.ColorContentGradientBottom)
                e.Graphics.FillRectangle(b, GradientRectangle)
            End Using

        End If

        If Me.mLeftPaintOffset > 0 Then
            Dim cutOutArea As New Rectangle(0, 0, Me.mLeftPaintOffset, Me.Height)
            e.Graphics.ExcludeClip(cutOutArea)
        End If

    End Sub

    ''' <summary>
    ''' Left empty so the default background erase does not run. OnPaint alone draws the body.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)

    End Sub

    Dim oldRec As Rectangle

    Protected Overrides Sub OnResize(ByVal eventargs As System.EventArgs)
        MyBase.OnResize(eventargs)

        oldRec = New Rectangle(Me.ClientRectangle.Right - 2, 0, 2, Me.ClientRectangle.Height)

        Me.Invalidate()

        ' The spacer's painting uses this panel's Width, not its own, so it must be redrawn
        ' whenever the panel resizes.
        Me.mySpacerPanel.Invalidate()

    End Sub

    Private Sub mySpacerPanel_Paint(sender As Object, e As PaintEventArgs) Handles mySpacerPanel.Paint

        e.Graphics.DrawRectangle(Me.mRenderer.BorderPen, Me.mLeftPaintOffset, 0, Me.Width - 1 - Me.mLeftPaintOffset, Me.Height - 1)


        ' Draw Inner Highlight (2nd border)
        Using highlightPen As New Pen(Color.White, 1)
            e.Graphics.DrawLine(highlightPen, Me.mLeftPaintOffset + 1, 1, Me.Width - 2, 1)
        End Using

        ' Draw Header Area
        Dim GradientRectangle As New Rectangle(Me.mLeftPaintOffset + 1, 2, Me.Width - 2 - Me.mLeftPaintOffset, 24)

        If GradientRectangle.Width > 0 And GradientRectangle.Height > 0 Then

            Using headerGradientBrush As New LinearGradientBrush(GradientRectangle, Me.mRenderer.ColorHeaderGradientBottom, Me.mRenderer.ColorHeaderGradientTop, LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(headerGradientBrush, GradientRectangle)
            End Using
        End If


        ' Draw Text
        If BxOSInfo.IsWindowsVistaOrBetter() Then
            ' From Vista on, the title is drawn with GDI TextRenderer. Older systems use GDI+
            ' DrawString. Both draw at (LeftPaintOffset + 4, 4) in TitleColor.
            System.Windows.Forms.TextRenderer.DrawText(e.Graphics, Me.Title, Me.mRenderer.TitleFont, New Point(Me.mLeftPaintOffset + 4, 4), Me.TitleColor, Color.Transparent)
        Else
            Using textBrush As New SolidBrush(Me.TitleColor)
                e.Graphics.DrawString(Me.Title, Me.mRenderer.TitleFont, textBrush, Me.mLeftPaintOffset + 4, 4)
            End Using
        End If

    End Sub


    ''' <summary>
    ''' Called by the Localizer on a language change and by the TitleStringID setter. Title is only
    ''' replaced for an ID of 0 or more, and its setter then repaints the header if the text
    ''' differs.
    ''' </summary>
    Public Sub LanguageChanged(sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged

        If TitleStringID >= 0 Then
            Title = Localizer.StringProvider.GetStringByID(TitleStringID, False)
        End If
    End Sub
End Class
End Namespace
