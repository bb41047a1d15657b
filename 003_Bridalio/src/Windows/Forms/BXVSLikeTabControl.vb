' Draws a vertical, Visual Studio–style tab strip: a column of 32-pixel page buttons on the left
' and a framed content area on the right, where the selected page's Ctrl is shown inside the
' content panel. Pages live in a private collection that links each page to this control and
' repaints or deselects as pages are added, replaced or removed. Mouse moves set a hover index
' through HitTest, and a click turns that hover index into SelectedIndex. Painting is layered as
' background, then button backgrounds, then captions. A companion designer adds an "add page" verb
' and lets design-time clicks reach the button column.
Imports System.ComponentModel.Design
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace Windows.Forms
''' <summary>
''' Eine Ersatz für das <seealso cref="TabControl"/> in VisualStudio 2008
''' </summary>
<Designer(GetType(BxVSLikeTabControlDesigner)), System.Runtime.InteropServices.ComVisible(True)> _
Partial Public Class BxVSLikeTabControl

#Region "Events"

    ''' <summary>
    ''' Wird ausgelöst, wenn sich die Seite ändert
    ''' </summary>
    Public Event SelectedIndexChanged As EventHandler

#End Region

#Region "Felder"
    ''' <summary>
    ''' Index of the shown page; -1 means none is selected, which is also the state after Clear or
    ''' after removing the selected page.
    ''' </summary>
    Private myActiveTabIndex As Integer = -1
    ''' <summary>
    ''' Index of the button under the mouse, or -1 when the pointer is over no button or has left
    ''' the control.
    ''' </summary>
    Private myhotTabpageIndex As Integer = -1

    ''' <summary>
    ''' Created with Me so that every insert, replace, remove or clear can update the page's owner
    ''' and this control's selection and drawing.
    ''' </summary>
    Private myPages As BxPropertiesTabControlPageCollection = New BxPropertiesTabControlPageCollection(Me)
#End Region

#Region "Properties"

    ''' <summary>
    ''' Enthält alle Seiten
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Pages() As Collection(Of BXVSLikeTabPage)
        Get
            Return myPages
        End Get
    End Property

    ''' <summary>
    ''' Die Seite, über der die Maus gerade ist, -1 wenn es keine Seite ist.
    ''' </summary>
    Private Property HotTabPageIndex() As Integer
        Get
            Return myhotTabpageIndex
        End Get
        Set(ByVal value As Integer)
            ' Repaints only when the hovered button actually changes, so mouse moves within one
            ' button cause no redraw.
            If value <> myhotTabpageIndex Then
                myhotTabpageIndex = value
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holt oder setzt den Index der aktuellen Seite
    ''' </summary>
    Public Property SelectedIndex() As Integer
        Get
            Return myActiveTabIndex
        End Get
        Set(ByVal value As Integer)
            ' The content panel is emptied first, so setting -1 leaves it blank. Any nonnegative
            ' value must be a valid page index because myPages(value) is read. A page whose Ctrl
            ' is Nothing still becomes selected, with an empty panel.
            If myActiveTabIndex <> value Then
                myActiveTabIndex = value

                ContentPanel.Controls.Clear()
                If myActiveTabIndex >= 0 AndAlso myPages(value).Ctrl IsNot Nothing Then
                    ContentPanel.Controls.Add(myPages(value).Ctrl)
                End If

                ' Raised only on a real change, and before the repaint is requested.
                RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
                Invalidate()
            End If
        End Set
    End Property

#End Region

#Region "Paint Background"

    Private BorderColor As Color = Color.FromArgb(255, 160, 160, 160)
    Private GradientColorLight As Color = Color.FromArgb(255, 252, 249, 243)
    Private GradientColorDark As Color = Color.FromArgb(213, 212, 209)
    Private ActiveTabColor As Color = Color.FromArgb(255, 51, 153, 255)

    Private Sub PaintBackground(ByVal e As PaintEventArgs)
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear

        ' Bottom edge of the gradient side panel: the button rows end at 4 + 32 * Count, and 48
        ' more pixels leave room for the slanted lower edge. With 3 pages this is 4 + 96 + 48 =
        ' 148.
        Dim PanelY As Integer = 4 + (32 * myPages.Count) + 48

        ' The path traces the left panel with small corner steps at the top and the full outer
        ' right and bottom edges. It then runs back up the x = 124 column to PanelY and diagonally
        ' from (122, PanelY - 3) to (3, PanelY - 40) before closing at the top left.
        Using GradiantetePanel As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
            GradiantetePanel.AddLine(1, 4, 2, 3)
            GradiantetePanel.AddLine(2, 2, 3, 1)
            GradiantetePanel.AddLine(4, 1, 5, 0)
            GradiantetePanel.AddLine(Width - 1, 0, Width - 1, Height - 1)
            GradiantetePanel.AddLine(124, Height - 1, 124, PanelY)
            GradiantetePanel.AddLine(123, PanelY - 1, 123, PanelY - 2)
            GradiantetePanel.AddLine(122, PanelY - 3, 3, PanelY - 40)
            GradiantetePanel.AddLine(2, PanelY - 41, 2, PanelY - 42)
            GradiantetePanel.AddLine(1, PanelY - 43, 1, 4)

            ' Horizontal gradient from x 0 to 124, going from light to dark, so the solid dark
            ' fill that starts at x = 124 continues it without a visible seam.
            Using pb As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(124, 0), GradientColorLight, GradientColorDark)
                e.Graphics.FillPath(pb, GradiantetePanel)
            End Using
            Using sb As New SolidBrush(GradientColorDark)
                e.Graphics.FillRectangle(sb, New Rectangle(124, 0, Width - 1, Height - 1))
            End Using
            Using bp As New Pen(BorderColor)
                e.Graphics.DrawPath(bp, GradiantetePanel)
                ' This is the content frame with a 5 px margin, starting at x = 129. ContentPanel sits
                ' at (130, 6), just inside it.
                e.Graphics.DrawRectangle(bp, New Rectangle(129, 5, Width - 5 - 129, Height - 5 - 5))
            End Using
        End Using


        ' Restored so the button and caption passes that follow draw their one-pixel lines with
        ' default settings.
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.Default
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.Default
        e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.Default
    End Sub

    Private Sub PaintButtonBackground(ByVal e As PaintEventArgs)
        ' Runs to Count inclusive because Count pages have Count + 1 separator boundaries, at y =
        ' 4 + 32 * t.
        For t As Integer = 0 To myPages.Count
            ' The light top line of a separator is left out at the top edge, at the active
            ' button's top and below the hovered button (boundary hot + 1), where the highlight
            ' boxes draw their own border.
            If t > 0 AndAlso t <> myActiveTabIndex AndAlso t <> myhotTabpageIndex + 1 Then
                Using lightbrush As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(New Point(6, 0), New Point(122, 0), Color.Transparent, GradientColorLight)
                    e.Graphics.FillRectangle(lightbrush, New Rectangle(6, 4 + (t * 32), 122, 1))
                End Using
            End If

            ' The dark line one pixel lower is skipped only at the hovered button's top boundary.
            If t <> myhotTabpageIndex Then
                Using darkbrush As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(New Point(6, 0), New Point(122, 0), GradientColorDark, Color.Gray)
                    e.Graphics.FillRectangle(darkbrush, New Rectangle(7, 4 + (t * 32) + 1, 122, 1))
                End Using
            End If
        Next

        ' The active button gets an opaque white box one pixel below its separator. The box is 129
        ' wide, so it overlaps the content frame's left edge at x = 129. It is then bordered and
        ' given a blue accent on columns 0 and 1.
        If myActiveTabIndex >= 0 AndAlso myActiveTabIndex < myPages.Count Then
            Dim BackgroundRectange As Rectangle = New Rectangle(1, 4 + (myActiveTabIndex * 32) + 1, 129, 32)
            Using background As SolidBrush = New SolidBrush(Color.White)
                e.Graphics.FillRectangle(background, BackgroundRectange)
            End Using

            Using bp As New Pen(BorderColor)
                e.Graphics.DrawRectangle(bp, BackgroundRectange)

                bp.Color = Color.FromArgb(20, ActiveTabColor)
                e.Graphics.DrawLine(bp, 0, BackgroundRectange.Y, 0, BackgroundRectange.Y + BackgroundRectange.Height)

                bp.Color = ActiveTabColor
                e.Graphics.DrawLine(bp, 0, BackgroundRectange.Y + 1, 0, BackgroundRectange.Y + BackgroundRectange.Height - 1)
                e.Graphics.DrawLine(bp, 1, BackgroundRectange.Y, 1, BackgroundRectange.Y + BackgroundRectange.Height)
            End Using
        End If

        ' Hover is drawn after the active button, so hovering the selected page lays a 100-alpha
        ' white box and a fainter accent over its white background.
        If myhotTabpageIndex >= 0 AndAlso myhotTabpageIndex < myPages.Count Then
            Dim BackgroundRectange As Rectangle = New Rectangle(1, 4 + (myhotTabpageIndex * 32) + 1, 129, 32)
            Using background As SolidBrush = New SolidBrush(Color.FromArgb(100, Color.White))
                e.Graphics.FillRectangle(background, BackgroundRectange)
            End Using

            Using bp As New Pen(BorderColor)
                e.Graphics.DrawRectangle(bp, BackgroundRectange)

                bp.Color = Color.FromArgb(10, ActiveTabColor)
                e.Graphics.DrawLine(bp, 0, BackgroundRectange.Y, 0, BackgroundRectange.Y + BackgroundRectange.Height)

                bp.Color = Color.FromArgb(100, ActiveTabColor)
                e.Graphics.DrawLine(bp, 0, BackgroundRectange.Y + 1, 0, BackgroundRectange.Y + BackgroundRectange.Height - 1)
                e.Graphics.DrawLine(bp, 1, BackgroundRectange.Y, 1, BackgroundRectange.Y + BackgroundRectange.Height)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Captions are drawn last so they stay on top of the highlight boxes. Each sits in a 116 x 34
    ''' box at x = 12 in its 32-pixel row, centred vertically and never wrapped.
    ''' </summary>
    Private Sub PaintButtonText(ByVal e As PaintEventArgs)
        Using Format As StringFormat = New StringFormat(StringFormatFlags.NoWrap)
        Format.LineAlignment = StringAlignment.Center
        Format.Alignment = StringAlignment.Near

        For t As Integer = 0 To myPages.Count - 1
            e.Graphics.DrawString(myPages(t).Text, SystemFonts.MenuFont, SystemBrushes.MenuText, New RectangleF(12, 4 + (t * 32), 116, 34), Format)
        Next
        End Using
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        PaintBackground(e)
        PaintButtonBackground(e)
        PaintButtonText(e)
    End Sub

#End Region

    Public Sub New()
        MyBase.New()
        ' ResizeRedraw is needed because the frame and side panel are computed from Width and
        ' Height. Double buffering with all painting done by the control in WM_PAINT avoids
        ' flicker from the layered passes.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        InitializeComponent()
    End Sub

#Region "Mouse-Events"

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)

        ' A point outside every button yields index -1, which clears the hover.
        HotTabPageIndex = HitTest(e.Location).Index
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)

        HotTabPageIndex = -1
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)

        ' Selection relies on the hover index stored by the last mouse move rather than on a fresh
        ' hit test, so a click with no hovered button does nothing.
        If myhotTabpageIndex <> -1 Then
            SelectedIndex = HotTabPageIndex
        End If
    End Sub
#End Region

#Region "Functions"
    ''' <summary>
    ''' Checkt ob sich Punkt auf einem Button befindet
    ''' </summary>
    ''' <param name="location">Der zu überprüfende Punkt</param>
    Public Function HitTest(ByVal location As Point) As BxPropertiesTabPageHitTestInfo
        ' Buttons are 122 x 32 rows starting at x = 6 and y = 4 + 32 * t. For example, the point
        ' (50, 70) misses row 1 (y 36 to 67) and falls in row 2 (y 68 to 99), giving index 2.
        For t As Integer = 0 To myPages.Count - 1
            Dim ButtonRectangle = New Rectangle(6, 4 + (t * 32), 122, 32)
            If ButtonRectangle.Contains(location) Then
                Return New BxPropertiesTabPageHitTestInfo(myPages(t), t)
            End If
        Next

        ' A miss is reported as a Nothing page with index -1.
        Return New BxPropertiesTabPageHitTestInfo(Nothing, -1)
    End Function
#End Region

#Region "Typvereinbarungen"
    Private Class BxPropertiesTabControlPageCollection
        Inherits Collection(Of BXVSLikeTabPage)

        Private owner As BxVSLikeTabControl

        Public Sub New(ByVal owner As BxVSLikeTabControl)
            Me.owner = owner
        End Sub

        ''' <summary>
        ''' The page is stored before its owner is set, and the control is repainted because the
        ''' button count and PanelY change.
        ''' </summary>
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As BXVSLikeTabPage)
            MyBase.InsertItem(index, item)
            item.SetOwner(owner)
            If owner IsNot Nothing Then owner.Invalidate()
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            ' Deselecting before the base removal lets the SelectedIndex setter still read a
            ' consistent list, and it clears the shown Ctrl.
            Me(index).SetOwner(Nothing)
            If owner IsNot Nothing AndAlso index = owner.SelectedIndex Then owner.SelectedIndex = -1
            MyBase.RemoveItem(index)
            ' A page removed before the active one moves the active page one index down.
            If owner IsNot Nothing AndAlso index < owner.myActiveTabIndex Then owner.myActiveTabIndex -= 1
            If owner IsNot Nothing Then owner.Invalidate()
        End Sub
        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As BXVSLikeTabPage)
            ' The outgoing page is detached before the new one is stored and attached.
            Me(index).SetOwner(Nothing)
            MyBase.SetItem(index, item)
            item.SetOwner(owner)
            If owner IsNot Nothing Then owner.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each item As BXVSLikeTabPage In Me
                item.SetOwner(Nothing)
            Next
            ' Selection is reset while the pages are still present, and only then is the list
            ' emptied.
            If owner IsNot Nothing Then owner.SelectedIndex = -1
            MyBase.ClearItems()
            If owner IsNot Nothing Then owner.Invalidate()
        End Sub
    End Class
#End Region
End Class

''' <summary>
''' Result of HitTest, pairing the page under a point with its index, or Nothing and -1 for a miss.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxPropertiesTabPageHitTestInfo
    Private myTabpage As BXVSLikeTabPage
    Private myIndex As Integer

    Public ReadOnly Property Tabpage() As BXVSLikeTabPage
        Get
            Return myTabpage
        End Get
    End Property

    Public ReadOnly Property Index() As Integer
        Get
            Return myIndex
        End Get
    End Property

    Public Sub New(ByVal tabpage As BXVSLikeTabPage, ByVal index As Integer)
        myTabpage = tabpage
        myIndex = index
    End Sub
End Class

''' <summary>
''' Designer für die PropertiesPanel
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxVSLikeTabControlDesigner
    Inherits System.Windows.Forms.Design.ControlDesigner

    ''' <summary>
    ''' Control being designed, set in Initialize.
    ''' </summary>
    Dim ctrl As BxVSLikeTabControl

    Public Overrides Sub Initialize(ByVal component As System.ComponentModel.IComponent)
        MyBase.Initialize(component)
        ctrl = TryCast(Control, BxVSLikeTabControl)
        ' The designer listens to the control's own MouseDown so that presses on buttons in the
        ' design surface can be reported as changes.
        AddHandler ctrl.MouseDown, AddressOf OnMouseDown
    End Sub

    Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
        Get
            ' A single verb, offered by the design host for this control.
            Dim Actions(0) As DesignerVerb
            Actions(0) = New DesignerVerb("Neue Seite hinzufügen", AddressOf OnAddNewPage)
            Return New DesignerVerbCollection(Actions)
        End Get
    End Property

    Private Sub OnAddNewPage(ByVal sender As Object, ByVal e As EventArgs)
        Dim NewCaption As String = InputBox("Namen für die Seite eingeben", "Neue Seite ...", "Neue Seite")
        ' A blank or all-space name cancels. InputBox returns an empty string when its dialog is
        ' cancelled, so that case also adds nothing.
        If Not String.IsNullOrEmpty(NewCaption.Trim()) Then
            ctrl.Pages.Add(New BXVSLikeTabPage(NewCaption))
            ctrl.SelectedIndex = ctrl.Pages.Count - 1
            ' Tells the design host that Pages changed, so the new page is serialized into the
            ' form's code.
            RaiseComponentChanged(TypeDescriptor.GetProperties(ctrl)("Pages"), Nothing, Nothing)
        End If
    End Sub

    Private Sub OnMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Walks 124 x 32 rows from y = 4, moving down one row per page, and reports a
        ' SelectedIndex change when the pressed row is found. The selection itself comes from the
        ' control's OnClick.
        Dim Button As Rectangle = New Rectangle(0, 4, 124, 32)
        For t As Integer = 0 To ctrl.Pages.Count - 1
            If Button.Contains(e.Location) Then
                RaiseComponentChanged(TypeDescriptor.GetProperties(ctrl)("SelectedIndex"), Nothing, Nothing)
            End If
            Button.Y += 32
        Next

    End Sub

    Protected Overrides Function GetHitTest(ByVal point As System.Drawing.Point) As Boolean
        Dim clientPoint As Point = ctrl.PointToClient(point)
        ' GetHitTest receives screen coordinates, hence PointToClient. Returning True for points
        ' in the button column lets the control receive those clicks at design time, so pages can
        ' be switched in the designer.
        Dim rect As Rectangle = New Rectangle(1, 4, 124, 32 * ctrl.Pages.Count)
        Return rect.Contains(clientPoint)
    End Function


End Class
End Namespace
