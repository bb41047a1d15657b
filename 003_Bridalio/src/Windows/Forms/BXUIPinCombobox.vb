' Provides the pin-mode combobox used by BXDilPin. It offers the pin-mode names and tints its text
' with the colour of the selected mode. It also underlines the text on hover and moves its
' drop-down when the control is drawn rotated 270 degrees.
Imports System.Windows.Forms.VisualStyles

Namespace Windows.Forms

    Friend Class BXUIPinCombobox
      
        Inherits BxUITextComboboxEditCtrl

        Private Shared sharedPinModes() As String

        Public Sub New(ByVal host As IBxUIHost, ByVal layoutArea As Rectangle, _
                       ByVal text As String)
            MyBase.New(host, layoutArea, text)
        End Sub

        Protected Overrides Function PublishComboboxItems() As String()
            ' Names are fetched once and shared by all instances; a later
            ' BxPinMode.RebuildDictionary does not change this array.
            If sharedPinModes Is Nothing Then
                sharedPinModes = BxPinMode.GetInstance.GetAllNames
            End If
            Return sharedPinModes
        End Function

        Protected Overrides Sub OnDrawingStateChange(ByVal state As BxUIState)

            MyBase.OnDrawingStateChange(state)
            ' Underlines on hot-light and uses regular text otherwise; the host is then repainted
            ' so the change shows.
            If state.Contains(DrawItemState.HotLight) Then
                SetFontStyle(FontStyle.Underline)
            Else
                SetFontStyle(FontStyle.Regular)
            End If
            If (Not Me.Host Is Nothing) Then
                Me.Host.Invalidate()
            End If
        End Sub

        Protected Overrides Function CalculateComboboxBounds() As System.Drawing.Rectangle
            Dim comboboxBounds As Rectangle = MyBase.CalculateComboboxBounds()
            ' The drop-down is moved up only at 270 degrees: by the control height plus 5 for
            ' TopLeft, or by its width minus 2 otherwise.
            If RotationAngle = 270 Then
                If Alignment = System.Drawing.ContentAlignment.TopLeft Then
                    comboboxBounds.Y -= (Me.Bounds.Height + 5)
                Else
                    comboboxBounds.Y -= Me.Bounds.Width - 2
                End If
            End If
            Return comboboxBounds
        End Function

        Protected Overrides Sub OnTextChanged()
            MyBase.OnTextChanged()

            If Not Me.myText Is Nothing Then
                Try
                    ' Text that is not a pin-mode name makes GetColor throw. The exception is
                    ' swallowed, leaving the previous colour.
                    ForeColor = BxPinMode.GetInstance.GetColor(Me.Text)
                Catch ex As Exception

                End Try
            End If

        End Sub

        Protected Overrides Sub OnForecolorChanged()
            MyBase.OnForecolorChanged()
            Invalidate()
        End Sub

    End Class

End Namespace
