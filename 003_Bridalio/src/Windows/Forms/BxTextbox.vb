Imports System.Runtime.InteropServices

Namespace Windows.Forms

    ''' <summary>A more context sensitive textbox </summary>
    <ComVisible(True)> _
    Public Class BxTextbox
        Inherits TextBox

        ''' <summary>
        ''' Value that Escape restores; stays Nothing until the box is entered, its text first changes, or it is validated.
        ''' </summary>
        Private lastValidatedText As String

        ''' <summary>
        ''' if value = Nothing -> Validated was not fired yet 
        ''' </summary>
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If keyData = Keys.Enter Then
                ' Single-line Enter moves focus forward, wrapping, into nested controls, tab stops
                ' only, and is consumed. Multiline or parentless boxes pass Enter to the base.
                If Not Me.Multiline AndAlso Not Me.Parent Is Nothing Then
                    Me.Parent.SelectNextControl(Me, True, True, True, True)
                    Return True
                End If

            ElseIf keyData = Keys.Escape Then
                ' Escape is consumed even in multiline mode.
                Me.Text = lastValidatedText
                Me.SelectAll()
                Return True
            End If

            Return MyBase.ProcessCmdKey(msg, keyData)

        End Function

        Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
            MyBase.OnValidated(e)
            lastValidatedText = Me.Text
        End Sub

        Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
            MyBase.OnEnter(e)
            ' Take the text held on entry as the baseline, before any typing changes it.
            If lastValidatedText Is Nothing AndAlso Not Me.Text Is Nothing Then
                lastValidatedText = Me.Text
            End If
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
            MyBase.OnTextChanged(e)
            ' The first non-Nothing text becomes the baseline before any validation.
            If lastValidatedText Is Nothing AndAlso Not Me.Text Is Nothing Then
                lastValidatedText = Me.Text
            End If
        End Sub


    End Class

End Namespace
