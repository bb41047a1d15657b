Imports Bridalio.Windows.Forms.DatabaseControls
Imports System.Windows.Forms
Imports System.ComponentModel

Namespace Windows.Forms.DatabaseControls
''' <summary>
''' Shows the records of the active DbGridSet as a folder tree and opens them in SandDock tabbed
''' documents. SandDockManager must be set before records can be opened or saved.
''' </summary>
Public Class DbGrid

#Region "Consts and Public Fields"

    ''' <summary>
    ''' Fired when SelectedNode changes
    ''' </summary>
    ''' <remarks></remarks>
    Public Event SelectedNodeChanged As EventHandler

    ''' <summary>
    ''' Fired when DataGrid selected String Name is needed(see btnSelect_Click())
    ''' </summary>
    ''' <remarks></remarks>
    Public Event StringSelected(ByVal sender As Object)

#End Region

#Region "Public Properties"

    <DefaultValue(True)> _
    Public Property ShowNewFolderButton() As Boolean
        Get
            Return myShowNewFolderButtonState
        End Get
        Set(ByVal value As Boolean)
            If myShowNewFolderButtonState <> value Then
                myShowNewFolderButtonState = value
                UpdateToolbar()
            End If
        End Set
    End Property
    Private myShowNewFolderButtonState As Boolean = True

    <DefaultValue(True)> _
Public Property ShowNewButton() As Boolean
        Get
            Return myShowNewButtonFlag
        End Get
        Set(ByVal value As Boolean)
            myShowNewButtonFlag = value
        End Set
    End Property
    Private myShowNewButtonFlag As Boolean = True

    <DefaultValue(True)> _
    Public Property ShowCopyButton() As Boolean
        Get
            Return CopyButton.Visible
        End Get
        Set(ByVal value As Boolean)
            CopyButton.Visible = value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property ShowDeleteButton() As Boolean
        Get
            Return myShowDeleteButtonFlag
        End Get
        Set(ByVal value As Boolean)
            myShowDeleteButtonFlag = value
        End Set
    End Property
    Private myShowDeleteButtonFlag As Boolean = True

    <DefaultValue(True)> _
    Public Property ShowSaveButton() As Boolean
        Get
            Return SaveButton.Visible
        End Get
        Set(ByVal value As Boolean)
            SaveButton.Visible = value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property ShowSaveAllButton() As Boolean
        Get
            Return SaveAllButton.Visible
        End Get
        Set(ByVal value As Boolean)
            SaveAllButton.Visible = value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property ShowSourceCodeButton() As Boolean
        Get
            Return SourceCodeToClipboardButton.Visible
        End Get
        Set(ByVal value As Boolean)
            SourceCodeToClipboardButton.Visible = value
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property HideToolbar() As Boolean
        Get
            Return Not (ToolBar1.Visible)
        End Get
        Set(ByVal value As Boolean)
            ToolBar1.Visible = Not (value)
        End Set
    End Property

    <DefaultValue(False)> _
        Public Property HideTableChoosebar() As Boolean
        Get
            Return Not (ToolBar2.Visible)
        End Get
        Set(ByVal value As Boolean)
            ToolBar2.Visible = Not (value)
        End Set
    End Property

#End Region

#Region "Private Toolbar Button Click Routines"

    ''' <summary>
    ''' New Folder Called: Creates new Folder entry in DB and Adds new TreeNode for it
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnNewFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NewFolderButton.Activate

        ' insert new Folder db record
        Dim sqlStatement As String = " INSERT INTO Folders"
        sqlStatement &= " (Name, ParentFolderID)"
        sqlStatement &= " VALUES"
        sqlStatement &= " (" & "'New Folder'" & ", " & GetSelectedFolderID & ")"

        ActivGridSet.mDb.ExecuteSqlStatement(sqlStatement)

        ' read newly created foldernode
        sqlStatement = " SELECT FolderID FROM Folders ORDER BY FolderID DESC"
        ' The new folder is taken to be the row with the highest FolderID, read straight after the
        ' insert.
        Dim newNodeFolderID As Integer = ActivGridSet.mDb.GetDataInteger(sqlStatement, True)

        ' select parent folder node (might be NULL)
        Dim parentNode As BxDragDropTreeNode = Me.BxTreeView.SelectedNode
        ' Walks up from the selection to the nearest folder node. If a top-level record is
        ' selected, this ends as Nothing and the new folder is added at the root.
        If parentNode IsNot Nothing Then
            Do Until parentNode.IsFolder
                parentNode = parentNode.Parent
                If parentNode Is Nothing Then
                    Exit Do
                End If
            Loop
        End If

        ' insert Node
        Dim newNode As BxDragDropTreeNode = Me.AddFolderToTreeView(newNodeFolderID, parentNode, False, Me.BxTreeView.SelectedNode)
        newNode.EnsureVisible()

        ' start editing
        newNode.BeginEdit()

    End Sub

    ''' <summary>
    ''' Save Clicked: Saves selected Control in an Active TabbedDocument and SelectedNode
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveButton.Activate

        If SandDockManager IsNot Nothing Then
            If SandDockManager.ActiveTabbedDocument IsNot Nothing Then
                ' Expects the active tab's first control to be a DbDataEditor. DirectCast fails
                ' otherwise, unlike the TryCast used in save all.
                Me.SaveToDB(DirectCast(SandDockManager.ActiveTabbedDocument.Controls(0), DbDataEditor))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Save all Clicked: Saves all Control in all open TabbedDocuments and SelectedNodes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSaveAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveAllButton.Activate

        If SandDockManager IsNot Nothing Then

            For Each doc As SOLNOZO.SandDock.TabbedDocument In SandDockManager.GetDockControls(SOLNOZO.SandDock.DockSituation.Document)

                If doc.Controls.Count > 0 Then
                    Dim DbDe As DbDataEditor = TryCast(doc.Controls(0), DbDataEditor)
                    If DbDe IsNot Nothing Then
                        ' Only editors with unsaved changes are written.
                        If DbDe.GetModified Then
                            Me.SaveToDB(DbDe)
                        End If
                    End If
                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Common Savefunction
    ''' </summary>
    ''' <param name="control"></param>
    ''' <remarks></remarks>
    Private Sub SaveToDB(ByVal control As Bridalio.Windows.Forms.DatabaseControls.DbDataEditor)

        If control.SaveToDb Then

            'New Nodes append:
            If control.Node IsNot Nothing Then
                ' A folder in the editor's Node means the record is not in the tree yet, so a node
                ' is added under that folder. Pointing Node at the new data node afterwards stops
                ' a later save from adding the node again.
                If control.Node.IsFolder Then
                    'New Node auf Toplevel kopieren
                    Dim NewFolderNode As BxDragDropTreeNode = Me.AddDataNode(control.Node, control.FolderID, control.DataID, control.DocumentName)
                    control.Node = NewFolderNode
                    NewFolderNode.EnsureVisible()
                End If
            Else
                'New Node als neuen RootNode
                Dim NewRootNode As BxDragDropTreeNode = Me.AddDataNode(Nothing, 0, control.DataID, control.DocumentName)
                control.Node = NewRootNode
                NewRootNode.EnsureVisible()
            End If

        End If

    End Sub

    ''' <summary>
    ''' New Folder Called: Creates new DataFolder DataEditor and Adds new TreeNode for it 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NewButton.Activate

        Dim TabDoc As SOLNOZO.SandDock.TabbedDocument = NewSandDockDocument()

        Dim RequestArgs As New RequestDbDataEditorControlEventArgs(TabDoc)

        RaiseEvent RequestControlForTabbedDocument(Me, RequestArgs)

        ' The host supplies the editor through RequestControlForTabbedDocument. If it cancels or
        ' supplies none, the unused document is disposed.
        If RequestArgs.Cancel = False AndAlso RequestArgs.DbDataEditor IsNot Nothing Then

            TabDoc.Open(SOLNOZO.SandDock.WindowOpenMethod.OnScreenActivate)
            RequestArgs.DbDataEditor.ShowNewDataControl(Me.GetSelectedFolderID)

            ' The editor's Node tells SaveToDB where to place the new record's node: the selected
            ' folder, the parent of a selected record (Nothing for a top-level record, which then
            ' goes to the root), or Nothing (the root) when nothing is selected.
            If Me.BxTreeView.SelectedNode IsNot Nothing Then
                If Me.BxTreeView.SelectedNode.IsFolder Then
                    'Wenn Ordner in den Ordner
                    RequestArgs.DbDataEditor.Node = Me.BxTreeView.SelectedNode
                Else
                    'wenn Objekt in den Parent
                    RequestArgs.DbDataEditor.Node = Me.BxTreeView.SelectedNode.Parent
                End If
            Else
                RequestArgs.DbDataEditor.Node = Nothing
            End If

        Else
            TabDoc.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Copy Clicked: Copys selected Ident in an new TabbedDocument
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyButton.Activate

        If BxTreeView.SelectedNode IsNot Nothing Then
            If Not (BxTreeView.SelectedNode.IsFolder) Then
                Me.ShowExistingDataInDocument(True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Delete Clicked: Deletes selected Ident
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteButton.Activate

        If BxTreeView.SelectedNode IsNot Nothing Then

            Dim result As MsgBoxResult

            If BxTreeView.SelectedNodes.Count > 1 Then
                ' ask for deleting all selected nodes
                result = MsgBox("Sollen alle ausgewählten Datensätzen wirklich gelöscht werden?", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.Question, My.Application.Info.ProductName)
            ElseIf BxTreeView.SelectedNode.IsFolder Then
                ' ask for deleting the selected folder
                result = MsgBox("Soll der Ordner mit allen enthaltenen Datensätzen wirklich gelöscht werden?", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.Question, My.Application.Info.ProductName)
            Else
                ' ask for deleting the selected string
                result = MsgBox(String.Format("Soll der Datensatz ""{0}"" wirklich gelöscht werden?", BxTreeView.SelectedNode.Text), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.Question, My.Application.Info.ProductName)
            End If

            ' Every selected node is deleted, not only the one the message names.
            If result = MsgBoxResult.Yes Then
                For Each node As BxDragDropTreeNode In BxTreeView.SelectedNodes
	                Delete(node)
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' AddFilter Clicked: Adds Filter to DbGridSet
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnAddFilter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddFilterButton.Activate

        ActivGridSet.AddFilter(Me)

    End Sub

#End Region

#Region "TreeNode OnClick / Events"

    ''' <summary>
    ''' Expanded state is stored per user as one row in FolderExpanded, so collapsing deletes the
    ''' row for this folder and user.
    ''' </summary>
    Private Sub TreeView_AfterCollapse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles BxTreeView.AfterCollapse

        ' hier in der DB festhalten, dass der Knoten zugeklappt ist
        Dim UserID As Integer
        If ActivGridSet.mDb.User IsNot Nothing Then
            UserID = ActivGridSet.mDb.User.UserId
        End If
        Dim SqlStatement As String = "DELETE FROM FolderExpanded WHERE FolderID = " & DirectCast(e.Node, BxDragDropTreeNode).FolderID & " AND UserID = " & UserID
        ActivGridSet.mDb.ExecuteSqlStatement(SqlStatement)

    End Sub

    Private Sub BxTreeView_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles BxTreeView.BeforeExpand

        ' Alle Nodes löschen und Knoten-Inhalt anzeigen
        ' Folder Node aktualisieren / neu aufbauen
        Dim FolderNode As BxDragDropTreeNode = DirectCast(e.Node, BxDragDropTreeNode)

        ' Clearing first removes the "-" placeholder and any earlier content, so every expand
        ' reloads the folder from the database with the current filters.
        FolderNode.Nodes.Clear()

        ShowFolderContent(FolderNode, FolderNode.FolderID, Me.BxTreeView.SelectedNode)

    End Sub

    Private Sub BxTreeView_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles BxTreeView.NodeMouseClick

    End Sub

    Private Sub TreeView_AfterExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles BxTreeView.AfterExpand

        ' hier in der DB festhalten, dass der Knoten aufgeklappt ist
        Dim Folder As Integer = DirectCast(e.Node, BxDragDropTreeNode).FolderID

        Dim SqlStatement As String
        Dim UserID As Integer
        If ActivGridSet.mDb.User Is Nothing Then
            SqlStatement = "SELECT * FROM FolderExpanded WHERE FolderID = " & Folder
        Else
            UserID = ActivGridSet.mDb.User.UserId
            SqlStatement = "SELECT * FROM FolderExpanded WHERE FolderID = " & Folder & " AND UserID = " & ActivGridSet.mDb.User.UserId
        End If


        ' The row is inserted only when none exists, so repeated expands do not add duplicate
        ' FolderExpanded rows.
        If String.IsNullOrEmpty(ActivGridSet.mDb.GetDataString(SqlStatement, False)) Then

            SqlStatement = "INSERT INTO FolderExpanded"
            SqlStatement &= " (FolderID, UserID)"
            SqlStatement &= " VALUES"
            SqlStatement &= " (" & Folder & ", " & UserID & ")"

            ActivGridSet.mDb.ExecuteSqlStatement(SqlStatement)

        End If

    End Sub

    Private Sub TreeView_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BxTreeView.MouseDoubleClick

        If SandDockManager IsNot Nothing Then

            If BxTreeView.SelectedNode IsNot Nothing Then
                If Not (BxTreeView.SelectedNode.IsFolder) Then
                    Me.ShowExistingDataInDocument(False)
                End If
            End If

        End If

    End Sub

#End Region

#Region "TreeNode Movement / Text Changes"

    Private Sub BxTreeView_BeforeLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles BxTreeView.BeforeLabelEdit

        ' do not allow editing of Data entries / nodes
        If Not (DirectCast(e.Node, BxDragDropTreeNode).IsFolder) Then
            e.CancelEdit = True
        End If

    End Sub

    Private Sub BxTreeView_AfterLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles BxTreeView.AfterLabelEdit

        ' Label is Nothing when the edit is cancelled, and the stored folder name is then left as
        ' it is.
        If e.Label IsNot Nothing Then

            Dim UpdateCmd As Bridalio.Database.UpdateCommand = ActivGridSet.mDb.GetUpdateCommand

            UpdateCmd.TableName = "Folders"
            UpdateCmd.SqlWhere.Add("FolderID = " & DirectCast(e.Node, BxDragDropTreeNode).FolderID.ToString)
            UpdateCmd.Items.Add("Name", e.Label)
            UpdateCmd.Execute()

        End If

    End Sub

    Private Sub MoveNode(ByVal DragNode As BxDragDropTreeNode, ByVal DropNode As BxDragDropTreeNode) Handles BxTreeView.MoveNode

        ' hier in der DB festhalten, dass der Ordner verschoben wurde
        Dim UpdateCmd As Bridalio.Database.UpdateCommand = Me.ActivGridSet.mDb.GetUpdateCommand

        Dim newFolder As Integer

        ' Dropping onto empty space moves the item to the grid set's start folder. A record node
        ' carries the FolderID of its own folder, so dropping onto a record moves the item into
        ' that record's folder.
        If DropNode IsNot Nothing Then
            newFolder = DropNode.FolderID
        Else
            newFolder = Me.BxTreeView.StartFolderID
        End If

        If DragNode.IsFolder Then
            UpdateCmd.TableName = "Folders"
            UpdateCmd.SqlWhere.Add("FolderID = " & DragNode.FolderID)
            UpdateCmd.Items.Add("ParentFolderID", newFolder)
        Else
            UpdateCmd.TableName = Me.ActivGridSet.DataTable
            UpdateCmd.SqlWhere.Add(Me.ActivGridSet.DataIdCol & " = " & DragNode.DataID)
            UpdateCmd.Items.Add("FolderID", newFolder)
            ' Only record nodes change FolderID locally. For folder nodes FolderID is their own
            ' identity and must stay as it is.
            DragNode.FolderID = newFolder
        End If

        UpdateCmd.Execute()

    End Sub

#End Region

#Region "TreeNode/GridSet Selection Changed"

    Private Sub cbGridSetSelect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Choosing a set reloads the whole tree through the ActivGridSet setter.
        ActivGridSet = DirectCast(ComboBoxItem1.Combobox.SelectedItem, DbGridSet)

    End Sub

#End Region

#Region "TreeNode Selection Changed Tool Button"

    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CheckButton.Activate

        Dim selectedIDs As String = ""
        Clipboard.Clear()

        For Each node As BxDragDropTreeNode In Me.BxTreeView.SelectedNodes
	        ' IDs are joined by spaces, so records 12, 40 and 7 give "12 40 7".
	        selectedIDs &= node.DataID.ToString & " "
        Next

        If selectedIDs <> "" Then 
            Clipboard.SetText(selectedIDs.Trim)
        End If

        ' Raised even when nothing was selected and the clipboard was only cleared.
        RaiseEvent StringSelected(Me)

    End Sub

    Private Sub btnCopyDataID_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SourceCodeToClipboardButton.Activate

        Dim ClipBoardText As String = Me.GetStringProviderPath

        Clipboard.Clear()

        If ClipBoardText Is Nothing Then
            MsgBox("GetStringProviderPath ergibt NOTHING!")
        Else
            Try
                Clipboard.SetText(ClipBoardText)
            Catch ex1 As Exception
                ' Clipboard.SetText throws when another process holds the clipboard, so a second
                ' attempt is made before the error is shown.
                Try
                    Clipboard.SetText(ClipBoardText)
                Catch ex2 As Exception
                    MsgBox(ex2.Message)
                End Try
            End Try
        End If

    End Sub

#End Region

#Region "Reload TreeNodes in Button Click"

    Private Sub RefreshButton_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles RefreshButton.Activate

        UpdateData()

    End Sub

#End Region

	Private Sub BxTreeView_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles BxTreeView.AfterSelect
		RaiseEvent SelectedNodeChanged(Me, EventArgs.Empty)
	End Sub

#Region "Public Fields"

    Public ReadOnly Property SelectedNode() As TreeNode
        Get
            Return Me.BxTreeView.SelectedNode
        End Get
    End Property

    Public ReadOnly Property SelectedNodes() As BxDragDropTreeviewSelectedNodeCollection
        Get
            Return Me.BxTreeView.SelectedNodes
        End Get
    End Property

    ''' <summary>
    ''' Wird gefeuert wenn ein TabbedDocument benötigt wird
    ''' </summary>
    ''' <remarks></remarks>
    Public Event RequestControlForTabbedDocument(ByVal sender As Object, ByVal e As RequestDbDataEditorControlEventArgs)
#End Region

#Region "Private Fields"

    ''' <summary>
    ''' Kept in the same order as the combobox items, which hold the same DbGridSet objects.
    ''' </summary>
    Private mGridSets As New List(Of DbGridSet)
    Private mActivGridSet As DbGridSet
    Private mSandDockManager As SOLNOZO.SandDock.SandDockManager

#End Region

#Region "Initialising DbGrid / SandDockManager"

    ''' <summary>
    ''' Initializes Treeview/ easier
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler ComboBoxItem1.Combobox.SelectedIndexChanged, AddressOf Me.cbGridSetSelect_SelectedIndexChanged

        ' DropDownList keeps the user from typing a name, so only added grid sets can be chosen.
        ComboBoxItem1.Combobox.DropDownStyle = ComboBoxStyle.DropDownList

    End Sub

    Public Property ActivGridSet() As DbGridSet
        Get
            Return Me.mActivGridSet
        End Get

        Set(ByVal newSet As DbGridSet)

            ' Setting Nothing only stores it; the tree, filters and toolbar keep showing the
            ' previous set.
            Me.mActivGridSet = newSet

            If Me.mActivGridSet IsNot Nothing Then
                ' UpdateData runs before the tree's StartFolderID is assigned, so during this
                ' reload the tree still holds the previous set's start folder.
                UpdateData()
                UpdateFilterDisplay()
                UpdateToolbar()
                Me.BxTreeView.StartFolderID = Me.mActivGridSet.StartFolderID
            End If

        End Set
    End Property

    Public Property SandDockManager() As SOLNOZO.SandDock.SandDockManager
        Get
            Return Me.mSandDockManager
        End Get
        Set(ByVal newObj As SOLNOZO.SandDock.SandDockManager)
            Me.mSandDockManager = newObj
        End Set
    End Property

    ''' <summary>
    ''' Returns the FolderID for the currently selected object ("Spec-ID")
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Readonly Property GetSelectedFolderID() As Integer
        Get
            ' Needs an active grid set when there is no selection or a top-level record is
            ' selected. Those cases fall back to the start folder.
            If Me.BxTreeView.SelectedNode Is Nothing Then
                Return Me.ActivGridSet.StartFolderID
            Else
                If Me.BxTreeView.SelectedNode.IsFolder Then
                    Return Me.BxTreeView.SelectedNode.FolderID
                Else
                    If Me.BxTreeView.SelectedNode.Parent Is Nothing Then
                        Return ActivGridSet.StartFolderID
                    Else
                        Return Me.BxTreeView.SelectedNode.Parent.FolderID
                    End If
                End If
            End If
        End Get
    End Property

    Public Function getSelectedStringID() As Integer
        If Me.BxTreeView.SelectedNode Is Nothing Then
            ' Also returns 0 for a folder, since folder nodes carry DataID 0.
            Return 0
        Else
            Return Me.BxTreeView.SelectedNode.DataID
        End If
    End Function

#End Region

#Region "Public GridSet Methods"

    ''' <summary>
    ''' Adds DbGridSet to DbGrid GridSet Collection
    ''' </summary>
    ''' <param name="GridSet"></param>
    ''' <remarks></remarks>
    Public Sub AddGridSet(ByVal GridSet As DbGridSet)

        mGridSets.Add(GridSet)

        ' Lists means, or 2 GridSets results in 2 List entries, numbered from 0....n
        ComboBoxItem1.Combobox.Items.Add(GridSet) ' add GridSet to "ListControl"

        ChangedGridSetCount()

    End Sub

    ''' <summary>
    ''' Removes DbGridSet to DbGrid GridSet Collection
    ''' </summary>
    ''' <param name="GridSet"></param>
    ''' <remarks></remarks>
    Public Sub RemoveGridSet(ByVal GridSet As DbGridSet)

        mGridSets.Remove(GridSet)
        ComboBoxItem1.Combobox.Items.Remove(GridSet) ' remove it from the "ListControl" too
        ChangedGridSetCount()

    End Sub

    Public Function GetActiveGridSet() As DbGridSet
        Return Me.ActivGridSet
    End Function

    ''' <summary>
    ''' Changed GridSetCount: Makes Combobox invisible if only 1 item is in combobox
    ''' And Selects first item if Combobox has no Selected Item
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangedGridSetCount()

        ' The combobox is hidden only with exactly one grid set. With zero or several it stays
        ' visible.
        ComboBoxItem1.Combobox.Visible = mGridSets.Count <> 1 'Combobox not visible if only 1 item in the box
        If ComboBoxItem1.Combobox.SelectedItem Is Nothing AndAlso ComboBoxItem1.Combobox.Items.Count > 0 Then
            ' Setting the index raises SelectedIndexChanged, which sets ActivGridSet and loads the
            ' tree, so the first AddGridSet already fills the view.
            ComboBoxItem1.Combobox.SelectedIndex = 0 'Select first item if first time visible
        End If

    End Sub

    ''' <summary>
    ''' Updates TreeView via GridSet
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateData()

        ' Store current selected node
        Dim StoredSelectedNode As BxDragDropTreeNode = Me.BxTreeView.SelectedNode

        ' BeginUpdate and EndUpdate suppress redrawing while the whole tree is rebuilt.
        Me.BxTreeView.BeginUpdate()

        Me.BxTreeView.Nodes.Clear()
        Me.AddFolderToTreeView(ActivGridSet.StartFolderID, Nothing, True, StoredSelectedNode)

        Me.BxTreeView.EndUpdate()
        Me.BxTreeView.Focus()

        ' Show stored selected Node
        If StoredSelectedNode IsNot Nothing Then
            StoredSelectedNode = FindNodeLike(Me.BxTreeView.Nodes, StoredSelectedNode)
        End If
        If StoredSelectedNode IsNot Nothing Then
            Me.BxTreeView.SelectedNode = StoredSelectedNode
            StoredSelectedNode.EnsureVisible()
            Me.BxTreeView.TopNode = StoredSelectedNode

            Me.BxTreeView.Invalidate()

        End If


    End Sub

#End Region

#Region "Private Methods TreeView Functions"

    Private Function FindNodeLike(ByVal Nodes As TreeNodeCollection, ByVal Node As BxDragDropTreeNode) As BxDragDropTreeNode
        For Each Child As TreeNode In Nodes
            Dim BxChild As BxDragDropTreeNode = TryCast(Child, BxDragDropTreeNode)
            If BxChild IsNot Nothing AndAlso BxChild.IsFolder = Node.IsFolder AndAlso If(BxChild.IsFolder, BxChild.FolderID = Node.FolderID, BxChild.DataID = Node.DataID) Then
                Return BxChild
            End If
            Dim found As BxDragDropTreeNode = FindNodeLike(Child.Nodes, Node)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Add FolderNode to TreeView
    ''' </summary>
    ''' <param name="FolderID"></param>
    ''' <param name="ParentNode"></param>
    ''' <param name="FirstTableFolder">if to show or to check for contents</param>
    ''' <param name="FocusTreeNode">Node which should be stay selected (used for updates)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AddFolderToTreeView(ByVal FolderID As Integer, ByVal ParentNode As BxDragDropTreeNode, ByVal FirstTableFolder As Boolean, ByVal FocusTreeNode As BxDragDropTreeNode) As BxDragDropTreeNode

        If Not (FirstTableFolder) Then

            Dim FolderNode As BxDragDropTreeNode = GetNewFolderNode(FolderID)

            If ParentNode IsNot Nothing Then
                ParentNode.Nodes.Add(FolderNode)
            Else
                Me.BxTreeView.Nodes.Add(FolderNode)
            End If

            Dim UserID As Integer
            If Not (ActivGridSet.mDb.User Is Nothing) Then
                UserID = ActivGridSet.mDb.User.UserId
            End If

            ' Check for Folder is already expanded
            Dim SqlStatement As String = "SELECT * FROM FolderExpanded WHERE FolderID = " & FolderID & " AND UserID = " & UserID

            ' Folders remembered as expanded for this user load their content right away. This
            ' recurses, so a chain of expanded folders is loaded in one pass.
            If ActivGridSet.mDb.GetDataString(SqlStatement, True) <> "" Then

                'show folder expanded
                ShowFolderContent(FolderNode, FolderID, FocusTreeNode)
                FolderNode.Expand()

            Else

                ' check for foldercontents and all filters activ

                Dim SqlSelectCmd As Bridalio.Database.SelectCommand
                SqlSelectCmd = ActivGridSet.TableSelectCommand.Clone

                If ActivGridSet.FoldersUsed Then
                    SqlSelectCmd.SqlWhere.Add(ActivGridSet.DataTable & ".FolderID = " & FolderID)
                End If

                ActivGridSet.SqlCommandInsertFilter(SqlSelectCmd)

                Dim SelectRes As String = SqlSelectCmd.GetDataString(True)

                ' The record check honours the active filters, but this subfolder check does not,
                ' so a folder with any subfolder gets the placeholder even when no filtered record
                ' lies below it.
                If SelectRes = "" Then

                    ' dont't forget recursive folder dependencies
                    SqlStatement = "SELECT FolderID FROM Folders WHERE ParentFolderID = " & FolderID

                    SelectRes = mActivGridSet.mDb.GetDataString(SqlStatement, True)

                End If

                ' A collapsed folder gets one placeholder child "-" so the tree draws an expand
                ' sign. BeforeExpand clears it and loads the real content, so nothing below a
                ' collapsed folder is read until it is opened.
                If SelectRes <> "" Then

                    ' if Folder have children, add dummy node
                    Dim DummyNode As BxDragDropTreeNode = New BxDragDropTreeNode
                    DummyNode.Text = "-"
                    FolderNode.Nodes.Add(DummyNode)

                End If

            End If

            Return FolderNode

        Else
            ' With FirstTableFolder set, the start folder's content goes straight into the tree's
            ' root and no folder node is created, so Nothing is returned.
            ShowFolderContent(Nothing, FolderID, FocusTreeNode)
        End If


    End Function

    Private Function CheckFolderForData(ByVal FolderID As Integer) As Boolean

        Dim SqlSelectCmd As Bridalio.Database.SelectCommand
        SqlSelectCmd = ActivGridSet.TableSelectCommand.Clone

        If ActivGridSet.FoldersUsed Then
            SqlSelectCmd.SqlWhere.Add(ActivGridSet.DataTable & ".FolderID = " & FolderID)
        End If

        ActivGridSet.SqlCommandInsertFilter(SqlSelectCmd)

        ' Depth first: stops at the first folder in the subtree with a matching record, but costs
        ' one query per folder visited when none matches.
        If SqlSelectCmd.GetDataString(True) <> "" Then
            Return True
        Else
            ' check for subtree for all children
            Dim SqlStatement As String = "SELECT FolderID FROM Folders WHERE ParentFolderID = " & FolderID

            Dim dt As DataTable
            dt = mActivGridSet.mDb.GetDataTable(SqlStatement)

            For Each dr As DataRow In dt.Rows
                If CheckFolderForData(CInt(dr("FolderID"))) Then
                    Return True
                End If
            Next

            Return False

        End If


    End Function

    ''' <summary>
    ''' Adds the Foldernodes in FoldernodeTable and links existing DataIDs to Folder if a Filter is Set
    ''' </summary>
    ''' <param name="FolderNode"></param>
    ''' <param name="FolderID"></param>
    ''' <param name="FocusTreeNode">Node which should be stay selected (used for updates)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ShowFolderContent(ByVal FolderNode As BxDragDropTreeNode, ByVal FolderID As Integer, ByVal FocusTreeNode As BxDragDropTreeNode) As Integer

        Dim NumElements As Integer = 0

        Dim SqlStatement As String

        Dim dt As DataTable
        Dim dr As DataRow

        ' Without folders, all records come as one flat list with no FolderID condition.
        If ActivGridSet.FoldersUsed Then

            ' Load all Folders in Current Folder
            SqlStatement = "SELECT * FROM Folders WHERE ParentFolderID = " & FolderID & " ORDER BY Name"

            dt = ActivGridSet.mDb.GetDataTable(SqlStatement)

            For Each dr In dt.Rows

                ' With a filter active, folders that hold no matching record anywhere beneath them
                ' are left out of the tree.
                If ActivGridSet.AnyFilterActiv Then

                    ' Show Folder only if the Folder contains Entries
                    If CheckFolderForData(CInt(dr("FolderID"))) Then
                        AddFolderToTreeView(CInt(dr("FolderID")), FolderNode, False, FocusTreeNode)
                    End If

                Else
                    AddFolderToTreeView(CInt(dr("FolderID")), FolderNode, False, FocusTreeNode)
                End If

            Next

        End If

        ' add Nodes
        Dim SqlSelectCmd As Bridalio.Database.SelectCommand
        SqlSelectCmd = ActivGridSet.TableSelectCommand.Clone

        If ActivGridSet.FoldersUsed Then
            ' wenn keine Foldernodes
            If FolderNode Is Nothing Then

                ' At the top level, records whose FolderID is zero or negative are shown as well,
                ' so records without a valid folder still appear under the start folder.
                SqlSelectCmd.SqlWhere.Add("(" & ActivGridSet.DataTable & ".FolderID = " & FolderID & " OR " & ActivGridSet.DataTable & ".FolderID <= 0)")
            Else

                SqlSelectCmd.SqlWhere.Add(ActivGridSet.DataTable & ".FolderID = " & FolderID)
            End If
        End If

        ActivGridSet.SqlCommandInsertFilter(SqlSelectCmd)

        Dim previousID As Integer = (-1)
        dt = SqlSelectCmd.GetDataTable()

        If dt.Rows.Count > 0 Then
            For Each dr In dt.Rows

                ' HACK : if a FullText search exists in the query, the predicate is encoded as a specific join
                '        to the FullText search. The FullText search returns the DataID/Ranking. If different
                '        ranks for different parts of the data record match the search predicate, this can
                '        result in duplicate entries before grouping is done (see FullText search operator).
                Dim currentID As Integer = CInt(dr(ActivGridSet.DataIdCol))
                ' Only consecutive rows with the same ID are skipped, so this relies on the
                ' duplicates from the full-text join arriving next to each other; the same ID
                ' further down the result still gets a second node.
                If currentID <> previousID Then
                    Dim DataNode As BxDragDropTreeNode = AddDataNode(FolderNode, FolderID, currentID, dr(ActivGridSet.DataNameCol).ToString)
                    NumElements += 1
                    previousID = currentID
                    If Not FocusTreeNode Is Nothing Then
                        If currentID = FocusTreeNode.DataID Then
                            FocusTreeNode = DataNode
                        End If
                    End If
                End If
            Next
        End If
        ' Counts record nodes only; folder nodes added above are not included.
        Return NumElements
    End Function

    Private Function AddDataNode(ByVal FolderNode As BxDragDropTreeNode, ByVal FolderID As Integer, ByVal DataID As Integer, ByVal Name As String) As BxDragDropTreeNode

        Dim DataNode As New BxDragDropTreeNode

        DataNode.IsFolder = False
        DataNode.isDropable = True
        DataNode.FolderID = FolderID
        DataNode.DataID = DataID
        DataNode.SourceTable = ActivGridSet.DataTable
        DataNode.Text = Name
        DataNode.ImageKey = "form_green"
        DataNode.SelectedImageKey = DataNode.ImageKey

        If FolderNode IsNot Nothing Then
            FolderNode.Nodes.Add(DataNode)
        Else
            Me.BxTreeView.Nodes.Add(DataNode)
        End If

        Return DataNode

    End Function

    ''' <summary>
    ''' Creates Foldernode
    ''' </summary>
    ''' <param name="FolderID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetNewFolderNode(ByVal FolderID As Integer) As BxDragDropTreeNode

        Dim SelectCmd As Bridalio.Database.SelectCommand = ActivGridSet.mDb.GetSelectCommand
        SelectCmd.SqlSelect.Add("Name")
        SelectCmd.SqlFrom.Add("Folders")
        SelectCmd.SqlWhere.Add("FolderID = " & FolderID)

        Dim NewNode As New BxDragDropTreeNode
        With NewNode
            .IsFolder = True
            .FolderID = FolderID
            ' DataID 0 marks a folder node. Record nodes carry the record's ID.
            .DataID = 0
            .SourceTable = ActivGridSet.DataTable
            .Text = SelectCmd.GetDataString(True)
            ' The image keys must match the key names set on ImageList in the designer.
            .ImageKey = "folder"
            .SelectedImageKey = .ImageKey
        End With

        Return NewNode

    End Function

    ''' <summary>
    ''' Updates the DbFilter Display
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateFilterDisplay()

        'New Filter in Display:
        Dim x As Integer = 0
        Do While x < Me.Controls.Count

            Dim Control As Control = Me.Controls(x)

            If TypeOf Control Is DbFilter Then
                If Not (ActivGridSet.GetFilters.Contains(DirectCast(Control, DbFilter))) Then
                    'Control nicht mehr in der Filterliste: aus Display entfernen
                    Me.Controls.Remove(Control)
                    ' Removing shifts the next control down to index x, so x is stepped back to
                    ' examine that index again.
                    x -= 1
                End If
            End If

            x += 1
        Loop

        For Each Filter As DbFilter In ActivGridSet.GetFilters
            Me.Controls.Add(Filter)
            Filter.Dock = DockStyle.Bottom
        Next


    End Sub

    ''' <summary>
    ''' Updates Toolbarvisibility
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateToolbar()

        ' ShowNewFolderButton calls this from its setter. ShowNewButton and ShowDeleteButton do
        ' not, so their values reach the toolbar only the next time this runs, when a grid set
        ' becomes active.
        NewFolderButton.Visible = ShowNewFolderButton AndAlso ActivGridSet IsNot Nothing AndAlso ActivGridSet.FoldersUsed
        ' The comparison binds tighter than And, so this reads as (flag and a set present) and not
        ' read-only. AndAlso keeps IsReadonly from being read when there is no set.
        NewButton.Visible = ShowNewButton = True And ActivGridSet IsNot Nothing AndAlso Not (ActivGridSet.IsReadonly)
        DeleteButton.Visible = ShowDeleteButton = True And ActivGridSet IsNot Nothing AndAlso Not (ActivGridSet.IsReadonly)

    End Sub

#End Region

#Region "Private Methods TreeView Data Functions"

    ''' <summary>
    ''' Opens the selected record in a new tabbed document, or in copy mode opens it as a new
    ''' unsaved record. Expects a selected node.
    ''' </summary>
    Private Sub ShowExistingDataInDocument(ByVal OpenAndCopy As Boolean)

        If Me.mSandDockManager Is Nothing Then
            MsgBox("The DataGrid can't execute the ShowExistingDataInDocument() operation, because the DbGrid control needs and a Sanddock Manager Instance for this method invocation. Add the sanddock control and bind the Sanddockmanager Property of the DbGrid control to it.", MsgBoxStyle.DefaultButton1, "Bridalio Internal")
            Exit Sub
        End If

        ' Check for already opened Document
        For Each Document As SOLNOZO.SandDock.TabbedDocument In mSandDockManager.GetDockControls(SOLNOZO.SandDock.DockSituation.Document)

            Dim DbDe As DbDataEditor = TryCast(Document.Controls(0), DbDataEditor)

            If DbDe IsNot Nothing Then
                ' Matching goes through DataIsEqualTo, not node identity, because the nodes are
                ' rebuilt on every reload and expand.
                If Me.BxTreeView.SelectedNode.DataIsEqualTo(DbDe.Node) Then
                    Document.Activate()
                    Exit Sub
                End If
            End If

        Next

        Dim Doc As SOLNOZO.SandDock.TabbedDocument = NewSandDockDocument()

        Dim RequestArgs As New RequestDbDataEditorControlEventArgs(Doc)

        RaiseEvent RequestControlForTabbedDocument(Me, RequestArgs)

        If RequestArgs.Cancel = False AndAlso RequestArgs.DbDataEditor IsNot Nothing Then

            Doc.Open(SOLNOZO.SandDock.WindowOpenMethod.OnScreenActivate)

            Dim DataId As Integer = Me.BxTreeView.SelectedNode.DataID

            RequestArgs.DbDataEditor.ShowDataIdInControl(DataId)

            ' The editor forgets the DataID so saving creates a new record. Node is set to the
            ' parent folder so SaveToDB adds the copy's node beside the original.
            If OpenAndCopy Then
                RequestArgs.DbDataEditor.CopyDataByForgettingDataID()
                RequestArgs.DbDataEditor.Node = Me.BxTreeView.SelectedNode.Parent
            Else
                RequestArgs.DbDataEditor.Node = Me.BxTreeView.SelectedNode
            End If

            Doc.Controls.Add(RequestArgs.DbDataEditor)

        Else
            Doc.Dispose()

        End If

    End Sub

    Private Sub CloseDocumentIfOpen(ByVal node As BxDragDropTreeNode)

        If Me.SandDockManager Is Nothing Then Exit Sub

        Dim DockControls() As SOLNOZO.SandDock.DockControl = Me.SandDockManager.GetDockControls()

        For Each DC As SOLNOZO.SandDock.DockControl In DockControls
            ' Matches by the record shown in each document's editor.
            Dim DbDe As DbDataEditor = Nothing
            If DC.Controls.Count > 0 Then DbDe = TryCast(DC.Controls(0), DbDataEditor)
            If DbDe IsNot Nothing AndAlso DbDe.Node IsNot Nothing AndAlso node.DataIsEqualTo(DbDe.Node) Then
                DC.Close()
            End If
        Next

    End Sub

#End Region

#Region "Database Functions"

    Private Sub Delete(ByVal node As BxDragDropTreeNode)

        If node.IsFolder = True Then
            ' Children are deleted before the folder row itself. The list is copied first because
            ' each Delete call removes its node from node.Nodes, and changing a collection while
            ' enumerating it over the live collection would throw.
            ' The content is loaded first so a collapsed folder's placeholder is replaced by its
            ' records and subfolders.
            node.Nodes.Clear()
            ShowFolderContent(node, node.FolderID, Nothing)
            For Each ChildNode As BxDragDropTreeNode In node.Nodes.Cast(Of BxDragDropTreeNode)().ToList()
                Delete(ChildNode)
            Next
            Dim SqlStatement As String = "DELETE FROM Folders"
            SqlStatement &= " WHERE FolderID = " & node.FolderID
            ActivGridSet.mDb.ExecuteSqlStatement(SqlStatement)
        Else

            CloseDocumentIfOpen(node)

            Dim SqlStatement As String = "DELETE FROM " & ActivGridSet.DataTable
            SqlStatement &= " WHERE " & ActivGridSet.DataIdCol
            SqlStatement &= " = " & node.DataID
            ActivGridSet.mDb.ExecuteSqlStatement(SqlStatement)
        End If

        'Remove Node
        If node.Parent IsNot Nothing Then
            node.Parent.Nodes.Remove(node)
        Else
            'ParentNode Nothing -> Check for Toplevel
            If Not (node.TreeView Is Nothing) Then
                If node.TreeView.Nodes.Contains(node) Then
                    node.TreeView.Nodes.Remove(node)
                End If
            End If
        End If

    End Sub

#End Region

#Region "Private Sanddock Functions"

    ''' <summary>
    ''' Creates a new SandDockDocument (used if ShowDataIdInDocument is Called)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function NewSandDockDocument() As SOLNOZO.SandDock.TabbedDocument

        Dim Doc As SOLNOZO.SandDock.TabbedDocument = New SOLNOZO.SandDock.TabbedDocument

        ' set the sandockmanager
        Doc.Manager = Me.mSandDockManager

        Return Doc

    End Function

#End Region

#Region "Modifier Functions Path for Stringprovider"

    ''' <summary>
    ''' Gets the StringProvider path for the currently selected object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetStringProviderPath() As String

        Dim FolderPath As String
        Dim StringProvPath As String

        If BxTreeView.SelectedNode IsNot Nothing Then
            FolderPath = GetFolderStringPath(GetSelectedFolderID)
            FolderPath &= BxTreeView.SelectedNode.Text
            StringProvPath = "StringProvider." & FolderPath
        Else
            ' With nothing selected a single space is returned, not Nothing.
            StringProvPath = " "
        End If

        Return StringProvPath

    End Function

    ''' <summary>
    ''' Rekursivmethode: Gets StringProvider Path from Database
    ''' </summary>
    ''' <param name="FolderID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFolderStringPath(ByVal FolderID As Integer) As String

        Dim Path As String = ""

        ' get parent Folder
        Dim SqlStatement As String = "SELECT ParentFolderID FROM Folders WHERE FolderID = " & FolderID
        Dim ParentFolderID As Integer = ActivGridSet.mDb.GetDataInteger(SqlStatement, True)

        ' pass if parent in Top folder
        If ParentFolderID Then
            Path = GetFolderStringPath(ParentFolderID)
        End If

        SqlStatement = "SELECT Name FROM Folders WHERE FolderID = " & FolderID
        Dim myFolderName As String = ActivGridSet.mDb.GetDataString(SqlStatement, True)

        ' Each level appends "Name.", so folders "Texts" > "Menu" give "Texts.Menu.", and
        ' GetStringProviderPath then builds "StringProvider.Texts.Menu.Open" for a record named
        ' "Open".
        Return Path & myFolderName & "."

    End Function

#End Region

End Class
End Namespace
