' Tree node for BxDragDropTreeview that carries a record identity (a source table name and a data
' id, plus a folder id) and flags saying whether it may be dragged or dropped onto. Its typed
' Parent, PrevVisibleNode and TreeView accessors cast the base members so callers need no casts.
' Its = and <> operators compare record identity rather than references, and the tree view relies
' on this when it walks sibling ranges.
Option Explicit On
Option Strict On

Namespace Windows.Forms
    <System.Runtime.InteropServices.ComVisible(True)> Public Class BxDragDropTreeNode
        Inherits System.Windows.Forms.TreeNode

        Public SourceTable As String
        Public FolderID As Integer
        Public DataID As Integer
        ''' <summary>
        ''' Backing field for IsFolder; it is written only through IsFolder, so isDropable follows
        ''' it.
        ''' </summary>
        Private mIsFolder As Boolean
        Public isDragable As Boolean = True
        Public isDropable As Boolean = True

        Public Overloads ReadOnly Property Parent As BxDragDropTreeNode
            Get
                Try
                    ' DirectCast throws when the parent is a plain TreeNode; the Catch turns that
                    ' into Nothing, the same result as a root node.
                    Return DirectCast(MyBase.Parent, BxDragDropTreeNode)
                Catch
                    Return Nothing
                End Try
            End Get
        End Property

        Public Overloads ReadOnly Property PrevVisibleNode As BxDragDropTreeNode
            Get
                Try
                    Return DirectCast(MyBase.PrevVisibleNode, BxDragDropTreeNode)
                Catch
                    Return Nothing
                End Try
            End Get
        End Property

        Public ReadOnly Property TreeView() As Windows.Forms.BxDragDropTreeview
            Get
                ' There is no Try here, so a node hosted in a plain TreeView makes this throw
                ' InvalidCastException. A node in no tree gives Nothing.
                Return DirectCast(MyBase.TreeView, BxDragDropTreeview)
            End Get
        End Property

        Public Property IsFolder() As Boolean
            Get
                Return mIsFolder
            End Get
            Set(ByVal value As Boolean)
                ' Setting IsFolder always makes the node draggable again and droppable only if it
                ' is a folder; to override this, set isDropable after IsFolder.
                mIsFolder = value
                isDragable = True
                isDropable = mIsFolder
            End Set
        End Property

        ''' <summary>
        ''' Same as the = operator: only DataID and SourceTable count, while FolderID, text and
        ''' position are ignored.
        ''' </summary>
        Public Function DataIsEqualTo(ByVal node As BxDragDropTreeNode) As Boolean
            If (node Is Nothing) Then Return False
            If (Me.DataID <> node.DataID) Then Return False
            If (Me.SourceTable <> node.SourceTable) Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Because of these overloads, a = b between nodes compares data, not instances; use Is for
        ''' identity.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal Item1 As BxDragDropTreeNode, ByVal Item2 As BxDragDropTreeNode) As Boolean
            Return Compare(Item1, Item2)
        End Operator

        Public Overloads Shared Operator <>(ByVal Item1 As BxDragDropTreeNode, ByVal Item2 As BxDragDropTreeNode) As Boolean
            Return Not (Compare(Item1, Item2))
        End Operator

        ''' <summary>
        ''' Nothing on either side gives False, so two Nothing values are not equal, and &lt;&gt; is
        ''' True whenever either side is Nothing.
        ''' </summary>
        Private Overloads Shared Function Compare(ByVal Item1 As BxDragDropTreeNode, ByVal Item2 As BxDragDropTreeNode) As Boolean
            If (Item1 Is Nothing) Then Return False
            If (Item2 Is Nothing) Then Return False
            If (Item1.DataID <> Item2.DataID) Then Return False
            If (Item1.SourceTable <> Item2.SourceTable) Then Return False
            Return True
        End Function

    End Class
End Namespace
