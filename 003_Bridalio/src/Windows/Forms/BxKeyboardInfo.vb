Namespace Windows.Forms
    ''' <summary>
    ''' Tells whether a key is held down, from the key messages the application's message loop
    ''' passes (for example while a long operation calls Application.DoEvents).
    ''' </summary>
    Public NotInheritable Class BxKeyboardInfo
        Implements IMessageFilter

        Private Const WM_KEYDOWN As Integer = &H100
        Private Const WM_KEYUP As Integer = &H101
        Private Const WM_SYSKEYDOWN As Integer = &H104
        Private Const WM_SYSKEYUP As Integer = &H105

        ''' <summary>
        ''' Keys whose last seen message was a key-down. The set is shared by all callers, so every
        ''' access locks on the set itself.
        ''' </summary>
        Private Shared ReadOnly DownKeys As New HashSet(Of Keys)

        Shared Sub New()
            ' Runs once, on first use of the class, so key presses that happened before then are
            ' not recorded.
            Application.AddMessageFilter(New BxKeyboardInfo())
        End Sub

        Private Sub New()
        End Sub

        Public Shared Function IsDown(ByVal key As Keys) As Boolean
            SyncLock DownKeys
                Return DownKeys.Contains(key)
            End SyncLock
        End Function

        Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            ' Keeps the low 16 bits of WParam as the virtual key code without any modifier flags,
            ' so callers must ask for Keys.ControlKey rather than Keys.Control.
            Dim key As Keys = CType(m.WParam.ToInt64() And &HFFFF, Keys)
            SyncLock DownKeys
                Select Case m.Msg
                    Case WM_KEYDOWN, WM_SYSKEYDOWN
                        DownKeys.Add(key)
                    Case WM_KEYUP, WM_SYSKEYUP
                        DownKeys.Remove(key)
                End Select
            End SyncLock
            ' False lets each message go on to its control unchanged.
            Return False
        End Function
    End Class
End Namespace
