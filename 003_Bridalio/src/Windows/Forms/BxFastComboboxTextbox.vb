' Borderless text box that serves as the editing part of a BxFastCombobox. It passes navigation,
' Return and Escape keys to its owner instead of handling them itself. It selects all text on
' first entry or first click, and again whenever the owner's selected index changes, so typing
' replaces the current value.
Imports System.Windows.Forms

Namespace Windows.Forms
    Friend Class BxFastComboboxTextbox(Of T)
        Inherits TextBox

        Public InternalChangeFlag As Boolean

        Private WithEvents myCombobox As BxFastCombobox(Of T)
        ''' <summary>
        ''' Becomes True after the first mouse-up since focus arrived and is reset on leave, so only
        ''' the first click selects all.
        ''' </summary>
        Private myIsAlreadyFocused As Boolean = False

        Public Sub New(ByVal owner As BxFastCombobox(Of T))
            MyBase.New()
            Me.BorderStyle = System.Windows.Forms.BorderStyle.None
            Me.myCombobox = owner
        End Sub


        ''' <summary>
        ''' Up and Down step the owner's selection only when auto-complete is off, leaving them to
        ''' the auto-complete list otherwise; every key handled here returns False after calling the
        ''' owner.
        ''' </summary>
        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            If Me.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None AndAlso keyData = Keys.Down Then
                myCombobox.SelectNextItem()
                Return False
            ElseIf Me.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None AndAlso keyData = Keys.Up Then
                myCombobox.SelectPreviousItem()
                Return False
            ElseIf keyData = Keys.Alt + Keys.Back + Keys.Space Then
                myCombobox.OpenDropDown()
                Return False
            ElseIf keyData = Keys.Return Then
                myCombobox.RaiseReturnKeyDown()
                Return False
            ElseIf keyData = Keys.Escape Then
                myCombobox.RaiseEscapeKeyDown()
                Return False
            Else
                Return MyBase.IsInputKey(keyData)
            End If
        End Function

        ''' <summary>
        ''' Selects all only when the first click left no selection, so a drag-select made with that
        ''' click is kept.
        ''' </summary>
        Protected Overrides Sub OnMouseUp(ByVal mevent As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseUp(mevent)
            If myIsAlreadyFocused = False Then
                If Me.SelectionLength = 0 Then
                    Me.SelectAll()
                End If
                myIsAlreadyFocused = True
            End If
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
            MyBase.OnLeave(e)
            myIsAlreadyFocused = False
        End Sub

        Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
            MyBase.OnEnter(e)
            If myIsAlreadyFocused = False Then
                Me.SelectAll()
            End If
        End Sub
        Private Sub myCombobox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myCombobox.SelectedIndexChanged
            Me.SelectAll()
        End Sub
    End Class
End Namespace
