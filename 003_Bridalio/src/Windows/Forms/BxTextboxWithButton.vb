' Combines a text box and a button into one control, with the child controls coming from the
' designer-generated part of the class. It exposes the inner text box's Text and TextChanged, and
' the button's image, tooltip and click, as its own members. Its events are raised with this
' control as sender, and focus is passed on to the text box. A nested panel paints a white,
' bordered background, and the designer class allows resizing only in width.
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports System.Runtime.InteropServices

Namespace Windows.Forms

    <Designer(GetType(BxTextboxWithButtonDesigner))> _
    <DefaultEvent("TextChanged")> _
    <ComVisible(True)> _
    Partial Public Class BxTextboxWithButton

        ''' <summary>
        ''' Panel that paints its own white background and a button-style border from
        ''' ProgExpressRenderer. The styles set in its constructor make it repaint fully on each
        ''' resize, with double buffering.
        ''' </summary>
        Private Class PanelWithBorder
            Inherits Panel

            Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
                e.Graphics.FillRectangle(Brushes.White, Me.ClientRectangle)
                Dim aRect As Rectangle = Me.ClientRectangle
                ' Shrinking by one pixel keeps the right and bottom border lines inside the client
                ' area.
                aRect.Height -= 1
                aRect.Width -= 1

                ProgExpressRenderer.GetInstance().PaintButtonBorder(e, aRect, BxState.Normal)
            End Sub

            Public Sub New()
                SetStyle(ControlStyles.ResizeRedraw, True)
                SetStyle(ControlStyles.AllPaintingInWmPaint, True)
                SetStyle(ControlStyles.UserPaint, True)
                SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

            End Sub

        End Class

        <Category("Action")> _
        Public Event ButtonClicked As EventHandler
        ''' <summary>
        ''' Hides the inherited TextChanged; it is raised from MainTextbox.TextChanged, so
        ''' subscribers see edits made in the inner box.
        ''' </summary>
        <Browsable(True)> _
        Public Shadows Event TextChanged As EventHandler

        ' ----------------------------- Öffentliche Designervisible Eigenschaften -------------------------------------------

        <Category("Appearance")> _
        <DefaultValue(CStr(Nothing))> _
        Public Property ButtonImage() As Image
            Get
                Return Me.ExtraBtn.Image
            End Get
            Set(ByVal value As Image)
                Me.ExtraBtn.Image = value
            End Set
        End Property

        <Category("Appearance")> _
        <DefaultValue("")> _
        Public Property ButtonTooltipText() As String
            Get
                ' The tooltip text is held by ButtonToolTip against ExtraBtn, not stored on this
                ' control.
                Return Me.ButtonToolTip.GetToolTip(Me.ExtraBtn)
            End Get
            Set(ByVal value As String)
                Me.ButtonToolTip.SetToolTip(Me.ExtraBtn, value)
            End Set
        End Property

        <Category("Appearance")> _
        <Browsable(True)> _
        <DefaultValue("")> _
        Public Shadows Property Text() As String
            Get
                Return Me.MainTextbox.Text
            End Get
            Set(ByVal value As String)
                ' Assigning only when the value differs avoids a TextChanged for an unchanged
                ' value. Because VB compares Nothing as an empty string, setting Nothing on an
                ' empty box does nothing.
                If value <> Me.MainTextbox.Text Then
                    Me.MainTextbox.Text = value
                End If
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            Me.MainTextbox.BackColor = Color.White

        End Sub

        Private Sub ExtraBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExtraBtn.Click
            RaiseEvent ButtonClicked(Me, e)
        End Sub

        Public Sub FocusTextbox()
            Me.MainTextbox.Focus()
        End Sub

        Private Sub MainTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainTextbox.TextChanged
            RaiseEvent TextChanged(Me, e)
        End Sub

        ''' <summary>
        ''' Focus given to the composite goes straight to the inner text box, so keyboard input
        ''' lands there.
        ''' </summary>
        Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
            FocusTextbox()
        End Sub

    End Class

    <ComVisible(True)> _
    Public Class BxTextboxWithButtonDesigner
        Inherits ControlDesigner

        Public Overrides ReadOnly Property SelectionRules() As SelectionRules
            Get
                Dim current As SelectionRules = MyBase.SelectionRules
                ' Masks out the top and bottom sizing handles, leaving the control resizable in
                ' the designer only horizontally.
                current = current And Not (SelectionRules.TopSizeable Or SelectionRules.BottomSizeable)
                Return current
            End Get
        End Property

    End Class

End Namespace
