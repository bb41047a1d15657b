' Tree view with multi-selection and drag-and-drop moving of BxDragDropTreeNode items. The mouse
' down and up handlers keep SelectedNodes in step with Ctrl toggling, Shift ranges among siblings
' and a deferred single-select, while OnBeforeSelect cancels the base control's own mouse
' selection so only this logic decides. A drag starts in OnItemDrag. OnDragOver uses SelectedNode
' as the hover target and sets the allowed effect, and OnDragDrop moves every node in
' SelectedNodes under that target. Each stage first raises a Before event whose ByRef flag lets a
' handler take it over, and the per-node MovingNode and MoveNode events let callers veto or follow
' each move.
Option Explicit On
Option Strict On
Imports System.Windows.Forms

Namespace Windows.Forms
    <System.Runtime.InteropServices.ComVisible(True)> Public Class BxDragDropTreeview
        Inherits BxTreeview

        ' Events

        '   Bevor der Drag beginnt und OnItemDrag aufgerufen wird
        Public Event BeforeItemDrag(ByRef handled As Boolean, ByVal e As System.Windows.Forms.ItemDragEventArgs)

        '   Bevor der Drag genau über einem Knoten ist und nach der Overload von OnDragOver aufgerufen wird
        Public Event BeforeDragOver(ByRef cancel As Boolean, ByVal e As System.Windows.Forms.DragEventArgs)

        '   Bevor der Drop genau über einem Knoten ist und nach der Overload von OnDragDrop aufgerufen wird
        Public Event BeforeDragDrop(ByRef handled As Boolean, ByVal e As System.Windows.Forms.DragEventArgs)

        '   Bevor Knoten verschoben werden (pro Knoten)
        Public Event MovingNode(ByRef cancel As Boolean, ByVal DragNode As BxDragDropTreeNode, ByVal DropNode As BxDragDropTreeNode)

        '   Nach Ausgliederung der Nodes (pro Knoten)
        Public Event MoveNode(ByVal DragNode As BxDragDropTreeNode, ByVal DropNode As BxDragDropTreeNode)


        ' Attribute
        Public SelectedNodes As New Bridalio.Windows.Forms.BxDragDropTreeviewSelectedNodeCollection
        ''' <summary>
        ''' Set when a press lands on an already selected node. The selection change is then put off
        ''' to MouseUp, so pressing on a multi-selection to drag it does not collapse it.
        ''' </summary>
        Private MouseDownNotHandled As Boolean
        ''' <summary>
        ''' When False, OnDragDrop still raises MovingNode and MoveNode but leaves the actual moving
        ''' to handlers.
        ''' </summary>
        Public AutomaticNodeMove As Boolean = True
        Public StartFolderID As Integer = -1

        ' Attribute
        Private mDebugTextBox As New TextBox
        Private DragTimer As New System.Windows.Forms.Timer

        ' Konstruktor
        Public Sub New()
            MyBase.New()
            mDebugTextBox.ScrollBars = ScrollBars.Vertical
            mDebugTextBox.Multiline = True
            mDebugTextBox.Height = 100
        End Sub

        ''' <summary>
        ''' F2 starts label editing of the focused node after the base key handling.
        ''' </summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If (e.KeyCode = Keys.F2 AndAlso Me.SelectedNode IsNot Nothing) Then
                Me.SelectedNode.BeginEdit()
            End If
        End Sub

        Public Shadows Function GetNodeAt(ByVal pt As System.Drawing.Point) As BxDragDropTreeNode
            Try
                ' A base node that is not a BxDragDropTreeNode makes the cast throw, which becomes
                ' Nothing, the same as a click on empty space.
                Return DirectCast(MyBase.GetNodeAt(pt), BxDragDropTreeNode)
            Catch : Return Nothing
            End Try
        End Function

        Public Shadows Property SelectedNode() As BxDragDropTreeNode
            Get
                ' TryCast yields Nothing for a plain TreeNode instead of throwing.
                Return TryCast(MyBase.SelectedNode, BxDragDropTreeNode)
            End Get
            Set(ByVal value As BxDragDropTreeNode)
                MyBase.SelectedNode = value
            End Set
        End Property

        Public Overloads Property TopNode() As BxDragDropTreeNode
            Get
                Try
                    Return DirectCast(MyBase.TopNode, BxDragDropTreeNode)
                Catch : Return Nothing
                End Try
            End Get
            Set(ByVal value As BxDragDropTreeNode)
                MyBase.TopNode = value
            End Set
        End Property

        Private Sub MouseUp_Raised(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
            ' Acts only when MouseDown deferred the click, and only if the button is released over
            ' a node that is still selected.
            If (MouseDownNotHandled = True) Then
                Dim node As BxDragDropTreeNode = Me.GetNodeAt(Me.PointToClient(Control.MousePosition))
                If (node IsNot Nothing AndAlso SelectedNodes.Contains(node)) Then
                    ' Ctrl-click on a selected node removes it from the set, and the first
                    ' remaining node becomes the focused one.
                    If My.Computer.Keyboard.CtrlKeyDown = True Then
                        SelectedNodes.Remove(node)
                        If SelectedNodes.Count > 0 Then
                            SelectedNode = SelectedNodes.Item(0)
                        Else
                            SelectedNode = Nothing
                        End If
                    Else
                        ' A plain click collapses the multi-selection to this node. OnBeforeSelect
                        ' gets TreeViewAction.Unknown, so it neither cancels nor clears
                        ' SelectedNodes.
                        SelectedNodes.Clear()
                        SelectedNodes.Add(node)
                        Me.OnBeforeSelect(New System.Windows.Forms.TreeViewCancelEventArgs(SelectedNode, False, TreeViewAction.Unknown))
                        SelectedNode = node
                    End If
                End If
                Me.Invalidate()
            End If
            ' Cleared on every release so the next press starts fresh.
            Me.MouseDownNotHandled = False
            Exit Sub
        End Sub

        Private Sub MouseDown_Raised(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
            ' Uses the current cursor position rather than e.Location; a press on empty space
            ' gives Nothing and clears the selection below.
            Dim node As BxDragDropTreeNode = Me.GetNodeAt(Me.PointToClient(Control.MousePosition))
            If SelectedNodes.Contains(node) Then
                MouseDownNotHandled = True
            Else
                Dim GoingDown As Boolean = False
                If node Is Nothing Then
                    SelectedNodes.Clear()
                ElseIf My.Computer.Keyboard.CtrlKeyDown Then

                    ' Ctrl toggles membership; an added node also becomes the focused one.
                    If (SelectedNodes.Contains(node)) Then
                        SelectedNodes.Remove(node)
                        SelectedNode = Nothing
                    Else

                        SelectedNodes.Add(node)
                        SelectedNode = node
                        Me.OnBeforeSelect(New System.Windows.Forms.TreeViewCancelEventArgs(SelectedNode, False, TreeViewAction.Unknown))
                    End If

                ElseIf My.Computer.Keyboard.ShiftKeyDown = False Or SelectedNodes.Count = 0 Then

                    ' Without Shift, or with Shift but nothing selected yet (Or evaluates both
                    ' sides), the selection restarts at the clicked node.
                    SelectedNodes.Clear()
                    SelectedNodes.Add(node)
                    SelectedNode = node
                    Me.OnBeforeSelect(New System.Windows.Forms.TreeViewCancelEventArgs(SelectedNode, False, TreeViewAction.Unknown))
                Else
                    ' Shift range: the most recently added node is the anchor. A forward scan
                    ' through NextNode decides the direction, and matches use the overloaded =, so
                    ' a sibling with equal DataID and SourceTable counts as the target.
                    Dim aNode As BxDragDropTreeNode = SelectedNodes.Item(SelectedNodes.Count - 1)
                    If (aNode.NextNode IsNot Nothing) Then
                        Do
                            aNode = TryCast(aNode.NextNode, BxDragDropTreeNode)
                            If (aNode = node) Then
                                GoingDown = True
                                Exit Do
                            End If
                        Loop Until (aNode Is Nothing)
                    End If
                    ' Not found below, so scan upward. If the clicked node is not a sibling of the
                    ' anchor at all, leave without changing or repainting.
                    If (GoingDown = False) Then
                        aNode = SelectedNodes.Item(SelectedNodes.Count - 1)
                        Do
                            aNode = TryCast(aNode.PrevNode, BxDragDropTreeNode)
                            If (aNode Is Nothing) Then
                                Exit Sub
                            ElseIf (aNode = node) Then
                                Exit Do
                            End If
                        Loop
                    End If

                    ' Add each sibling after the anchor up to and including the clicked node. For
                    ' example, with siblings A, B, C, D and selection [B], a Shift-click on D is
                    ' found going down and adds C then D, giving [B, C, D].
                    aNode = SelectedNodes.Item(SelectedNodes.Count - 1)
                    If (GoingDown = True) Then
                        Do
                            aNode = DirectCast(aNode.NextNode, BxDragDropTreeNode)
                            SelectedNodes.Add(aNode)
                        Loop Until (aNode = node)
                    Else
                        Do
                            aNode = DirectCast(aNode.PrevNode, BxDragDropTreeNode)
                            SelectedNodes.Add(aNode)
                        Loop Until (aNode = node)
                    End If
                    SelectedNode = node
                    Me.OnBeforeSelect(New System.Windows.Forms.TreeViewCancelEventArgs(SelectedNode, False, TreeViewAction.Unknown))
                End If
                Me.Invalidate()
            End If
            Exit Sub
        End Sub

        Protected Overrides Sub OnBeforeSelect(ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
            ' Mouse selection by the base control is cancelled because the handlers above own it.
            ' Keyboard and other known actions replace the multi-selection, while Unknown, which
            ' this class passes in its own calls, keeps it.
            If e.Action = TreeViewAction.ByMouse Then
                e.Cancel = True
            Else
                If (e.Action <> TreeViewAction.Unknown) Then Me.SelectedNodes.Clear()
            End If
            MyBase.OnBeforeSelect(e)
        End Sub

        ' Ereignisüberladungen
        Protected Overrides Sub OnItemDrag(ByVal e As System.Windows.Forms.ItemDragEventArgs)
            Dim handled As Boolean
            ' A handler that sets handled to True takes over the drag. Otherwise the dragged item
            ' is put into the drag data with both Copy and Move allowed.
            RaiseEvent BeforeItemDrag(handled, e)
            If handled = False Then
                MyBase.OnItemDrag(e)
                Me.DoDragDrop(e.Item, DragDropEffects.Copy Or DragDropEffects.Move)
            End If
        End Sub

        Protected Overridable Sub DragDropTreeview_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
            ' Data offering the Serializable format, which OnDragOver reads as the dragged node,
            ' may be moved; anything else may only be copied.
            If (e.Data.GetDataPresent(DataFormats.Serializable)) Then
                e.Effect = DragDropEffects.Move Or DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Copy
            End If
        End Sub

        Protected Overrides Sub OnDragOver(ByVal drgevent As System.Windows.Forms.DragEventArgs)
            Dim handled As Boolean
            RaiseEvent BeforeDragOver(handled, drgevent)
            If (handled = False) Then
                MyBase.OnDragOver(drgevent)

                If (drgevent.Data.GetDataPresent(DataFormats.Serializable)) Then
                    ' DragEventArgs X and Y are screen coordinates, hence PointToClient.
                    Dim p As System.Drawing.Point = PointToClient(New System.Drawing.Point(drgevent.X, drgevent.Y))
                    Dim DropNode As BxDragDropTreeNode = GetNodeAt(p)

                    ' Hovering the topmost visible node scrolls the view up by one node so the
                    ' drag can reach nodes above it.
                    If DropNode IsNot Nothing AndAlso DropNode Is TopNode Then : TopNode = TopNode.PrevVisibleNode
                    End If

                    ' Work is done only when the hovered node changes. SelectedNode doubles as the
                    ' highlighted drop target that OnDragDrop later reads, and while the cursor
                    ' stays on the same node the effect set earlier stands.
                    If (SelectedNode Is DropNode = False) Then

                        SelectedNode = DropNode
                        If (SelectedNode IsNot Nothing AndAlso SelectedNode.isDropable = False) Then
                            drgevent.Effect = DragDropEffects.None
                        Else
                            Dim DragNode As BxDragDropTreeNode = DirectCast(drgevent.Data.GetData(DataFormats.Serializable), BxDragDropTreeNode)
                            If (DragNode Is DropNode = True) Then
                                drgevent.Effect = DragDropEffects.None
                            Else
                                ' Walk from the target up to the root. If the dragged node or any
                                ' selected node is the target or one of its ancestors, the drop
                                ' would put a node inside itself, so it is refused. For example,
                                ' dragging folder F over its child C reaches F one step up and
                                ' gives None. Empty space (DropNode Nothing) skips the loop and
                                ' allows Move to the root.
                                While (DropNode IsNot Nothing)
                                    If (DropNode Is DragNode = True OrElse SelectedNodes.Contains(DropNode)) Then
                                        drgevent.Effect = DragDropEffects.None
                                        Exit Sub
                                    Else
                                        DropNode = DropNode.Parent
                                    End If
                                End While
                                drgevent.Effect = DragDropEffects.Move
                            End If
                        End If
                    End If
                End If
            End If
        End Sub

        Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
            Dim handled As Boolean
            RaiseEvent BeforeDragDrop(handled, drgevent)
            If (handled = False) Then

                MyBase.OnDragDrop(drgevent)
                ' The target is the node highlighted during DragOver, not the drop position, and
                ' the moved set is SelectedNodes, not the drag data.
                Dim DropNode As BxDragDropTreeNode = SelectedNode
                ' Redrawing is suspended while nodes are moved and resumes at EndUpdate.
                Me.BeginUpdate()
                For Each DragNode As BxDragDropTreeNode In SelectedNodes
                    Dim cancel As Boolean = False
                    ' Each node can be vetoed on its own; a cancelled node stays where it is and
                    ' gets no MoveNode.
                    RaiseEvent MovingNode(cancel, DragNode, DropNode)
                    If (cancel = False) Then

                        If (AutomaticNodeMove = True) Then

                            ' Detach the node from its current parent, or from the root collection
                            ' when it is top level.
                            If DragNode.Parent IsNot Nothing Then
                                DragNode.Parent.Nodes.Remove(DragNode)
                            ElseIf DragNode.TreeView IsNot Nothing AndAlso DragNode.TreeView.Nodes.Contains(DragNode) Then
                                DragNode.TreeView.Nodes.Remove(DragNode)
                            End If

                            ' No target, or a non-folder at root level, puts the node at the root.
                            ' A non-folder inside a folder puts it beside the target in that
                            ' folder, and a folder takes it as a child.
                            If DropNode Is Nothing OrElse (DropNode.IsFolder = False AndAlso DropNode.Parent Is Nothing) Then
                                Me.Nodes.Add(DragNode)
                            ElseIf (DropNode.IsFolder = False AndAlso DropNode.Parent IsNot Nothing) Then
                                ' DropNode is replaced by its parent here, so the rest of this
                                ' loop and MoveNode use that parent as the target.
                                DropNode = DropNode.Parent
                                DropNode.Nodes.Add(DragNode)
                            Else
                                DropNode.Nodes.Add(DragNode)
                            End If

                        End If

                        ' Raised even when AutomaticNodeMove is False; DropNode is Nothing for a
                        ' drop at the root.
                        RaiseEvent MoveNode(DragNode, DropNode)
                        DragNode.EnsureVisible()
                    End If
                Next
                ' The selection is emptied after the drop whether or not any node was moved.
                Me.SelectedNodes.Clear()
                Me.EndUpdate()
            End If
        End Sub

    End Class
End Namespace
