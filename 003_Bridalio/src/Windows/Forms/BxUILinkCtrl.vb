' Text element drawn like a hyperlink: blue text that is underlined while the HotLight drawing
' state is set and regular otherwise, repainting the host after each state change.
Namespace Windows.Forms

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxUILinkCtrl
        Inherits BxUITextCtrl


        ''' <summary>
        ''' Specified layout area of the Panel (Optional, otherwise zero sized area).
        ''' </summary>
        ''' <param name="layoutArea"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal host As IBxUIHost, ByVal layoutArea As Rectangle, ByVal text As String)
            MyBase.New(host, layoutArea, text)

            MyBase.ForeColor = Color.Blue
        End Sub

        Protected Overrides Sub OnDrawingStateChange(ByVal state As BxUIState)

            ' The new style replaces the whole style of the current font, so any bold or italic is
            ' dropped on each change.
            If state.Contains(System.Windows.Forms.DrawItemState.HotLight) Then
                SetFontStyle(FontStyle.Underline)
            Else
                SetFontStyle(FontStyle.Regular)
            End If

            If Host IsNot Nothing Then
                Host.Invalidate()
            End If
        End Sub
    End Class

End Namespace
