' A collapsible panel of search options: checkboxes for case, direction, hidden text and whole
' word, plus a checkbox and combo that choose regular expressions or wildcards. Clicking the
' expander button or the title flips Expanded, which resizes the control between a remembered full
' height and the button's height, repaints, and raises ExpandedChanged. Changes to the algorithm
' checkbox or combo raise SearchkindChanged so a host can re-read Algorithm. The combo's texts are
' rebuilt when the localizer reports a language change. A companion designer lets the panel hold
' child controls at design time and lets its own buttons and checkboxes take clicks there.
Imports System.Windows.Forms.VisualStyles
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.Runtime.InteropServices
Imports Bridalio.Shared
Imports Bridalio.Localizer

Namespace Windows.Forms

<Designer(GetType(BxSearchDialogOptionsDesigner)), _
ToolboxItem(False)> _
Friend Class BxSearchDialogOptions
    Inherits UserControl
    Implements ILanguageObserver

    Public Event SearchkindChanged As EventHandler
    Public Event ExpandedChanged As EventHandler

    ''' <summary>
    ''' Returns FullText unless BxCheckUse is checked; then combo index 0 gives RegularExpressions
    ''' and any other index, including -1 for no selection, gives Wildcards.
    ''' </summary>
    Public ReadOnly Property Algorithm() As SearchAlgorithm
        Get
            Dim alg As SearchAlgorithm = SearchAlgorithm.FullText
            If Me.BxCheckUse.Checked Then
                If Me.ComboAlgorithm.SelectedIndex = 0 Then
                    alg = SearchAlgorithm.RegularExpressions
                Else
                    alg = SearchAlgorithm.Wildcards
                End If
            End If
            Return alg
        End Get
    End Property

    Public Property CaseSensitive() As Boolean
        Get
            Return Me.BxCheckCase.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.BxCheckCase.Checked = value
        End Set
    End Property

    Public Property SearchUp() As Boolean
        Get
            Return Me.BxCheckSearchUp.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.BxCheckSearchUp.Checked = value
        End Set
    End Property

    Public Property SearchHiddenText() As Boolean
        Get
            Return Me.BxCheckSearchHidden.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.BxCheckSearchHidden.Checked = value
        End Set
    End Property

    Public Property MatchWholeWord() As Boolean
        Get
            Return Me.BxCheckWholeWord.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.BxCheckWholeWord.Checked = value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Expanded() As Boolean
        Get
            Return Me._expanded
        End Get
        Set(ByVal value As Boolean)
            ' Assigning the current value does nothing, so no resize or event happens.
            If (value <> _expanded) Then
                Me._expanded = value
                OnExpandedChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Draws a 6-pixel minus sign at the button's centre and adds a vertical stroke when collapsed,
    ''' making a plus; for a 16x16 button the horizontal stroke runs from x=5 to x=11 at y=8.
    ''' </summary>
    Private Sub PaintExpanderButton(ByVal sender As Object, ByVal e As PaintEventArgs) Handles BtnExpander.Paint
        Dim p As System.Drawing.Point = New System.Drawing.Point((Me.BtnExpander.Width \ 2), (Me.BtnExpander.Height \ 2))

        e.Graphics.DrawLine(SystemPens.ControlText, p.X - 3, p.Y, p.X + 3, p.Y)
        If Not Me.Expanded Then e.Graphics.DrawLine(SystemPens.ControlText, p.X, p.Y - 3, p.X, p.Y + 3)
    End Sub

    Protected Overridable Sub OnExpandedChanged(ByVal e As EventArgs)
        ' MinimumSize is set before Height in both branches, because when collapsing the old
        ' minimum would otherwise stop the height from shrinking.
        If Me.Expanded Then
            MinimumSize = New System.Drawing.Size(100, Me._expandedHeight)
            Height = Me._expandedHeight
        Else
            ' The full height is saved before shrinking so the next expand can restore it.
            Me._expandedHeight = Height
            MinimumSize = New System.Drawing.Size(100, Me.BtnExpander.Height)
            Height = Me.BtnExpander.Height
        End If
        ' Passing True repaints the children too, so the expander glyph switches between plus and
        ' minus.
        Invalidate(True)

        RaiseEvent ExpandedChanged(Me, e)
    End Sub

    Private Sub BtnExpander_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnExpander.Click
        Expanded = Not Expanded
    End Sub

    Public Sub New()
        ' Forces a full repaint on resize so the group box frame drawn in OnPaint follows the new
        ' size.
        SetStyle(ControlStyles.ResizeRedraw, True)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Registers for LanguageChanged callbacks from the localizer.
        StringProvider.AddLanguageObserver(Me)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The frame is drawn only when expanded and visual styles are available, inset by 5 pixels
        ' on every side.
        If Me.Expanded AndAlso VisualStyleRenderer.IsSupported Then
            Dim renderer As New VisualStyleRenderer(VisualStyleElement.Button.GroupBox.Normal)
            Dim rect As System.Drawing.Rectangle = ClientRectangle
            rect.Inflate(-5, -5)
            renderer.DrawBackground(e.Graphics, rect)
        End If
    End Sub

    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
        With Me.ComboAlgorithm
            .BeginUpdate()
            ' Keeps the current choice across the rebuild; no selection (-1) becomes the first
            ' item.
            Dim i As Integer = Math.Max(0, .SelectedIndex)
            .Items.Clear()
            .Items.AddRange(New String() {StringProvider.Strings.SearchReplaceAndFilter.RegularExpression.RegularExpression, StringProvider.Strings.SearchReplaceAndFilter.Wildcards.WildCards})
            .SelectedIndex = i
            .EndUpdate()
        End With
    End Sub

    Private Sub BxCheckUse_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BxCheckUse.CheckStateChanged
        ' The combo is usable only while the checkbox is checked, matching how Algorithm ignores
        ' it otherwise.
        Me.ComboAlgorithm.Enabled = Me.BxCheckUse.Checked
        OnSearchKindChanged()
    End Sub

    Protected Sub OnSearchKindChanged()
        RaiseEvent SearchkindChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub ComboAlgorithm_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboAlgorithm.SelectedIndexChanged
        OnSearchKindChanged()
    End Sub

    Private Sub BxLabelTitle_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles BxLabelTitle.MouseEnter
        ' On hover the title is underlined and blue like a link; MouseLeave restores the regular
        ' font and colour.
        BxLinkLabel.ReplaceOwnFont(Me.BxLabelTitle, Me._labelFont, New Font(Me.Font, FontStyle.Underline))
        Me.BxLabelTitle.ForeColor = Color.Blue
    End Sub
    Private Sub BxLabelTitle_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles BxLabelTitle.MouseLeave
        BxLinkLabel.ReplaceOwnFont(Me.BxLabelTitle, Me._labelFont, New Font(Me.Font, FontStyle.Regular))
        Me.BxLabelTitle.ForeColor = SystemColors.ControlText
    End Sub
    ''' <summary>
    ''' Clicking the title toggles the panel just as the expander button does.
    ''' </summary>
    Private Sub BxLabelTitle_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles BxLabelTitle.MouseDown
        Expanded = Not Expanded
    End Sub

    ''' <summary>
    ''' The panel starts expanded, and _expandedHeight stays 0 until the first collapse saves a
    ''' height.
    ''' </summary>
    Private _expanded As Boolean = True
    Private _expandedHeight As Integer
    Private _labelFont As Font
End Class


<ComVisible(True)> _
Public Class BxSearchDialogOptionsDesigner
    Inherits ParentControlDesigner

    ''' <summary>
    ''' Allows any control to be dropped into the panel in the designer.
    ''' </summary>
    Public Overrides Function CanParent(ByVal control As Control) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returning True sends the mouse event to the control itself, so the expander and these
    ''' checkboxes stay clickable in design mode; the screen point is first converted to client
    ''' coordinates.
    ''' </summary>
    Protected Overrides Function GetHitTest(ByVal point As Point) As Boolean
        Dim c As BxSearchDialogOptions = TryCast(Control, BxSearchDialogOptions)
        Me.AutoResizeHandles = True
        Dim r As Rectangle, p As Point = c.PointToClient(point)

        r = c.BtnExpander.Bounds
        If r.Contains(p) Then Return True
        r = c.BxCheckCase.Bounds
        If r.Contains(p) Then Return True
        r = c.BxCheckSearchHidden.Bounds
        If r.Contains(p) Then Return True
        r = c.BxCheckSearchUp.Bounds
        If r.Contains(p) Then Return True
        r = c.BxCheckUse.Bounds
        If r.Contains(p) Then Return True
        r = c.BxCheckWholeWord.Bounds
        If r.Contains(p) Then Return True

        Return False
    End Function

    Public Overrides ReadOnly Property SelectionRules() As System.Windows.Forms.Design.SelectionRules
        Get
            ' Only moving and left or right resizing are offered, because the height is set by
            ' Expanded.
            Return System.Windows.Forms.Design.SelectionRules.Moveable Or System.Windows.Forms.Design.SelectionRules.Visible Or System.Windows.Forms.Design.SelectionRules.LeftSizeable Or System.Windows.Forms.Design.SelectionRules.RightSizeable
        End Get
    End Property
End Class

End Namespace
