' Text element edited in place with a drop-down list. A mouse press inside it places a combo box
' over its bounds on the host, and a press elsewhere removes the box. Selection changes and focus
' loss write the combo box text into Text, and Escape restores the text saved at the press.
' Closing the list or pressing Return removes and disposes the editor. Subclasses supply the
' choices through PublishComboboxItems.
Namespace Windows.Forms

  <System.Runtime.InteropServices.ComVisible(True)> _
  Public Class BxUITextComboboxEditCtrl
      Inherits BxUITextCtrl

    Public Sub New(ByVal host As IBxUIHost, ByVal layoutArea As Rectangle, ByVal text As String)
      MyBase.New(host, layoutArea, text)

    End Sub

    Protected WithEvents myCombobox As BxFastComboBoxString

    Private Sub myCombobox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles myCombobox.DropDownClosed
      RemoveComboboxEditor()
    End Sub

    Private Sub myCombobox_EscapeKeyDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles myCombobox.EscapeKeyDown
      RemoveComboboxEditor()
      Me.Text = myTextBeforeEdit
    End Sub

    Private Sub myCombobox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles myCombobox.LostFocus
      If myCombobox.Disposing = False Then
        Me.Text = myCombobox.Text
        If Host Is Nothing Then
          myCombobox.Parent.Controls.Remove(myCombobox)
          myCombobox.Dispose()
          myCombobox = Nothing
        End If
      End If
    End Sub

    Private myTextBeforeEdit As String

    Protected Overrides Sub OnHost_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
      MyBase.OnHost_MouseDown(sender, e)

      If IsHit(e.Location) = True Then

        myTextBeforeEdit = Me.Text

        If myCombobox IsNot Nothing AndAlso myCombobox.Disposing = True Then
          ' A previous editor that is still being disposed is waited out before a new one replaces
          ' the field.
          Do While myCombobox.Disposing = True
            System.Threading.Thread.Sleep(10)
          Loop
        End If

        ' Returning here leaves no editor open, but myTextBeforeEdit has already been overwritten.
        If Me.RaiseBeforeEditAndGetCancelResult() = True Then
          Return
        End If

        myCombobox = New BxFastComboBoxString
        Dim itemList As IList(Of String) = Me.PublishComboboxItems
        myCombobox.DropDownStyle = ComboBoxStyle.DropDownList
        If RotationAngle = 0 Then
          Select Case Alignment
            Case ContentAlignment.MiddleRight, ContentAlignment.BottomRight, ContentAlignment.TopRight
              myCombobox.HorizontalAlignment = System.Windows.Forms.VisualStyles.HorizontalAlign.Right
          End Select
        End If

        If itemList.Count > 0 Then
          myCombobox.Items.AddRange(itemList)
          myCombobox.SelectedValue = Me.Text
        End If
        ' Bounds are computed after DropDownStyle is set because CalculateComboboxBounds reads the
        ' style.
        myCombobox.Bounds = CalculateComboboxBounds()

        Host.AddControl(myCombobox)

        myCombobox.Focus()
      Else
        If myCombobox IsNot Nothing Then
          Host.RemoveControl(myCombobox)
        End If
      End If
    End Sub

    Protected Overridable Function CalculateComboboxBounds() As Rectangle
      Dim bounds As Rectangle = Me.Bounds
      ' With the DropDownList style set in OnHost_MouseDown this shift does not apply; it affects
      ' only the editable DropDown style.
      If myCombobox.DropDownStyle = ComboBoxStyle.DropDown Then
        bounds.X -= 1
        bounds.Y -= 1
      End If
      Const COMBO_DEFAULT_HEIGHT As Integer = 22
      ' Short bounds are grown to 22 and centred: height 16 gives dh 6, so the box becomes 22 high
      ' and moves up 3, while height 17 gives dh 5 and moves up 2 by integer division. Taller
      ' bounds are kept.
      Dim dh = COMBO_DEFAULT_HEIGHT - bounds.Height
      If dh > 0 Then
        bounds.Height = COMBO_DEFAULT_HEIGHT
        bounds.Y -= dh \ 2
      End If

      Return bounds
    End Function

    ''' <summary>
    ''' Empty by default, so no items are added unless a subclass overrides this.
    ''' </summary>
    Protected Overridable Function PublishComboboxItems() As String()
      Return New String() {}
    End Function

    Private Sub myCombobox_ReturnKeyDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles myCombobox.ReturnKeyDown
      RemoveComboboxEditor()
    End Sub

    Private Sub myCombobox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myCombobox.SelectedIndexChanged
      ' Each selection is committed at once through the Text setter, so Edited handlers can still
      ' cancel it.
      Me.Text = myCombobox.Text
    End Sub

    Private Sub RemoveComboboxEditor()
      Host.RemoveControl(myCombobox)
      myCombobox.Parent = Nothing
      myCombobox.Dispose()
    End Sub

    Protected Overrides Sub OnTextChanged()
      MyBase.OnTextChanged()

      Me.Invalidate()
    End Sub

  End Class

End Namespace
