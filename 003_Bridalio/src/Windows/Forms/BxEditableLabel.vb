' Shows text in a label and swaps in a text box so the text can be edited in place.
' Double-clicking the label calls BeginEdit, which copies the label text into the box, hides the
' label and focuses the box. Pressing Enter or leaving the box commits through AcceptChanges,
' which raises LabelTextChanged, while Escape calls CancelEdit and drops the typed text.
' myEditFlag guards each step, so repeated calls do nothing. The control's height follows the
' label plus equal margins above and below it, and the designer class removes the bottom sizing
' handle so that height can't be dragged away from it.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Namespace Windows.Forms
    <System.ComponentModel.Designer(GetType(BxEditableLabelDesigner))> _
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxEditableLabel

        Public Event LabelClicked As EventHandler
        Public Event LabelTextChanged As EventHandler
        Private myEditFlag As Boolean

        Public ReadOnly Property IsEditing() As Boolean
            Get
                Return myEditFlag
            End Get
        End Property

        Private Sub DisplayLabel_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayLabel.SizeChanged
            ' Puts the label's top offset below it as well: a label 20 high at Y = 4 gives 20 + 8
            ' = 28.
            Me.Height = DisplayLabel.Height + 2 * DisplayLabel.Location.Y
        End Sub

        ''' <summary>
        ''' Reads and writes only the label, so setting Text during an edit leaves the box
        ''' unchanged, and AcceptChanges then overwrites the new value.
        ''' </summary>
        Public Shadows Property Text() As String
            Get
                Return DisplayLabel.Text
            End Get
            Set(ByVal value As String)
                DisplayLabel.Text = value
            End Set
        End Property

        Private Sub DisplayLabel_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayLabel.DoubleClick
            BeginEdit()
        End Sub

        Public Sub BeginEdit()
            If Not myEditFlag Then
                DisplayLabel.Visible = False
                EditTextBox.Text = DisplayLabel.Text
                EditTextBox.Visible = True
                EditTextBox.Focus()
                myEditFlag = True
            End If
        End Sub

        Public Sub AcceptChanges()
            If myEditFlag Then
                DisplayLabel.Text = EditTextBox.Text
                EditTextBox.Visible = False
                DisplayLabel.Visible = True
                myEditFlag = False
                ' Raised on every commit, even when the text is unchanged.
                RaiseEvent LabelTextChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Public Sub CancelEdit()
            If myEditFlag Then
                ' Cleared before the box is hidden, so a Leave raised as focus moves finds no edit
                ' and does not commit.
                myEditFlag = False
                EditTextBox.Visible = False
                DisplayLabel.Visible = True
            End If
        End Sub

        Private Sub EditTextBox_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditTextBox.Leave
            AcceptChanges()
        End Sub

        Private Sub EditTextBox_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EditTextBox.KeyUp
            If e.KeyCode = Keys.Enter Then
                AcceptChanges()
            ElseIf e.KeyCode = Keys.Escape Then
                CancelEdit()
            End If
        End Sub

        Private Sub DisplayLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayLabel.Click
            RaiseEvent LabelClicked(Me, e)
        End Sub

        Public Sub New()
            MyBase.New()

            InitializeComponent()
            ' This gives 13 + 2 * 3 = 19, matching the SizeChanged formula.
            Me.Height = DisplayLabel.Height + 2 * DisplayLabel.Location.Y
        End Sub

    End Class

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxEditableLabelDesigner
        Inherits System.Windows.Forms.Design.ControlDesigner

        Public Sub New()

        End Sub

        Public Overrides ReadOnly Property SelectionRules() As System.Windows.Forms.Design.SelectionRules
            Get
                ' Masks out only the bottom-sizing bit and keeps the other base rules.
                Return MyBase.SelectionRules And Not System.Windows.Forms.Design.SelectionRules.BottomSizeable
            End Get
        End Property
    End Class

End Namespace
