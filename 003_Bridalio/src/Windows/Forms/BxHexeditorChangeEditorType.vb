' Switches the hex editor's left or right view to another UIEditView type, named by its full type
' name, as an undoable step. Execute reads the type name of the editor now shown on the chosen
' side. Only when that name differs from the requested one does it hand a nested
' ChangeFocusedEditorType to the editor's UndoRedoManager. That action creates the new view by
' reflection when it runs, and recreates the previous type on Undo.
Imports System.Reflection

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxHexeditorChangeEditorType
    Inherits HexeditorCommandAction

    Private newTypeName As String
    Private oldTypeName As String
    ''' <summary>
    ''' True targets the right editor and False the left one, both here and in the nested action.
    ''' </summary>
    Private rightSide As Boolean

    Public Overrides Function Clone() As Bridalio.Shared.IBxAction
        Return New BxHexeditorChangeEditorType(Hexeditor, newTypeName, oldTypeName, rightSide)
    End Function

    Public Overrides Sub Execute()
        Dim compval As String
        If (rightSide) Then
            compval = Hexeditor.RightEditor.GetType().FullName
        Else
            compval = Hexeditor.LeftEditor.GetType().FullName
        End If
        ' Execute compares against the live type name rather than oldTypeName. So a request for
        ' the type already shown adds nothing to the undo history, and Undo restores whatever was
        ' actually on screen.
        If (compval <> newTypeName) Then
            Hexeditor.UndoRedoManager.AddAndExecute( _
            New ChangeFocusedEditorType(Hexeditor, newTypeName, compval, rightSide))
        End If
    End Sub

    ''' <summary>
    ''' Only the new type name must be non-null; the old name is stored as given.
    ''' </summary>
    Public Sub New(ByVal owner As BxHexeditor, ByVal fullNameOfNewType As String, ByVal fullNameOfOldType As String, ByVal rigthSide As Boolean)
        MyBase.New(owner)
        If (fullNameOfNewType Is Nothing) Then
            Throw New ArgumentNullException("fullNameOfNewType")
        End If
        newTypeName = fullNameOfNewType
        oldTypeName = fullNameOfOldType
        rightSide = rigthSide
    End Sub

    Private Class ChangeFocusedEditorType
        Inherits Bridalio.Shared.BxUndoableAction
        Private Owner As BxHexeditor
        Private oldEditorTypeName As String
        Private newEditorTypeName As String
        Private rightSide As Boolean

        Public Overrides ReadOnly Property CanUndo() As Boolean
            Get
                Return True
            End Get
        End Property


        ''' <summary>
        ''' Looks the name up case-sensitively in the executing assembly and passes Owner as the
        ''' only constructor argument. If no such type exists, or it is not a UIEditView, editor
        ''' stays Nothing and that side keeps its current view without any error.
        ''' </summary>
        Private Sub SetUIViewInstance(ByVal fullTypeName As String)
            Dim editor As UIEditView
            editor = TryCast(System.Reflection.Assembly.GetExecutingAssembly.CreateInstance(fullTypeName, False, BindingFlags.Default, Nothing, New Object() {Owner}, Nothing, Nothing), _
            UIEditView)
            If (editor IsNot Nothing) Then
                If (rightSide) Then
                    Owner.SetRightEditor(editor)
                Else
                    Owner.SetLeftEditor(editor)
                End If
            End If

        End Sub

        Public Overrides Sub Execute()
            SetUIViewInstance(newEditorTypeName)

        End Sub

        Public Overrides Sub Undo()
            ' Undo builds a fresh instance of the old type instead of bringing back the former
            ' object, so state held by the replaced view is not restored.
            SetUIViewInstance(oldEditorTypeName)
        End Sub

        Public Sub New(ByVal hexeditorOwner As BxHexeditor, ByVal fullNameOfNewType As String, ByVal fullnameOfOldType As String, ByVal isRightSide As Boolean)
            Me.Owner = hexeditorOwner
            Me.newEditorTypeName = fullNameOfNewType
            Me.oldEditorTypeName = fullnameOfOldType
            Me.rightSide = isRightSide
        End Sub

        Public Overrides Function Clone() As Bridalio.Shared.IBxAction
            Return New ChangeFocusedEditorType(Owner, newEditorTypeName, oldEditorTypeName, rightSide)
        End Function
    End Class
End Class
End Namespace
