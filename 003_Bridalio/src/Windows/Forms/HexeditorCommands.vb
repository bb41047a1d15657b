Imports Bridalio.Windows.Forms
Imports Bridalio.Localizer
Imports Bridalio.Shared.BxTypes

Namespace Windows.Forms
''' <summary>
''' Command wrapper that does not change the block size itself; executing it builds an undoable step
''' and hands it to the editor's undo/redo manager, so every change made through it can be reverted.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxChangeBytesPerBlockCommand
    Inherits HexeditorCommandAction

    ''' <summary>
    ''' Target word length, converted with CInt to the Integer value the undoable step stores.
    ''' </summary>
    Private m_BytesPerBlock As BxWordLength

    Public Overrides Function Clone() As [Shared].IBxAction
        ' The clone targets the same editor and the same word length, so it can be executed again
        ' independently of this instance.
        Return New BxChangeBytesPerBlockCommand(Me.Hexeditor, Me.m_BytesPerBlock)
    End Function

    Public Overrides Sub Execute()
        ' The current BytesPerWord is captured when the command runs, so undo returns to whatever
        ' setting was active at that moment.
        Dim BPBChangeCommand As New UndoableSetBytesPerBlockCommand(Me.Hexeditor, CInt(Me.m_BytesPerBlock), Me.Hexeditor.BytesPerWord)
        ' AddAndExecute both records the step and runs its Execute, so the editor changes as soon
        ' as this command runs.
        Me.Hexeditor.UndoRedoManager.AddAndExecute(BPBChangeCommand)
    End Sub

    Public Sub New(ByVal owner As BxHexeditor, ByVal value As BxWordLength)
        MyBase.New(owner)
        Me.m_BytesPerBlock = value
    End Sub

    ''' <summary>
    ''' Undoable step that stores the new and the previous bytes-per-word values, so Execute and
    ''' Undo each reapply one stored value through SetBytesPerWordButSmart without recomputing
    ''' anything.
    ''' </summary>
    Private Class UndoableSetBytesPerBlockCommand
        Inherits [Shared].BxUndoableAction

        Private m_Owner As BxHexeditor
        Private m_oldBPB As Integer
        Private m_newBPB As Integer

        Public Overrides ReadOnly Property CanUndo() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides Sub Execute()
            m_Owner.SetBytesPerWordButSmart(m_newBPB)
        End Sub

        Public Overrides Sub Undo()
            m_Owner.SetBytesPerWordButSmart(m_oldBPB)
        End Sub

        Public Sub New(ByVal owner As BxHexeditor, ByVal newBPB As Integer, ByVal oldBPB As Integer)
            ' Rejecting a null owner here lets Execute and Undo use it without further checks.
            If owner Is Nothing Then Throw New System.ArgumentNullException("owner")
            m_Owner = owner
            Me.m_newBPB = newBPB
            Me.m_oldBPB = oldBPB
        End Sub

        Public Overrides Function Clone() As [Shared].IBxAction
            ' Arguments keep the constructor order: new value first, then old value.
            Return New UndoableSetBytesPerBlockCommand(Me.m_Owner, Me.m_newBPB, Me.m_oldBPB)
        End Function

    End Class

End Class

''' <summary>
''' Command that adds or removes one word per line through an undoable step registered with the
''' editor's undo/redo manager.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxHexeditorChangeWordsPerLine
    Inherits HexeditorCommandAction

    ''' <summary>
    ''' True widens each line by one word; False narrows it by one.
    ''' </summary>
    Private m_Increase As Boolean

    Public Overrides Function Clone() As [Shared].IBxAction
        Return New BxHexeditorChangeWordsPerLine(Me.Hexeditor, Me.m_Increase)
    End Function

    Public Overrides Sub Execute()
        Dim IncreaseOrDecrease As [Shared].IUndoableBxAction = New IncreaseOrDecreaseWordsPerLine(Me.Hexeditor, Me.m_Increase)
        Me.Hexeditor.UndoRedoManager.AddAndExecute(IncreaseOrDecrease)
    End Sub

    Public Sub New(ByVal owner As BxHexeditor, ByVal increase As Boolean)
        MyBase.New(owner)
        Me.m_Increase = increase
    End Sub

    Private Class IncreaseOrDecreaseWordsPerLine
        Inherits [Shared].BxUndoableAction

        Private m_Increase As Boolean
        Private m_owner As BxHexeditor
        ''' <summary>
        ''' Set on every Execute and read by Undo, so Undo can tell whether Execute actually changed
        ''' the width.
        ''' </summary>
        Private m_Changed As Boolean

        Public Overrides ReadOnly Property CanUndo() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides Sub Execute()
            ' A decrease at the floor changes nothing: with WordsPerLine = 1 and m_Increase False,
            ' m_Changed becomes False and the value stays 1.
            Me.m_Changed = Me.m_Increase OrElse Me.m_owner.WordsPerLine > 1
            If Me.m_Increase Then
                ' Evaluates to WordsPerLine + 1, so 4 becomes 5.
                Me.m_owner.WordsPerLine = Math.Max(Me.m_owner.WordsPerLine, Me.m_owner.WordsPerLine + 1)
            Else
                ' Decreasing never goes below one word per line.
                Me.m_owner.WordsPerLine = Math.Max(1, Me.m_owner.WordsPerLine - 1)
            End If

            ' Changing the line width moves the caret's row, so the view is scrolled to keep the
            ' caret visible.
            Me.m_owner.ForceCaretVisibility([Shared].BxVerticalAlignment.DontCare)
        End Sub

        Public Overrides Sub Undo()
            ' Without this guard, undoing a decrease that was clamped at 1 would raise the width
            ' to 2, beyond the original setting.
            If Not Me.m_Changed Then Return
            If Me.m_Increase Then
                ' Undo applies the opposite step with the same floor of one word per line.
                Me.m_owner.WordsPerLine = Math.Max(1, Me.m_owner.WordsPerLine - 1)
            Else
                ' Reverses a decrease by adding one word back; a width of 3 reached by decreasing
                ' from 4 returns to 4.
                Me.m_owner.WordsPerLine = Math.Max(Me.m_owner.WordsPerLine, Me.m_owner.WordsPerLine + 1)
            End If

            Me.m_owner.ForceCaretVisibility([Shared].BxVerticalAlignment.DontCare)
        End Sub

        Public Sub New(ByVal owner As BxHexeditor, ByVal increase As Boolean)
            If owner Is Nothing Then Throw New System.ArgumentNullException("owner")
            Me.m_owner = owner
            Me.m_Increase = increase
        End Sub

        Public Overrides Function Clone() As [Shared].IBxAction
            ' The copy starts with m_Changed False until its own Execute runs.
            Return New IncreaseOrDecreaseWordsPerLine(Me.m_owner, m_Increase)
        End Function

    End Class

End Class

''' <summary>
''' Command that selects the whole content, acting on the editor directly without registering an
''' undo step.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxHexeditorSelectAll
    Inherits HexeditorCommandAction

    Public Overrides Function Clone() As [Shared].IBxAction
        Return New BxHexeditorSelectAll(Me.Hexeditor)
    End Function

    Public Overrides Sub Execute()
        Me.Hexeditor.SelectionManager.SelectAll()
        ' Re-applies the current caret offset so the focused editor matches the new selection,
        ' then scrolls it into view.
        Me.Hexeditor.FocusedEditor.SetCaret(Me.Hexeditor.Caret.Offset)
        Me.Hexeditor.ForceCaretVisibility([Shared].BxVerticalAlignment.DontCare)
    End Sub

    Public Sub New(ByVal owner As BxHexeditor)
        MyBase.New(owner)
    End Sub

End Class
End Namespace
