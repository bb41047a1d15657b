' Stand-in for the renderers of the SandBar toolbar library (SOLNOZO.SandBar), which cannot be had.
' Written from the calls the 003 tree makes: the colour properties and Draw methods that
' Bridalio.Windows.Forms.BxSandbarRenderer and SOLNOZO.SandBar.WhidbeyRenderer override or set.
' The bars paint through these methods (see ToolBarRendererAdapter).
Imports System.Drawing.Drawing2D

Namespace Global.SOLNOZO.SandBar

    ''' <summary>Base renderer: colours and the Draw methods a bar calls while it paints.</summary>
    Public Class Office2002Renderer
        Implements IToolBarRenderer

        Public Property ToolBarGradientColor1() As Color = SystemColors.ControlLightLight
        Public Property ToolBarGradientColor2() As Color = SystemColors.Control
        Public Property BackgroundGradientColor1() As Color = SystemColors.Window
        Public Property BackgroundGradientColor2() As Color = SystemColors.Control
        Public Property BorderColor() As Color = SystemColors.ControlDark
        Public Property GrabHandleColor() As Color = SystemColors.ControlDark
        Public Property MenuBackgroundColor() As Color = SystemColors.Menu
        Public Property ActionsButtonColor1() As Color = SystemColors.ControlLight
        Public Property ActionsButtonColor2() As Color = SystemColors.ControlDark
        Friend Property HighlightColor() As Color = SystemColors.Highlight

        ''' <summary>Mixes two colours; amount 0 gives the first, 1 the second.</summary>
        Public Shared Function InterpolateColors(ByVal color1 As Color, ByVal color2 As Color, ByVal amount As Single) As Color
            Return Color.FromArgb( _
                CInt(color1.A + (CInt(color2.A) - color1.A) * amount), _
                CInt(color1.R + (CInt(color2.R) - color1.R) * amount), _
                CInt(color1.G + (CInt(color2.G) - color1.G) * amount), _
                CInt(color1.B + (CInt(color2.B) - color1.B) * amount))
        End Function

        Friend Overridable Sub DrawToolBarBackground(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean)
            If bounds.Width <= 0 OrElse bounds.Height <= 0 Then Return
            Using brush As New LinearGradientBrush(bounds, ToolBarGradientColor1, ToolBarGradientColor2, _
                If(vertical, LinearGradientMode.Horizontal, LinearGradientMode.Vertical))
                graphics.FillRectangle(brush, bounds)
            End Using
        End Sub

        Public Overridable Sub DrawButtonHighlight(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal state As DrawItemState, ByVal dropDown As Boolean)
            Dim pressed = (state And (DrawItemState.Selected Or DrawItemState.Checked)) <> 0
            Using brush As New SolidBrush(InterpolateColors(HighlightColor, Color.White, If(pressed, 0.5F, 0.75F)))
                graphics.FillRectangle(brush, bounds)
            End Using
            Using pen As New Pen(HighlightColor)
                graphics.DrawRectangle(pen, bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1)
            End Using
        End Sub

        Public Overridable Sub DrawMenuItemHighlight(ByVal graphics As Graphics, ByVal item As MenuButtonItem, ByVal bounds As Rectangle)
            DrawButtonHighlight(graphics, bounds, DrawItemState.HotLight, False)
        End Sub

        Public Overridable Sub DrawMenuSeparator(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal marginWidth As Integer, ByVal rightToLeft As Boolean)
            Dim y = bounds.Top + bounds.Height \ 2
            Using pen As New Pen(BorderColor)
                If rightToLeft Then
                    graphics.DrawLine(pen, bounds.Left, y, bounds.Right - marginWidth - 1, y)
                Else
                    graphics.DrawLine(pen, bounds.Left + marginWidth + 1, y, bounds.Right - 1, y)
                End If
            End Using
        End Sub

        Public Overridable Sub DrawMenuBackground(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal marginWidth As Integer, ByVal breakOffset As Integer, ByVal breakSize As Integer, ByVal menuDirection As MenuProjection, ByVal rightToLeft As Boolean, ByVal rightAligned As Boolean)
            Using brush As New SolidBrush(MenuBackgroundColor)
                graphics.FillRectangle(brush, bounds)
            End Using
            Using pen As New Pen(BorderColor)
                graphics.DrawRectangle(pen, bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1)
            End Using
        End Sub

        Public Overridable Sub DrawToolBarGrabHandle(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean)
            Using brush As New SolidBrush(GrabHandleColor)
                If vertical Then
                    For x = bounds.Left + 2 To bounds.Right - 3 Step 4
                        graphics.FillRectangle(brush, x, bounds.Top + bounds.Height \ 2 - 1, 2, 2)
                    Next
                Else
                    For y = bounds.Top + 2 To bounds.Bottom - 3 Step 4
                        graphics.FillRectangle(brush, bounds.Left + bounds.Width \ 2 - 1, y, 2, 2)
                    Next
                End If
            End Using
        End Sub

        Public Overridable Sub DrawMenuActionsButton(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal marginWidth As Integer, ByVal state As DrawItemState, ByVal designMode As Boolean)
            If (state And DrawItemState.HotLight) <> 0 Then DrawButtonHighlight(graphics, bounds, state, False)
        End Sub

        Public Overridable Sub DrawToolBarActionsButton(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean, ByVal chevron As Boolean, ByVal state As DrawItemState, ByVal designMode As Boolean)
            If bounds.Width <= 0 OrElse bounds.Height <= 0 Then Return
            Using brush As New LinearGradientBrush(bounds, ActionsButtonColor1, ActionsButtonColor2, LinearGradientMode.Vertical)
                graphics.FillRectangle(brush, bounds)
            End Using
        End Sub

        Public Overridable Sub DrawToolBarSeparator(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean)
            Using pen As New Pen(BorderColor)
                If vertical Then
                    graphics.DrawLine(pen, bounds.Left + 2, bounds.Top + bounds.Height \ 2, bounds.Right - 3, bounds.Top + bounds.Height \ 2)
                Else
                    graphics.DrawLine(pen, bounds.Left + bounds.Width \ 2, bounds.Top + 2, bounds.Left + bounds.Width \ 2, bounds.Bottom - 3)
                End If
            End Using
        End Sub

        Public Overridable Sub DrawStatusBarBackground(ByVal statusBar As StatusBar, ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean)
            DrawToolBarBackground(graphics, bounds, vertical)
        End Sub

        ''' <summary>
        ''' The body is empty, so status bar panels get nothing drawn by the renderer in this stub,
        ''' unlike the library's renderer, which paints the item with the font and state it is
        ''' given.
        ''' </summary>
        Protected Friend Overridable Sub DrawStatusBarItem(ByVal item As StatusBarItem, ByVal graphics As Graphics, ByVal font As Font, ByVal vertical As Boolean, ByVal state As DrawItemState)
        End Sub

        Public Overrides Function ToString() As String
            Return "Office 2002"
        End Function
    End Class

    ''' <summary>
    ''' Renderer with four colour schemes (the Windows colour schemes); the constructor applies the
    ''' one that fits the desktop. Derived renderers change the scheme colours in overrides.
    ''' </summary>
    Public Class Office2003Renderer
        Inherits Office2002Renderer

        Friend mBackgroundGradientColor1, mBackgroundGradientColor2, mToolBarGradientColor1, mToolBarGradientColor2, mGrabHandleColor, _
            mActionsButtonColor1, mActionsButtonColor2, mBorderColor, mFormCaptionBackColor, mFormCaptionForeColor, _
            mToolBarSeparatorColor, mContainerBarBorderColor, mContainerBarBackgroundColor1, mContainerBarBackgroundColor2, mContainerBarToolBarBackgroundColor, _
            mSelectedTextColor, mHighlightBorderColor, mHotGradientColor1, mHotGradientColor2, mPressedGradientColor1, _
            mPressedGradientColor2, mCheckedGradientColor1, mCheckedGradientColor2, mMenuItemHighlightColor As Color

        Public Sub New()
            If Not Application.RenderWithVisualStyles Then
                ApplyLunaOliveColors()
            Else
                ' Only "NormalColor" and "Metallic" are matched here, so any other scheme name
                ' falls to the standard colours, and olive is chosen only when visual styles are
                ' off.
                Select Case VisualStyles.VisualStyleInformation.ColorScheme
                    Case "NormalColor" : ApplyLunaBlueColors()
                    Case "Metallic" : ApplyLunaSilverColors()
                    Case Else : ApplyStandardColors()
                End Select
            End If
            ToolBarGradientColor1 = mBackgroundGradientColor2
            ToolBarGradientColor2 = mBackgroundGradientColor1
            BorderColor = mToolBarGradientColor2
            MenuBackgroundColor = mFormCaptionForeColor
            HighlightColor = mHighlightBorderColor
        End Sub

        ''' <summary>The background of a status bar: the first scheme colour.</summary>
        Public ReadOnly Property StatusBarBackgroundColor() As Color
            Get
                Return mBackgroundGradientColor1
            End Get
        End Property

        ''' <summary>Standard scheme (any other visual style).</summary>
        Friend Overridable Sub ApplyStandardColors()
            SetBaseColors()
        End Sub

        ''' <summary>Base colours of every scheme; the schemes change some of them.</summary>
        Private Sub SetBaseColors()
            mBackgroundGradientColor1 = SystemColors.Control
            mBackgroundGradientColor2 = SystemColors.ControlLightLight
            mToolBarGradientColor1 = SystemColors.ControlLightLight
            mToolBarGradientColor2 = SystemColors.ControlDark
            mGrabHandleColor = SystemColors.ControlDark
            mActionsButtonColor1 = SystemColors.ControlLight
            mActionsButtonColor2 = SystemColors.ControlDark
            mBorderColor = SystemColors.ControlDark
            mFormCaptionBackColor = SystemColors.ControlDark
            mFormCaptionForeColor = SystemColors.Window
            mToolBarSeparatorColor = SystemColors.ControlDark
            mContainerBarBorderColor = Color.Transparent
            mContainerBarBackgroundColor1 = mBackgroundGradientColor2
            mContainerBarBackgroundColor2 = mBackgroundGradientColor1
            mContainerBarToolBarBackgroundColor = mToolBarGradientColor2
            mSelectedTextColor = SystemColors.ControlText
            mHighlightBorderColor = SystemColors.Highlight
            mHotGradientColor1 = InterpolateColors(SystemColors.Highlight, SystemColors.Window, 0.7F)
            mHotGradientColor2 = mHotGradientColor1
            mPressedGradientColor1 = InterpolateColors(SystemColors.Highlight, SystemColors.Window, 0.5F)
            mPressedGradientColor2 = mPressedGradientColor1
            mCheckedGradientColor1 = InterpolateColors(SystemColors.Highlight, SystemColors.Window, 0.85F)
            mCheckedGradientColor2 = mCheckedGradientColor1
            mMenuItemHighlightColor = mHotGradientColor1
        End Sub

        ''' <summary>Olive scheme; this stand-in applies it when visual styles are off.</summary>
        Friend Overridable Sub ApplyLunaOliveColors()
            SetBaseColors()
        End Sub

        ''' <summary>Blue scheme.</summary>
        Friend Overridable Sub ApplyLunaBlueColors()
            ' Every scheme method here only calls SetBaseColors, so blue, olive, silver and
            ' standard all give the same system colours in this stub, unlike the library's
            ' Office2003Renderer, which gives each Luna scheme its own palette.
            SetBaseColors()
        End Sub

        ''' <summary>Silver scheme.</summary>
        Friend Overridable Sub ApplyLunaSilverColors()
            SetBaseColors()
        End Sub


        Public Overrides Function ToString() As String
            Return "Office 2003"
        End Function
    End Class

    ''' <summary>Renderer with the light gradients of the 2007 look; ApplySilverColors switches to grey.</summary>
    Public Class Office2007Renderer
        Inherits Office2002Renderer

        Public Property ContainerBarBackgroundColor1() As Color
        Public Property ContainerBarBackgroundColor2() As Color
        Public Property ContainerBarBorderColor() As Color
        Public Property FormCaptionBackColor() As Color
        Public Property FormCaptionForeColor() As Color

        Public Sub New()
            ToolBarGradientColor1 = Color.FromArgb(227, 239, 255)
            ToolBarGradientColor2 = Color.FromArgb(173, 209, 255)
            BackgroundGradientColor1 = Color.FromArgb(227, 239, 255)
            BackgroundGradientColor2 = Color.FromArgb(191, 219, 255)
            BorderColor = Color.FromArgb(101, 147, 207)
            ContainerBarBackgroundColor1 = BackgroundGradientColor1
            ContainerBarBackgroundColor2 = BackgroundGradientColor2
            ContainerBarBorderColor = BorderColor
            FormCaptionBackColor = Color.FromArgb(191, 219, 255)
            FormCaptionForeColor = Color.FromArgb(21, 66, 139)
            GrabHandleColor = Color.FromArgb(39, 65, 118)
            MenuBackgroundColor = Color.FromArgb(246, 246, 246)
            ActionsButtonColor1 = ToolBarGradientColor1
            ActionsButtonColor2 = ToolBarGradientColor2
            HighlightColor = Color.FromArgb(255, 189, 105)
        End Sub

        ''' <summary>Switches the colours to the silver (grey) scheme.</summary>
        Public Sub ApplySilverColors()
            ToolBarGradientColor1 = Color.FromArgb(243, 244, 250)
            ToolBarGradientColor2 = Color.FromArgb(196, 200, 212)
            BackgroundGradientColor1 = Color.FromArgb(243, 244, 250)
            BackgroundGradientColor2 = Color.FromArgb(208, 212, 221)
            BorderColor = Color.FromArgb(124, 124, 148)
            ContainerBarBackgroundColor1 = BackgroundGradientColor1
            ContainerBarBackgroundColor2 = BackgroundGradientColor2
            ContainerBarBorderColor = BorderColor
            FormCaptionBackColor = Color.FromArgb(208, 212, 221)
            FormCaptionForeColor = Color.FromArgb(76, 83, 92)
            GrabHandleColor = Color.FromArgb(84, 84, 117)
            MenuBackgroundColor = Color.FromArgb(250, 250, 250)
            ActionsButtonColor1 = ToolBarGradientColor1
            ActionsButtonColor2 = ToolBarGradientColor2
        End Sub

        Public Overrides Function ToString() As String
            Return "Office 2007"
        End Function
    End Class

End Namespace

Namespace Global.SOLNOZO.SandBar

    ''' <summary>
    ''' Lets a ToolStrip (a bar or its menus) paint through an Office2002Renderer: backgrounds,
    ''' highlights, separators, grab handles and the overflow (actions) button.
    ''' </summary>
    Friend Class ToolBarRendererAdapter
        Inherits ToolStripRenderer

        Private Const MenuMarginWidth As Integer = 24
        Private ReadOnly mRenderer As Office2002Renderer

        Private Sub New(ByVal renderer As Office2002Renderer)
            mRenderer = renderer
        End Sub

        ''' <summary>The strip renderer for a bar renderer; Nothing gives the default look.</summary>
        Friend Shared Function Create(ByVal renderer As IToolBarRenderer) As ToolStripRenderer
            Dim officeRenderer = TryCast(renderer, Office2002Renderer)
            If officeRenderer Is Nothing Then Return New ToolStripProfessionalRenderer()
            Return New ToolBarRendererAdapter(officeRenderer)
        End Function

        Private Shared Function StateOf(ByVal item As ToolStripItem) As DrawItemState
            Dim state = DrawItemState.None
            If item.Selected Then state = state Or DrawItemState.HotLight
            If item.Pressed Then state = state Or DrawItemState.Selected
            Dim button = TryCast(item, ToolStripButton)
            If button IsNot Nothing AndAlso button.Checked Then state = state Or DrawItemState.Checked
            If Not item.Enabled Then state = state Or DrawItemState.Disabled
            Return state
        End Function

        Private Shared Function IsVertical(ByVal strip As ToolStrip) As Boolean
            Return strip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
        End Function

        Protected Overrides Sub OnRenderToolStripBackground(ByVal e As ToolStripRenderEventArgs)
            Dim bounds = New Rectangle(Point.Empty, e.ToolStrip.Size)
            If TypeOf e.ToolStrip Is ToolStripDropDown Then
                mRenderer.DrawMenuBackground(e.Graphics, bounds, MenuMarginWidth, 0, 0, MenuProjection.Down, _
                    e.ToolStrip.RightToLeft = RightToLeft.Yes, False)
            ElseIf TypeOf e.ToolStrip Is StatusBar Then
                mRenderer.DrawStatusBarBackground(DirectCast(e.ToolStrip, StatusBar), e.Graphics, bounds, False)
            Else
                mRenderer.DrawToolBarBackground(e.Graphics, bounds, IsVertical(e.ToolStrip))
            End If
        End Sub

        Protected Overrides Sub OnRenderButtonBackground(ByVal e As ToolStripItemRenderEventArgs)
            Dim state = StateOf(e.Item)
            If (state And (DrawItemState.HotLight Or DrawItemState.Selected Or DrawItemState.Checked)) <> 0 Then
                mRenderer.DrawButtonHighlight(e.Graphics, New Rectangle(Point.Empty, e.Item.Size), state, False)
            End If
        End Sub

        Protected Overrides Sub OnRenderDropDownButtonBackground(ByVal e As ToolStripItemRenderEventArgs)
            Dim state = StateOf(e.Item)
            If (state And (DrawItemState.HotLight Or DrawItemState.Selected)) <> 0 Then
                mRenderer.DrawButtonHighlight(e.Graphics, New Rectangle(Point.Empty, e.Item.Size), state, True)
            End If
        End Sub

        Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As ToolStripItemRenderEventArgs)
            If Not e.Item.Selected AndAlso Not e.Item.Pressed Then Return
            Dim bounds = New Rectangle(Point.Empty, e.Item.Size)
            If e.Item.IsOnDropDown Then
                mRenderer.DrawMenuItemHighlight(e.Graphics, TryCast(e.Item.Tag, MenuButtonItem), bounds)
            Else
                mRenderer.DrawButtonHighlight(e.Graphics, bounds, StateOf(e.Item), False)
            End If
        End Sub

        Protected Overrides Sub OnRenderSeparator(ByVal e As ToolStripSeparatorRenderEventArgs)
            Dim bounds = New Rectangle(Point.Empty, e.Item.Size)
            If e.Item.IsOnDropDown Then
                mRenderer.DrawMenuSeparator(e.Graphics, bounds, MenuMarginWidth, e.Item.RightToLeft = RightToLeft.Yes)
            Else
                mRenderer.DrawToolBarSeparator(e.Graphics, bounds, e.Vertical)
            End If
        End Sub

        Protected Overrides Sub OnRenderGrip(ByVal e As ToolStripGripRenderEventArgs)
            mRenderer.DrawToolBarGrabHandle(e.Graphics, e.GripBounds, e.GripDisplayStyle = ToolStripGripDisplayStyle.Horizontal)
        End Sub

        Protected Overrides Sub OnRenderOverflowButtonBackground(ByVal e As ToolStripItemRenderEventArgs)
            mRenderer.DrawToolBarActionsButton(e.Graphics, New Rectangle(Point.Empty, e.Item.Size), IsVertical(e.ToolStrip), True, StateOf(e.Item), False)
        End Sub

        Protected Overrides Sub OnRenderLabelBackground(ByVal e As ToolStripItemRenderEventArgs)
            Dim panel = TryCast(e.Item.Tag, StatusBarItem)
            If panel IsNot Nothing Then
                mRenderer.DrawStatusBarItem(panel, e.Graphics, e.Item.Font, False, StateOf(e.Item))
            End If
        End Sub
    End Class

End Namespace
