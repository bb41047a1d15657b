' A command action that, when executed, wraps a one-step line indent change in a nested undoable
' action and hands it to the hexeditor's undo/redo manager, which runs it and records it. The
' nested action adds or subtracts one from LineIndent through SetLineIndent, and its Undo applies
' the opposite step. Both classes keep only the editor and the direction flag, which Clone passes
' on to the copy.
Imports Bridalio.Shared

Namespace Windows.Forms

    ''' <summary>
    ''' Increases or decreases the line indent of the hexeditor.
    ''' </summary>
    ''' <seealso cref="BxHexeditor.LineIndent">Hexeditor.LineIndent</seealso>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxHexeditorChangeLineIndent
        Inherits HexeditorCommandAction

        ''' <summary>
        ''' Direction of the step: True adds one to the indent, False subtracts one.
        ''' </summary>
        Private m_Increase As Boolean

        Public Overrides Function Clone() As Bridalio.Shared.IBxAction
            Return New BxHexeditorChangeLineIndent(Hexeditor, m_Increase)
        End Function

        Public Overrides Sub Execute()
            ' Each call builds a fresh nested action, and AddAndExecute both runs it and records
            ' it so it can be undone.
            Hexeditor.UndoRedoManager.AddAndExecute(New IncreaseOrDecreaseLineIndent(Me.Hexeditor, m_Increase))
        End Sub

        Public Sub New(ByVal owner As BxHexeditor, ByVal increase As Boolean)
            MyBase.New(owner)

            m_Increase = increase
        End Sub

        Private Class IncreaseOrDecreaseLineIndent
            Inherits BxUndoableAction

            Private m_owner As BxHexeditor
            Private m_Increase As Boolean

            Public Overrides ReadOnly Property CanUndo() As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Overrides Sub Execute()
                If m_Increase Then
                    m_owner.SetLineIndent(m_owner.LineIndent + 1)
                Else
                    m_owner.SetLineIndent(m_owner.LineIndent - 1)
                End If
            End Sub

            ''' <summary>
            ''' Undo applies the opposite step to the current indent rather than restoring a stored
            ''' value, e.g. an increase from 3 to 4 is undone by setting 4 - 1 = 3.
            ''' </summary>
            Public Overrides Sub Undo()
                If m_Increase Then
                    m_owner.SetLineIndent(m_owner.LineIndent - 1)
                Else
                    m_owner.SetLineIndent(m_owner.LineIndent + 1)
                End If
            End Sub

            Public Sub New(ByVal owner As BxHexeditor, ByVal increase As Boolean)
                ' Rejecting a missing editor here lets Execute and Undo use m_owner without
                ' checks.
                If owner Is Nothing Then Throw New ArgumentNullException("owner")

                m_owner = owner
                m_Increase = increase
            End Sub

            Public Overrides Function Clone() As Bridalio.Shared.IBxAction
                Return New IncreaseOrDecreaseLineIndent(m_owner, m_Increase)
            End Function
        End Class

    End Class

End Namespace
