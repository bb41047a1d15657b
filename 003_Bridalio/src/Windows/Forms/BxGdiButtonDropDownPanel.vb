' Provides the borderless pop-up form that a BxGdiButton shows as its drop-down, plus a cancelable
' event argument that carries mouse data. The form is positioned manually, stays out of the
' taskbar, asks for a drop-shadow window class style and reports focus loss back to the button
' held in GdiButton.
Imports System.Windows.Forms.VisualStyles
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxGdiButtonDropDownPanel
    Inherits Form

    Dim myGdiButton As BxGdiButton

    Public Property GdiButton() As BxGdiButton
        Get
            Return myGdiButton
        End Get
        Friend Set(ByVal value As BxGdiButton)
            myGdiButton = value
        End Set
    End Property

    Public Overloads Property Height() As Integer
        Get
            Return MyBase.Height
        End Get
        Set(ByVal value As Integer)
            MyBase.Height = value
        End Set
    End Property

    Sub New()
        Me.StartPosition = FormStartPosition.Manual
        Me.FormBorderStyle = FormBorderStyle.None
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
    End Sub

    ''' <summary> 
    ''' Retrieves the CreateParams 
    ''' </summary> 
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim params As CreateParams = MyBase.CreateParams()
            ' The drop-shadow class style is requested only on Windows NT platforms with a major
            ' version above 5.
            If (Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version.Major > 5) Then
                params.ClassStyle = params.ClassStyle Or &H20000 ' CS_DROPSHADOW
            End If
            Return params
        End Get
    End Property


    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        MyBase.OnLostFocus(e)
        ' Without an owning button, the focus loss is not forwarded.
        If (GdiButton IsNot Nothing) Then
            GdiButton.OnDropDownLostFocus()
        End If
    End Sub
End Class

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxGdiButtonMouseEvents
    Inherits System.ComponentModel.CancelEventArgs

    Public ReadOnly Property Mouse() As System.Windows.Forms.MouseEventArgs
        Get
            Return myMouseEventArgs
        End Get
    End Property

    Dim myMouseEventArgs As MouseEventArgs

    ''' <summary>
    ''' Cancel starts False, so handlers must set it explicitly to stop the action.
    ''' </summary>
    Sub New(ByVal args As System.Windows.Forms.MouseEventArgs)
        myMouseEventArgs = args
        MyBase.Cancel = False
    End Sub

End Class


End Namespace
