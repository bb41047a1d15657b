' Sets the hex editor's line indent to an absolute value as an undoable step. Execute captures the
' editor's current LineIndent and passes it, together with the target, to the nested
' IncreaseOrDecreaseLineIndentAbs. The UndoRedoManager then executes that action, which calls
' SetLineIndent with the new value and, on Undo, with the captured one.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxHexeditorChangeLineIndentAbsolut
    Inherits HexeditorCommandAction

    Private m_newIndent As Integer

    Public Overrides Function Clone() As Bridalio.Shared.IBxAction
        Return New BxHexeditorChangeLineIndentAbsolut(Hexeditor, m_newIndent)
    End Function

    Public Overrides Sub Execute()
        Dim action As Bridalio.Shared.IUndoableBxAction
        ' LineIndent is read when the command runs, not when it is built, so a cloned or reused
        ' command records the indent that is current at that moment.
        action = New IncreaseOrDecreaseLineIndentAbs(Hexeditor, Me.Hexeditor.LineIndent, m_newIndent)
        Me.Hexeditor.UndoRedoManager.AddAndExecute(action)
    End Sub

    Public Sub New(ByVal owner As BxHexeditor, ByVal newIndent As Integer)
        MyBase.New(owner)
        m_newIndent = newIndent
    End Sub

    Private Class IncreaseOrDecreaseLineIndentAbs
        Inherits Bridalio.Shared.BxUndoableAction
        Private m_owner As BxHexeditor
        Private oldindent As Integer
        Private newIndent As Integer


        Public Overrides ReadOnly Property CanUndo() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides Sub Execute()
            m_owner.SetLineIndent(newIndent)
        End Sub

        Public Overrides Sub Undo()
            m_owner.SetLineIndent(oldindent)
        End Sub


        Public Sub New(ByVal owner As BxHexeditor, ByVal oldVal As Integer, ByVal newVal As Integer)
            ' Only the owner is checked; both indent values are stored exactly as given.
            If (owner Is Nothing) Then
                Throw New ArgumentNullException("owner")
            End If
            m_owner = owner
            newIndent = newVal
            oldindent = oldVal
        End Sub

        Public Overrides Function Clone() As Bridalio.Shared.IBxAction
            Return New IncreaseOrDecreaseLineIndentAbs(m_owner, oldindent, newIndent)
        End Function
    End Class
End Class
End Namespace
