' Maps keyboard shortcuts to editor actions and defines several of those actions, along with mouse
' handlers and the data passed when the document changes. BxHexeditorHotKeyLookupTable builds a
' Keys-to-IBxAction dictionary for one BxHexeditor. Callers test or index it with the pressed key
' data and run the returned action, which is BxAction.Empty for unknown keys. Actions that switch
' the focused editor view wrap the switch in a BxUndoableAction and pass it to the editor's
' UndoRedoManager, so it can be undone. Clone overrides build a fresh instance from the fields the
' original holds.
Namespace Windows.Forms

    <Runtime.InteropServices.ComVisible(True)> Public Class BxHexeditorHotKeyLookupTable

        ''' <summary>
        ''' Every action in the table is built around this editor, so the constructor must set it
        ''' before the table is filled.
        ''' </summary>
        Private owner As BxHexeditor
        Private internalLookup As Dictionary(Of Keys, [Shared].IBxAction)

        ''' <summary>
        ''' Dictionary.Add throws on a repeated key, so each key combination here must appear only
        ''' once or construction fails.
        ''' </summary>
        Private Sub InitializeInternalLookupTable()
            internalLookup = New Dictionary(Of Keys, [Shared].IBxAction)
            With internalLookup
                .Add(Keys.Tab, New BxHexeditorToggleFocusedEditView(owner))
                .Add(Keys.Insert, New BxHexeditorToggleCaretMode(owner))
                ' The modifier and key flags are OR-ed into one Keys value, and lookups match only
                ' that exact combined value, not a subset of its flags.
                .Add(Keys.Control Or Keys.LButton Or Keys.MButton Or Keys.Space, New BxHexeditorChangeWordsPerLine(owner, False))
                .Add(Keys.Alt Or Keys.Control Or Keys.LButton Or Keys.MButton Or Keys.Space, New BxHexeditorChangeLineIndent(owner, False))
                .Add(Keys.Alt Or Keys.Control Or Keys.LButton Or Keys.RButton Or Keys.MButton Or Keys.Space, New BxHexeditorChangeLineIndent(owner, True))
                .Add(Keys.Control Or Keys.LButton Or Keys.RButton Or Keys.MButton Or Keys.Space, New BxHexeditorChangeWordsPerLine(owner, True))
                ' The four combinations that differ only in their key flags select block sizes of
                ' Int8, Int16, Int32 and Int64 words.
                .Add(Keys.Control Or Keys.ShiftKey Or Keys.LButton Or Keys.Space, New BxChangeBytesPerBlockCommand(owner, [Shared].BxTypes.BxWordLength.Int8))
                .Add(Keys.Control Or Keys.ShiftKey Or Keys.RButton Or Keys.Space, New BxChangeBytesPerBlockCommand(owner, [Shared].BxTypes.BxWordLength.Int16))
                .Add(Keys.Control Or Keys.ShiftKey Or Keys.LButton Or Keys.RButton Or Keys.Space, New BxChangeBytesPerBlockCommand(owner, [Shared].BxTypes.BxWordLength.Int32))
                .Add(Keys.Control Or Keys.ShiftKey Or Keys.MButton Or Keys.Space, New BxChangeBytesPerBlockCommand(owner, [Shared].BxTypes.BxWordLength.Int64))
                .Add(Keys.Control Or Keys.Z, New BxHexeditorUndo(owner))
                .Add(Keys.Control Or Keys.Y, New BxHexeditorRedo(owner))
                .Add(Keys.Control Or Keys.B, New HexeditorCtrlBDown(owner))
                ' The target editor is named by its full type name, which the action later
                ' resolves through reflection, so renaming UIByteEditor, UIDecimalEditor or
                ' UITextEditor still matches because GetType supplies the name.
                .Add(Keys.Control Or Keys.H, New BxHexeditorChangeFocusedEditorType(owner, GetType(UIByteEditor).FullName))
                .Add(Keys.Control Or Keys.D, New BxHexeditorChangeFocusedEditorType(owner, GetType(UIDecimalEditor).FullName))
                .Add(Keys.Control Or Keys.T, New BxHexeditorChangeFocusedEditorType(owner, GetType(UITextEditor).FullName))
                .Add(Keys.Control Or Keys.A, New BxHexeditorSelectAll(owner))
                .Add(Keys.Control Or Keys.K, New HexeditorCtrlKDown(owner))
            End With
        End Sub

        Sub New(owner As BxHexeditor)
            ' The owner is checked before the table is built, because every entry's constructor
            ' receives it.
            If owner Is Nothing Then Throw New ArgumentNullException("owner")
            Me.owner = owner
            InitializeInternalLookupTable()
        End Sub

        ''' <summary>
        ''' Lets callers tell a mapped key from one that would only yield BxAction.Empty from the
        ''' indexer.
        ''' </summary>
        Public Function ContainsKey(ByVal keys As Keys) As Boolean
            Return internalLookup.ContainsKey(keys)
        End Function

        ''' <summary>
        ''' Returns BxAction.Empty instead of throwing for an unmapped key, so callers can execute
        ''' the result without checking ContainsKey first.
        ''' </summary>
        Default Public ReadOnly Property Value(ByVal keys As Keys) As [Shared].IBxAction
            Get
                If internalLookup.ContainsKey(keys) Then
                    Return internalLookup.Item(keys)
                End If
                Return [Shared].BxAction.Empty
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Bound to Ctrl+B in the table; it produces a new Ctrl+B key event and hands it to whichever
    ''' editor view has focus when it runs.
    ''' </summary>
    <Runtime.InteropServices.ComVisible(True)> Public Class HexeditorCtrlBDown
        Inherits HexeditorCommandAction

        Public Overrides Function Clone() As [Shared].IBxAction
            Return New HexeditorCtrlBDown(Hexeditor)
        End Function

        Public Overrides Sub Execute()
            ' The focused editor is read at execution time, not at construction, so the same
            ' instance follows focus changes.
            Hexeditor.FocusedEditor.ProcessKeyDown(New KeyEventArgs(Keys.B Or Keys.Control))
        End Sub

        Sub New(ByVal owner As BxHexeditor)
            MyBase.New(owner)
        End Sub

    End Class

    <Runtime.InteropServices.ComVisible(True)> Public Class BxHexeditorChangeFocusedEditorType
        Inherits HexeditorCommandAction

        Private newTypeName As String

        Public Overrides Function Clone() As [Shared].IBxAction
            Return New BxHexeditorChangeFocusedEditorType(Hexeditor, newTypeName)
        End Function

        ''' <summary>
        ''' Compares full type names, so selecting the view type that is already focused adds
        ''' nothing to the undo history.
        ''' </summary>
        Public Overrides Sub Execute()
            Try
                Dim current As String = Hexeditor.FocusedEditor.GetType().FullName
                If (current <> newTypeName) Then
                    ' The undoable action stores both the new and the current type name, so Undo
                    ' can return to the view that was focused before.
                    Hexeditor.UndoRedoManager.AddAndExecute(New ChangeFocusedEditorType(Hexeditor, newTypeName, current))
                End If
            Catch ex As Exception
                ' Any exception raised while switching is shown in a critical message box titled
                ' with the product name and is not rethrown.
                MsgBox(ex.ToString, MsgBoxStyle.Critical, My.Application.Info.ProductName)
            End Try
        End Sub

        Private Class ChangeFocusedEditorType
            Inherits [Shared].BxUndoableAction

            Private Owner As BxHexeditor
            Private oldEditorTypeName As String
            Private newEditorTypeName As String

            Public Overrides ReadOnly Property CanUndo As Boolean
                Get
                    Return True
                End Get
            End Property

            ''' <summary>
            ''' Creates the view through the executing assembly, passing the owner as the only
            ''' constructor argument, with case-sensitive lookup. If the type is not found or is not
            ''' a UIEditView, the TryCast result is Nothing and the focus stays as it is.
            ''' </summary>
            Private Sub SetUIViewInstance(ByVal fullTypeName As String)
                ' This check runs on both Execute and Undo, so redoing or undoing into the view
                ' that is already focused builds no new instance.
                If (Owner.FocusedEditor.GetType().FullName <> fullTypeName) Then
                    Dim instance As UIEditView = TryCast(Reflection.Assembly.GetExecutingAssembly().CreateInstance(fullTypeName, False, Reflection.BindingFlags.Default, Nothing, New Object() {Owner}, Nothing, Nothing), UIEditView)
                    If instance IsNot Nothing Then
                        Owner.SetFocusedEditor(instance)
                    End If
                End If
            End Sub

            Public Overrides Sub Execute()
                SetUIViewInstance(newEditorTypeName)
            End Sub

            Public Overrides Sub Undo()
                SetUIViewInstance(oldEditorTypeName)
            End Sub

            Sub New(ByVal owner As BxHexeditor, ByVal fullNameOfNewType As String, ByVal fullnameOfOldType As String)
                Me.Owner = owner
                Me.newEditorTypeName = fullNameOfNewType
                Me.oldEditorTypeName = fullnameOfOldType
            End Sub

            Public Overrides Function Clone() As [Shared].IBxAction
                Return New ChangeFocusedEditorType(Owner, newEditorTypeName, oldEditorTypeName)
            End Function

        End Class

        Sub New(ByVal owner As BxHexeditor, ByVal fullNameOfNewType As String)
            MyBase.New(owner)
            If fullNameOfNewType Is Nothing Then Throw New ArgumentNullException("fullNameOfNewType")
            newTypeName = fullNameOfNewType
        End Sub

    End Class

    <Runtime.InteropServices.ComVisible(True)> Public Class UIByteEditorDeleteKeyDown
        Inherits UIEditorDeleteKeyDown

        Public Overrides Sub Execute()
            ' With no selection, one word at the caret is deleted. With a selection, the whole
            ' selection is deleted.
            If sm.SelectionLength = 0 Then
                'Ctrl+Entf ohne selektion:
                'Lösche Zeichen rechts 
                'entspricht VB Delete Funktion
                If (hed.Caret.Address < Document.AppendAddress) Then
                    Dim address As Long = hed.Caret.Address
                    ' BeginUpdate and EndUpdate bracket the deletion and the caret move, so both
                    ' happen as one update.
                    hed.BeginUpdate()
                    ' The caret address is converted to a document offset, and BytesPerWord bytes
                    ' are removed, so with 2-byte words one delete removes 2 bytes.
                    hed.Document.UndoableDelete(hed.AddressToOffset(address), hed.BytesPerWord)
                    ' The caret stays at the same address, which after the delete points to the
                    ' word that followed the removed one.
                    hed.Caret.Position = hed.AddressToLeftWordPosition(address)
                    hed.EndUpdate()
                End If
            Else
                'Wenn Zeichen Selektiert. So lösche Selektion
                Dim lastFirstAddress As Long = sm.FirstAddress
                Dim deleteAction As [Shared].IUndoableBxAction = GetDeleteSelectionModification()
                Document.AddAndExecute(deleteAction)
                ' Collapses the selection to an empty one at the start of the deleted range.
                sm.Select(lastFirstAddress, 0)
            End If
        End Sub

        Public Sub New(owner As UIEditView)
            MyBase.New(owner)
        End Sub

        Public Overrides Function Clone() As [Shared].IBxAction
            Return New UIByteEditorDeleteKeyDown(ed)
        End Function

    End Class

    <Runtime.InteropServices.ComVisible(True)> Public Class BxHexeditorToggleCaretMode
        Inherits HexeditorCommandAction

        Public Overrides Sub Execute()
            With (Hexeditor.Caret)
                ' Insert switches to OverWrite, and any other mode, not only OverWrite, switches
                ' to Insert.
                Select Case .Mode
                    Case BxCaretMode.Insert
                        .Mode = BxCaretMode.OverWrite
                    Case Else
                        .Mode = BxCaretMode.Insert
                End Select
            End With
        End Sub

        Public Sub New(ByVal owner As BxHexeditor)
            MyBase.New(owner)
        End Sub

        Public Overrides Function Clone() As [Shared].IBxAction
            Return New BxHexeditorToggleCaretMode(Hexeditor)
        End Function

    End Class

    <Runtime.InteropServices.ComVisible(True)> Public Class HexeditorKeyPress
        Inherits HexeditorCommandAction

        ''' <summary>
        ''' Clone passes this same args object to the copy, so both instances share it.
        ''' </summary>
        Dim m_args As KeyPressEventArgs

        Public Overrides Sub Execute()
            Me.Hexeditor.FocusedEditor.ProcessKeyPress(m_args)
        End Sub

        Public Overrides Function Clone() As [Shared].IBxAction
            Return New HexeditorKeyPress(Me.Hexeditor, m_args)
        End Function

        Public Sub New(ByVal owner As BxHexeditor, ByVal args As KeyPressEventArgs)
            MyBase.New(owner)
            Me.m_args = args
        End Sub
    End Class

    <Runtime.InteropServices.ComVisible(True)> Public Class BxHexeditorToggleFocusedEditView
        Inherits HexeditorCommandAction

        Private Class ToggleActiveEditView
            Inherits [Shared].BxUndoableAction

            Private Owner As BxHexeditor

            Public Overrides ReadOnly Property CanUndo As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Overrides Sub Execute()
                ' Any focused editor other than the left one, including the right one, switches
                ' focus to the left editor.
                If (Owner.FocusedEditor Is Owner.LeftEditor) Then
                    Owner.SetFocusedEditor(Owner.RightEditor)
                Else
                    Owner.SetFocusedEditor(Owner.LeftEditor)
                End If
            End Sub

            Public Overrides Sub Undo()
                ' Toggling between two views is its own inverse, so running Execute again restores
                ' the earlier focus.
                Execute()
            End Sub

            Public Sub New(ByVal owner As BxHexeditor)
                If owner Is Nothing Then Throw New ArgumentNullException("owner")
                Me.Owner = owner
            End Sub

            Public Overrides Function Clone() As [Shared].IBxAction
                Return New ToggleActiveEditView(Owner)
            End Function

        End Class


        Public Overrides Sub Execute()
            Dim toggleAction As New ToggleActiveEditView(Hexeditor)
            Hexeditor.UndoRedoManager.AddAndExecute(toggleAction)
        End Sub

        Public Sub New(ByVal owner As BxHexeditor)
            MyBase.New(owner)
        End Sub

        Public Overrides Function Clone() As [Shared].IBxAction
            Return New BxHexeditorToggleFocusedEditView(Hexeditor)
        End Function

    End Class

    <Runtime.InteropServices.ComVisible(True)> Public Class MouseDown
        Inherits [Shared].BxAction

        Private myHexeditor As BxHexeditor
        Private myArgs As MouseEventArgs

        Public Overrides Sub Execute()

            ' Clicks in the headline area above HeadlineHeightInPixel are ignored.
            If myArgs.Y >= myHexeditor.HeadlineHeightInPixel Then
                ' Only the ReadyToDragSelection mode with the left button pressed is handled.
                ' Other modes and buttons do nothing here.
                Select Case myHexeditor.Mode
                    Case HexeditorMode.ReadyToDragSelection
                        If (myArgs.Button And MouseButtons.Left) = MouseButtons.Left Then
                            Dim clientAddress As Long = myHexeditor.ClientToAddress(myArgs.Location)
                            Dim adjustedAddress As Long
                            ' Clicks past the end of the data are clamped to AppendAddress, the
                            ' position just after the last word.
                            If clientAddress > myHexeditor.Document.AppendAddress Then
                                adjustedAddress = myHexeditor.Document.AppendAddress
                            Else
                                adjustedAddress = clientAddress
                            End If
                            ' Compares for equality, so Shift must be the only modifier held.
                            ' Shift with Ctrl falls through to the plain caret move.
                            If Control.ModifierKeys = Keys.Shift Then
                                'Zeichne Selektion
                                Dim selectionStart As Long = myHexeditor.SelectionManager.SelectionStart
                                ' Example: with selectionStart 10 and a click at 14, the length is
                                ' 4 and then 5, so the clicked word is included. If AppendAddress
                                ' is 13, 10 + 5 exceeds it, so the length is cut to 3.
                                Dim selectionLength As Long = adjustedAddress - selectionStart

                                If selectionLength >= 0 Then
                                    selectionLength += 1
                                    If selectionStart + selectionLength > myHexeditor.Document.AppendAddress Then
                                        selectionLength = myHexeditor.Document.AppendAddress - selectionStart
                                    End If
                                Else
                                    ' Example: with selectionStart 10, a click at 6 and an empty
                                    ' selection, the start becomes 11 and the length becomes -5,
                                    ' so a backward selection keeps the word at the anchor.
                                    If myHexeditor.SelectionManager.SelectionLength = 0 Then
                                        selectionStart += 1
                                        selectionLength -= 1
                                    End If
                                End If
                                myHexeditor.SelectionManager.Select(selectionStart, selectionLength)
                            Else
                                'Ändere Caret Position
                                Dim caretPos As [Shared].BxTypes.BxPosition
                                ' The exact position under the pointer is used only for an
                                ' unclamped click that is not at WordCount. Otherwise the caret
                                ' goes to the left word position of the clamped address.
                                If clientAddress = adjustedAddress AndAlso Not adjustedAddress = myHexeditor.Document.WordCount Then
                                    caretPos = myHexeditor.ClientToPostition(myArgs.Location)
                                Else
                                    caretPos = myHexeditor.AddressToLeftWordPosition(adjustedAddress)
                                End If
                                myHexeditor.Caret.Position = caretPos
                                ' Select runs with AutoUpdateCaretPosition off, and afterwards the
                                ' flag is set back to True, not to whatever it was before.
                                myHexeditor.SelectionManager.AutoUpdateCaretPosition = False
                                myHexeditor.SelectionManager.Select(adjustedAddress, 0)
                                myHexeditor.SelectionManager.AutoUpdateCaretPosition = True
                            End If
                        End If
                End Select
            End If


        End Sub

        Sub New(ByVal hexeditor As BxHexeditor, ByVal args As MouseEventArgs)
            myHexeditor = hexeditor

            myArgs = args
        End Sub

        Public Overrides Function Clone() As [Shared].IBxAction
            Return New MouseDown(myHexeditor, myArgs)
        End Function

    End Class

    <Runtime.InteropServices.ComVisible(True)> Public Class MouseUp
        Inherits [Shared].BxAction

        Dim m_Hexeditor As BxHexeditor
        Dim m_args As MouseEventArgs

        Public Overrides Sub Execute()
            m_Hexeditor.FocusedEditor.ProcessMouseUp(m_args)
            ' Mouse capture is released only after the focused editor has handled the release.
            m_Hexeditor.Capture = False
        End Sub

        Sub New(ByVal hexeditor As BxHexeditor, ByVal args As MouseEventArgs)
            m_Hexeditor = hexeditor
            m_args = args
        End Sub

        Public Overrides Function Clone() As [Shared].IBxAction
            Return New MouseUp(m_Hexeditor, m_args)
        End Function

    End Class

    <Runtime.InteropServices.ComVisible(True)> Public Class BxHexeditorDocumentChangedEventArgs
        Inherits System.EventArgs

        Private m_DirtyRange As [Shared].BxTypes.BxLongSpan
        Private m_DocumentLengthDelta As Long
        Private m_DeletedBytes As Byte()
        Private m_DeletedByteCount As Long
        Private m_InsertedBytes As Byte()
        Private m_insertedByteCount As Long
        Private m_ModificationType As BxHexeditorDocumentModificationType


        Public ReadOnly Property DirtyRange As [Shared].BxTypes.BxLongSpan
            Get
                Return m_DirtyRange
            End Get

        End Property


        Public ReadOnly Property DocumentLengthDelta As Long
            Get
                Return m_DocumentLengthDelta
            End Get
        End Property

        Public ReadOnly Property DeletedByteCount As Long
            Get
                Return m_DeletedByteCount
            End Get
        End Property

        Public ReadOnly Property InsertedByteCount As Long
            Get
                Return Me.m_insertedByteCount
            End Get
        End Property

        Public ReadOnly Property ModificationType As BxHexeditorDocumentModificationType
            Get
                Return m_ModificationType
            End Get
        End Property

        ''' <summary>
        ''' The parameters named deletedBytes and insertedBytes are byte counts, not byte arrays.
        ''' </summary>
        Sub New(ByVal startoffset As Long,
                ByVal oldDocumentLength As Long,
                ByVal deletedBytes As Long,
                ByVal insertedBytes As Long,
                ByVal modification As BxHexeditorDocumentModificationType)
            ' The delta is the net change in length: positive for growth, negative for shrinking,
            ' and zero when as many bytes are inserted as deleted.
            m_DocumentLengthDelta = insertedBytes - deletedBytes
            If Not m_DocumentLengthDelta = 0 Then
                ' When the length changes, every byte from the start to the end of the longer of
                ' the old and new document shifts, so that whole span is dirty.
                m_DirtyRange = New [Shared].BxTypes.BxLongSpan(startoffset, Math.Max(Math.Max(oldDocumentLength, oldDocumentLength + m_DocumentLengthDelta) - startoffset, 0L))
            Else
                ' With no change in length, only the replaced bytes are dirty. For example,
                ' overwriting 4 bytes at 100 gives a span built from 100 and 4.
                m_DirtyRange = New [Shared].BxTypes.BxLongSpan(startoffset, Math.Max(deletedBytes, insertedBytes))
            End If
            Me.m_DeletedByteCount = deletedBytes
            Me.m_insertedByteCount = insertedBytes
            Me.m_ModificationType = modification
        End Sub

    End Class

End Namespace
