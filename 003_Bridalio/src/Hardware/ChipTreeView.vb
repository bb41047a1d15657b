' Shows the chip database as a lazily filled tree whose levels run Technology, Manufacturer, Chip,
' Chip variant and extension, where the first two levels can be switched off. Every rebuild runs
' UpdateView, then NewUpdateChipTreeView, which turns the filter box text into a LIKE pattern and
' fills only the root level. Deeper levels are queried when a node is about to expand:
' BeforeExpand calls UpdateSubNodes, which builds an SQL condition from the node's ancestors and
' the filter, and GetDataTable turns that into a per-level query. Nodes filled from a query carry
' a BxChipTreeItem holding their level and database ID, which the selection, rename and delete
' code read back. Toolbar buttons either change the settings and rebuild, or raise events that the
' hosting form handles.
Imports Bridalio.Localizer

Namespace Hardware
''' <summary>
''' Implements a TreeView that shows the Technologies, Manufacturers, Chips and Chip Variants
''' in the Chip database.
''' </summary>
Partial Public Class ChipTreeView
    Implements ILanguageObserver

    ''' <summary>
    ''' LIKE pattern derived from the filter box, or empty when the filter is off or the box is
    ''' empty. It is read by every UpdateSubNodes call, so children loaded later by expanding still
    ''' use the pattern from the last rebuild.
    ''' </summary>
    Private ChipFilterText As String

    ''' <summary>
    ''' Set from the settings passed to NewUpdateChipTreeView. GetItemTypeBelow reads level
    ''' visibility only from here, while the rest of the class reads CurrentSettings directly.
    ''' </summary>
    Dim ChipTreeViewSettings As BxChipTreeViewSettings

    ''' <summary>
    ''' SelChanged fires on every selection and DblClick only for leaf nodes. The other four events
    ''' just forward toolbar clicks, and the host does the actual work.
    ''' </summary>
    Public Event SelChanged(ByVal sender As Object)
    Public Event DblClick(ByVal sender As Object)
    Public Event NewClick(ByVal sender As Object)
    Public Event CopyClick(ByVal sender As Object)
    Public Event SaveClick(ByVal sender As Object)
    Public Event SaveAllClick(ByVal sender As Object)

    ''' <summary>
    ''' Chip database accessor obtained in the constructor; every query, delete and update in this
    ''' class goes through it.
    ''' </summary>
    Private mDb As DBAccess
    ''' <summary>
    ''' Changed by the toolbar toggles and the public properties. Each change that affects the tree
    ''' is followed by UpdateView.
    ''' </summary>
    Private CurrentSettings As New BxChipTreeViewSettings()

    ''' <summary>
    ''' Shared, so it applies to every instance; when True, a rebuild shows the wait cursor until it
    ''' finishes.
    ''' </summary>
    Public Shared ShowWaitCursor As Boolean = False

    ''' <summary>
    ''' Rebuilds the tree with the current settings.
    ''' </summary>
    Friend Sub UpdateView()
        NewUpdateChipTreeView(CurrentSettings)
    End Sub

    ''' <summary>
    ''' Rebuilds from the root in a fixed order: derive the filter, record the settings, fill the
    ''' root level, then expand automatically where the result is small.
    ''' </summary>
    Private Sub NewUpdateChipTreeView(ByVal Settings As BxChipTreeViewSettings)

        Dim TechnologyTreeNode As New TreeNode
        Dim ManufacturerTreeNode As New TreeNode
        Dim ChipTreeNode As New TreeNode
        Dim ChipVariantTreeNode As New TreeNode
        Dim ChipVariantExtensionTreeNode As New TreeNode

        If ShowWaitCursor Then
            Cursor.Current = Cursors.WaitCursor
        End If

        ' Paired with the EndUpdate at the end of the method, so the clearing, filling and
        ' expanding repaint only once.
        TV_Chips.BeginUpdate()
        Try   'Diese Umstaendliche Konstruktion ist noetig, um eine Fehlerausgabe zu verhindern, 
            'die ganz zu Beginn, wenn das Programm initialisiert wird auftritt.
            TV_Chips.Nodes.Clear() 'Anscheinend existiert das Handle noch nicht bzw. ist langsam
        Catch Excpt As Exception
            ' After showing the message, Clear is tried a second time without a handler, so a
            ' repeated failure goes to the caller.
            MsgBox(Excpt.Message.ToString)
            TV_Chips.Nodes.Clear()
        End Try

        ' The filter applies only when the box has text and FilterButton is checked; otherwise
        ' ChipFilterText becomes empty and no LIKE clause is added.
        If Me.FilterCombobox.ComboBox.Text <> "" And FilterButton.Checked Then
            'Filter muss vorhanden und an sein
            Dim FilterText As String
            ' These characters become "_", the single-character LIKE wildcard, so they still match
            ' one character but cannot end the quoted literal that UpdateSubNodes puts the pattern
            ' into.
            FilterText = Me.FilterCombobox.ComboBox.Text.Replace("\", "_") _
                    .Replace("'", "_") _
                    .Replace(Chr(34), "_") _
                    .Replace(";", "_")
            ' The user's "*" and "?" wildcards map to their LIKE equivalents "%" and "_".
            FilterText = FilterText.Replace("*", "%") _
                        .Replace("?", "_")
            FilterText = FilterText.Replace(" ", "%") 'Bei Wortsuche muessen Leerzeichen dazwischen noch ueberbrueckt werden. Deshalb hier Wildcard
            FilterText = FilterText.Replace("-", "") _
                    .Replace("/", "") 'Alle Striche und Zeichen entfernen, da der Anwender nicht auf diese in der Db achtet, und wir sie deshalb selber entfernen sollten.

            ' Example: the box text "27c-256 *A" becomes "27c-256 %A", then "27c-256%%A", then
            ' "27c256%%A", and UpdateSubNodes wraps it as LIKE '%27c256%%A%'.
            ChipFilterText = FilterText
        Else
            ChipFilterText = ""
        End If

        ' This must come before UpdateSubNodes, because GetItemTypeBelow reads
        ' ChipTreeViewSettings to choose the root level.
        ChipTreeViewSettings = Settings

        Dim NowTime As DateTime = System.DateTime.Now

        UpdateSubNodes(Nothing)

        Dim ExecTime As System.TimeSpan = System.DateTime.Now - NowTime

        ' Breadth-first auto-expansion is tried only when filling the root took under 20 ms, with
        ' a budget of 20 nodes.
        If ExecTime.TotalMilliseconds < 20 Then
            NowTime = System.DateTime.Now
            If TV_Chips.Nodes.Count > 0 Then
                Dim aTreeNode As TreeNode = TV_Chips.Nodes.Item(0)
                ' The root nodes are copied because ExpandNodeCollectionLevel takes a
                ' Collection(Of TreeNode), not a TreeNodeCollection.
                Dim tempoarryCollection As New Collections.ObjectModel.Collection(Of TreeNode)
                For Each aTreeNode In Me.TV_Chips.Nodes
                    tempoarryCollection.Add(aTreeNode)
                Next
                ' Each Expand in there fires BeforeExpand, so every expanded node costs one more
                ' query.
                Me.ExpandNodeCollectionLevel(tempoarryCollection, 20)

            End If

            ExecTime = System.DateTime.Now - NowTime
        End If


        ' Before a node is expanded it holds only the "-" placeholder, so its count is 1. Calling
        ' Expand first loads the real children, and only then is the count checked, which stops
        ' the walk at the first branch or leaf.
        If TV_Chips.Nodes.Count = 1 Then
            'Es wird im allgemeinen selektiert. Es soll nur ein Ast so aufgefaechert sein, dass man
            'direkt den Chip sehen kann, wenn nur ein chip variable drin ist.
            'Es werden jetzt alle knoten expanded, so lang, wie nur ein Sub-Node drin ist

            Dim aTreeNode As TreeNode = TV_Chips.Nodes.Item(0)

            While Not aTreeNode Is Nothing
                If Not aTreeNode.IsExpanded Then
                    aTreeNode.Expand()
                End If
                If aTreeNode.Nodes.Count <> 1 Then Exit While
                aTreeNode = aTreeNode.Nodes(0)
            End While
        End If

        If TV_Chips.Nodes.Count > 0 Then
            ' Scrolls back to the top after all the expansions.
            TV_Chips.Nodes(0).EnsureVisible()
        End If

        TV_Chips.EndUpdate()
        If ShowWaitCursor Then
            Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Expands one tree level at a time while the running node count stays within MaxExpandCount,
    ''' then recurses into the next level with the budget reduced by this level's size. Example with
    ''' budget 20: 3 roots having 5, 5 and 5 children give 3+15=18, so all stay open, and the 15
    ''' children are tried with budget 17. If they have 1 child each, the count goes 16, 17, 18, and
    ''' the third exceeds 17, so all 15 are collapsed again while the roots stay open.
    ''' </summary>
    Private Sub ExpandNodeCollectionLevel(ByVal aTreeNodeCollection As Collections.ObjectModel.Collection(Of TreeNode), ByVal MaxExpandCount As Integer)

        Dim SubLineItems As New Collections.ObjectModel.Collection(Of TreeNode)
        Dim TotalNodeCount As Integer = aTreeNodeCollection.Count
        Dim aTreeNode As TreeNode
        Dim RequestedCountTooHight As Boolean

        ' If this level alone exceeds the budget, nothing at this level is expanded.
        If TotalNodeCount <= MaxExpandCount Then
            For Each aTreeNode In aTreeNodeCollection
                aTreeNode.Expand()
                TotalNodeCount = TotalNodeCount + aTreeNode.Nodes.Count
                If TotalNodeCount <= MaxExpandCount Then
                    For Each aSubLineNode As TreeNode In aTreeNode.Nodes
                        SubLineItems.Add(aSubLineNode)
                    Next
                Else
                    RequestedCountTooHight = True
                    Exit For
                End If
            Next

            If Not RequestedCountTooHight Then
                If SubLineItems.Count > 0 Then
                    ' The budget passed on drops by this level's own count; the next call then
                    ' counts the sub-level nodes itself.
                    Me.ExpandNodeCollectionLevel(SubLineItems, MaxExpandCount - aTreeNodeCollection.Count)
                    Exit Sub
                End If
            Else
                ' Collapses the whole level, including nodes expanded before the overflow. Deeper
                ' levels were never touched because recursion happens only after the loop
                ' completes.
                For Each aTreeNode In aTreeNodeCollection
                    aTreeNode.Collapse()
                Next
            End If
        End If


    End Sub

    ''' <summary>
    ''' Replaces the children of Node, or the root level when Node is Nothing. It picks the child
    ''' level, builds a WHERE fragment from the ancestors and the filter, runs the query and adds
    ''' one node per row. A "-" placeholder child gives each non-leaf node an expander, and
    ''' BeforeExpand later swaps the placeholder for real children.
    ''' </summary>
    Private Sub UpdateSubNodes(ByVal Node As TreeNode)

        Dim ChipTable As DataTable = Nothing
        Dim ChipTreeItemBelow As BxChipTreeItemType
        Dim ChipTreeItem As BxChipTreeItem = Nothing
        Dim ParentNodeID As Integer = -1
        Dim NowTime As DateTime = System.DateTime.Now
        Dim UpdateTime As System.TimeSpan
        Dim SqlFilterString As String

        TV_Chips.BeginUpdate()

        ' The root call and untagged nodes leave ChipTreeItem as Nothing, so GetItemTypeBelow
        ' returns the top visible level.
        If Node IsNot Nothing Then ChipTreeItem = TryCast(Node.Tag, BxChipTreeItem)
        If ChipTreeItem IsNot Nothing Then
            ParentNodeID = ChipTreeItem.ItemID
        End If

        ChipTreeItemBelow = GetItemTypeBelow(ChipTreeItem)

        ' -----------------------------------------------------------------------------------------
        ' Hier wird die SQL-Teilanweisung erzeugt, mit der sowohl nach einen angeklickten Node gefiltert
        ' wird, als auch mit dem Filter-Text.
        ' -----------------------------------------------------------------------------------------
        SqlFilterString = ""
        ' -----------------------------------------------------------------------------------------
        ' Nach den angeklickten Nodes wird zunaechst gefiltert
        ' -----------------------------------------------------------------------------------------
        Dim ChipTreeNode As TreeNode = Node
        'CID-Codes/Intern nicht anzeigen.
        If My.Application.Info.ProductName <> "Prog-Production" Then
            ' This exclusion is added for every product name except the one compared above.
            ' Because it is always the first clause, every later clause is joined with " AND ".
            Dim CIDManufacturer As Integer = mDb.GetDataInteger("SELECT ManufacturerID FROM Manufacturer WHERE Name = 'Intern'", False)
            SqlFilterString = " cl.ManufacturerID <> " & CIDManufacturer
        End If
        ' Walks from Node itself up to the root, adding one equality per level. The walk stops at
        ' a Chip or ChipVariant, whose ID already pins the rows more narrowly than any technology
        ' or manufacturer above it. Example: expanding manufacturer 7 under technology 3 adds "
        ' cl.ManufacturerID = 7 AND  cl.TechnologyID = 3". Expanding chip 42 adds only " cl.ChipID
        ' = 42".
        While ChipTreeNode IsNot Nothing
            Dim ChipTreeNodeItem As BxChipTreeItem = TryCast(ChipTreeNode.Tag, BxChipTreeItem)
            If ChipTreeNodeItem IsNot Nothing Then
                Select Case ChipTreeNodeItem.ItemType
                    Case BxChipTreeItemType.Technology
                        If SqlFilterString <> "" Then
                            SqlFilterString = SqlFilterString & " AND "
                        End If
                        SqlFilterString = SqlFilterString & " cl.TechnologyID = " & ChipTreeNodeItem.ItemID
                    Case BxChipTreeItemType.Manufacturer
                        If SqlFilterString <> "" Then
                            SqlFilterString = SqlFilterString & " AND "
                        End If
                        SqlFilterString = SqlFilterString & " cl.ManufacturerID = " & ChipTreeNodeItem.ItemID
                    Case BxChipTreeItemType.Chip
                        If SqlFilterString <> "" Then
                            SqlFilterString = SqlFilterString & " AND "
                        End If
                        SqlFilterString = SqlFilterString & " cl.ChipID = " & ChipTreeNodeItem.ItemID
                        Exit While
                    Case BxChipTreeItemType.ChipVariant
                        If SqlFilterString <> "" Then
                            SqlFilterString = SqlFilterString & " AND "
                        End If
                        SqlFilterString = SqlFilterString & " cl.ChipVariantID = " & ChipTreeNodeItem.ItemID
                        Exit While
                End Select
            End If
            ChipTreeNode = ChipTreeNode.Parent
        End While

        ' The pattern is wrapped in "%" so it matches anywhere in ChipFullName. The column is
        ' unqualified, and the "cl." columns work, because every query in GetDataTable puts this
        ' fragment inside a subquery over ChipFullNameList aliased cl.
        If ChipFilterText <> "" Then
            ' ---------------------------------------------------------------------------------------------
            ' Und auch nach dem Filter-Text wird ebenfall gefiltert
            ' ---------------------------------------------------------------------------------------------
            If SqlFilterString <> "" Then
                SqlFilterString = SqlFilterString & " AND "
            End If
            SqlFilterString = SqlFilterString & " ChipFullName LIKE '%" & ChipFilterText & "%'"
        End If

        ' Used only at the ChipVariant level, where variant pre-tokens are matched against the
        ' parent chip's text.
        Dim ParentNodeText As String
        If Node IsNot Nothing Then
            ParentNodeText = Node.Text
        Else
            ParentNodeText = ""
        End If

        ' -----------------------------------------------------------------------------------------
        ' Die DataTable wird gefuellt.
        ' -----------------------------------------------------------------------------------------
        ChipTable = GetDataTable(ChipTreeItemBelow, ParentNodeID, SqlFilterString, ParentNodeText)

        Dim TreeNodeCollection As TreeNodeCollection
        If Node Is Nothing Then
            TreeNodeCollection = TV_Chips.Nodes
        Else
            TreeNodeCollection = Node.Nodes
        End If

        ' Clearing drops the placeholder or the stale children, so every expansion queries the
        ' database again and also discards the expansion state below this node.
        TreeNodeCollection.Clear()
        For Each ChipRow As DataRow In ChipTable.Rows
            ' Relies on each query in GetDataTable aliasing its columns as ID and Name.
            Dim NewNode As TreeNode = TreeNodeCollection.Add(ChipRow.Item("Name").ToString())
            NewNode.Tag = New BxChipTreeItem(ChipTreeItemBelow, CInt(ChipRow("ID")))
            ' Extension nodes are always leaves. In ChipEditorMode, variant nodes are leaves too,
            ' so the tree stops at the variant level.
            If (ChipTreeItemBelow <> BxChipTreeItemType.ChipVariantExtension) AndAlso Not (CurrentSettings.ChipEditorMode And ChipTreeItemBelow = BxChipTreeItemType.ChipVariant) Then
                NewNode.Nodes.Add("-")
            End If
        Next
        TV_Chips.EndUpdate()

        UpdateTime = System.DateTime.Now - NowTime

    End Sub

    ''' <summary>
    ''' Returns rows with ID and Name for the requested level. The caller's filter always ends up
    ''' inside an IN subquery over ChipFullNameList, and an unknown level returns Nothing.
    ''' </summary>
    Private Function GetDataTable(ByVal ChipTreeItemType As BxChipTreeItemType, _
                                  ByVal ParentID As Integer, _
                                  ByVal SqlFilter As String, _
                                  ByVal ParentNodeText As String) As DataTable

        Dim ItemSelect As String
        Dim VisibleSupportStateCondition As String

        ' With test and debug features on, any support state whose Usable value is at least 1
        ' counts; otherwise only Usable = 1 counts.
        If GlobalProgrammerSettings.AllowTestAndDebugFeatures() Then
            VisibleSupportStateCondition = ">= 1"
        Else
            VisibleSupportStateCondition = "= 1"
        End If

        Select Case ChipTreeItemType
            ' The Technology level ignores the programmer restriction; only the Manufacturer, Chip
            ' and ChipVariant levels apply it.
            Case BxChipTreeItemType.Technology
                ItemSelect = "SELECT t.TechnologyID as ID, t.Name as Name "
                ItemSelect += " FROM Technology as t WHERE t.TechnologyID IN "
                ItemSelect += "      (SELECT TechnologyID FROM ChipFullNameList cl "
                If SqlFilter <> "" Then
                    ItemSelect = ItemSelect & " WHERE " & SqlFilter
                End If
                ItemSelect = ItemSelect & ")"
                ItemSelect = ItemSelect & " ORDER BY t.Name"

            Case BxChipTreeItemType.Manufacturer
                ItemSelect = "SELECT m.ManufacturerID as ID, m.Name as Name "
                ItemSelect += " FROM Manufacturer m WHERE ManufacturerID IN "
                ' A positive programmer ID limits the list to variants that have a ProgSupport row
                ' for that programmer and hardware version with a visible support state. The
                ' subquery already has a WHERE, so the filter joins with AND.
                If CurrentSettings.ShowChipsForProgrammerID > 0 Then
                    ItemSelect += "  (SELECT ManufacturerID FROM ChipFullNameList cl, ProgSupport ps, SupportState ss "
                    ItemSelect += "    WHERE cl.ChipVariantID = ps.ChipVariantID"
                    ItemSelect += "      AND ps.SupportStateID = ss.SupportStateID"
                    ItemSelect += "      AND ps.ProgrammerID = " & CurrentSettings.ShowChipsForProgrammerID
                    ItemSelect += "      AND ps.HardwareVersion = " & CurrentSettings.ShowChipsForProgrammerHardwareVersionInteger
                    ItemSelect += "      AND ss.Usable " & VisibleSupportStateCondition
                    If SqlFilter <> "" Then
                        ItemSelect = ItemSelect & " AND " & SqlFilter & ")"
                    Else
                        ItemSelect = ItemSelect & ")"
                    End If
                Else
                    ItemSelect += "   (SELECT ManufacturerID FROM ChipFullNameList cl "
                    If SqlFilter <> "" Then
                        ItemSelect = ItemSelect & " WHERE " & SqlFilter & ")"
                    Else
                        ItemSelect = ItemSelect & ")"
                    End If
                End If
                ItemSelect += " ORDER BY m.Name"
            Case BxChipTreeItemType.Chip
                ' The chip name is built from an optional pre-token, which coalesce makes empty
                ' when no row joins, then NamePreToken, then the chip name, joined with the SQL ||
                ' operator. DISTINCT removes only identical ID/Name pairs, so a chip with several
                ' names or pre-tokens shows once per distinct combination.
                ItemSelect = "SELECT DISTINCT c.ChipID as ID, coalesce(pnt.Name,'') || c.NamePreToken || cn.Name as Name " &
                    "FROM Chip c, Chipname cn LEFT OUTER JOIN ChipVariantNamePreToken pnt ON c.ChipID = pnt.ChipID WHERE c.ChipID = cn.ChipID"

                If CurrentSettings.ShowChipsForProgrammerID > 0 Then
                    ItemSelect += "  AND c.ChipID IN (SELECT ChipID FROM ChipFullNameList cl, ProgSupport ps, SupportState ss "
                    ItemSelect += "                     WHERE cl.ChipVariantID = ps.ChipVariantID"
                    ItemSelect += "                       AND ps.SupportStateID = ss.SupportStateID"
                    ItemSelect += "                       AND ps.ProgrammerID = " & CurrentSettings.ShowChipsForProgrammerID
                    ItemSelect += "                       AND ps.HardwareVersion = " & CurrentSettings.ShowChipsForProgrammerHardwareVersionInteger
                    ItemSelect += "                       AND ss.Usable " & VisibleSupportStateCondition
                    If SqlFilter <> "" Then
                        ItemSelect += " AND "
                    End If
                Else
                    ItemSelect += "  AND c.ChipID IN (SELECT ChipID FROM ChipFullNameList cl "
                    If SqlFilter <> "" Then
                        ItemSelect = ItemSelect & " WHERE "
                    End If
                End If
                ' SqlFilter is appended even when empty, and the closing parenthesis then ends the
                ' subquery. The two branches above add " AND " or " WHERE " only when a filter
                ' follows.
                ItemSelect = ItemSelect & SqlFilter & ")"
                ItemSelect += " ORDER BY Name"
            Case BxChipTreeItemType.ChipVariant
                ' A variant is shown as the package name, a space, then the variant name.
                ItemSelect = "SELECT cv.ChipVariantID as ID, p.Name || ' ' || cv.Name as Name "
                ItemSelect += " FROM ChipVariant cv, Package p "
                If CurrentSettings.ShowChipsForProgrammerID > 0 Then
                    ItemSelect += "  WHERE cv.PackageID = p.PackageID "
                    ItemSelect += "    AND cv.ChipVariantID IN (SELECT cl.ChipVariantID FROM ChipFullNameList cl, ProgSupport ps, SupportState ss "
                    ItemSelect += "                     WHERE cl.ChipVariantID = ps.ChipVariantID"
                    ItemSelect += "                       AND ps.SupportStateID = ss.SupportStateID"
                    ItemSelect += "                       AND ps.ProgrammerID = " & CurrentSettings.ShowChipsForProgrammerID
                    ItemSelect += "                       AND ps.HardwareVersion = " & CurrentSettings.ShowChipsForProgrammerHardwareVersionInteger
                    ItemSelect += "                       AND ss.Usable " & VisibleSupportStateCondition
                    If SqlFilter <> "" Then
                        ItemSelect += " AND "
                    End If
                Else
                    ItemSelect += "  WHERE cv.PackageID = p.PackageID"
                    ItemSelect += "    AND cv.ChipVariantID IN (SELECT ChipVariantID FROM ChipFullNameList cl "
                    If SqlFilter <> "" Then
                        ItemSelect = ItemSelect & " WHERE "
                    End If
                End If
                ItemSelect = ItemSelect & SqlFilter & ")"


                'Noch die NamePreTokens dynamisch chip-spezifisch auswerten
                ItemSelect += " AND (cv.ChipVariantID NOT IN (SELECT ChipVariantID FROM ChipVariantNamePreToken)"
                ' Variants without a pre-token are always listed. A variant with pre-tokens
                ' appears only under a chip node whose text starts with one of them; for example,
                ' pre-token "AB" matches a parent text "AB1234" through LIKE 'AB%'. Doubling the
                ' quotes keeps a quote in the node text inside the literal.
                ItemSelect += "      OR EXISTS (SELECT * FROM ChipVariantNamePreToken pnt"
                ItemSelect += "                  WHERE pnt.ChipVariantID = cv.ChipVariantID"
                ItemSelect += "                    AND '" & ParentNodeText.Replace("'", "''") & "' LIKE pnt.Name || '%'))"

                ItemSelect += " ORDER BY p.Name, cv.Name"

            Case BxChipTreeItemType.ChipVariantExtension
                ' The fragment from UpdateSubNodes contains the parent variant's cl.ChipVariantID
                ' condition, so only that variant's list rows come back. No programmer restriction
                ' applies at this level.
                ItemSelect = "SELECT cvl.ChipVariantID as ID, cvl.Name as Name "

                ItemSelect += " FROM ChipVariantList cvl  "

                ItemSelect += "  WHERE cvl.ChipVariantID IN (SELECT ChipVariantID FROM ChipFullNameList cl "
                If SqlFilter <> "" Then
                    ItemSelect = ItemSelect & " WHERE "
                End If
                ItemSelect = ItemSelect & SqlFilter & ")"
                ItemSelect += " ORDER BY cvl.Name"

            Case Else
                Return Nothing
        End Select

        Return mDb.GetDataTable(ItemSelect)
    End Function

    ''' <summary>
    ''' Gives the level of a node's children. With Nothing, it gives the top level: Technology if
    ''' shown, else Manufacturer if shown, else Chip. Example: with technology hidden and
    ''' manufacturer shown, the levels are Manufacturer, Chip, ChipVariant, ChipVariantExtension.
    ''' </summary>
    Private Function GetItemTypeBelow(ByVal ChipTreeItem As BxChipTreeItem) As BxChipTreeItemType

        If ChipTreeItem Is Nothing Then
            If ChipTreeViewSettings.ShowTechnology Then
                Return BxChipTreeItemType.Technology
            ElseIf ChipTreeViewSettings.ShowManufacturer Then
                Return BxChipTreeItemType.Manufacturer
            Else
                Return BxChipTreeItemType.Chip
            End If
        End If

        Select Case ChipTreeItem.ItemType
            Case BxChipTreeItemType.Technology
                ' With the manufacturer level hidden, chips hang directly under a technology.
                If ChipTreeViewSettings.ShowManufacturer Then
                    Return BxChipTreeItemType.Manufacturer
                Else
                    Return BxChipTreeItemType.Chip
                End If

            Case BxChipTreeItemType.Manufacturer
                Return BxChipTreeItemType.Chip

            Case BxChipTreeItemType.Chip
                Return BxChipTreeItemType.ChipVariant

            Case BxChipTreeItemType.ChipVariant
                Return BxChipTreeItemType.ChipVariantExtension

            Case Else
                Return BxChipTreeItemType.Technology

        End Select

    End Function

    ''' <summary>
    ''' The setter rebuilds only when the value actually changes. The ID also selects the
    ''' programmer-restricted queries in GetDataTable whenever it is above 0.
    ''' </summary>
    Public Property ShowChipsForProgrammerID() As Integer
        Get
            Return CurrentSettings.ShowChipsForProgrammerID
        End Get
        Set(ByVal value As Integer)
            If value <> CurrentSettings.ShowChipsForProgrammerID Then
                CurrentSettings.ShowChipsForProgrammerID = value
                UpdateView()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like the programmer ID, this rebuilds only on a real change. The query uses
    ''' CurrentSettings.ShowChipsForProgrammerHardwareVersionInteger rather than this string.
    ''' </summary>
    Public Property ShowChipsForProgrammerHardwareVersion() As String
        Get
            Return CurrentSettings.ShowChipsForProgrammerHardwareVersion
        End Get
        Set(ByVal value As String)
            If value <> CurrentSettings.ShowChipsForProgrammerHardwareVersion Then
                CurrentSettings.ShowChipsForProgrammerHardwareVersion = value
                UpdateView()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Does not rebuild; the leaf rule for variants in UpdateSubNodes takes effect the next time
    ''' nodes are filled.
    ''' </summary>
    Public Property ChipEditorMode() As Boolean
        Get
            Return CurrentSettings.ChipEditorMode
        End Get
        Set(ByVal value As Boolean)
            CurrentSettings.ChipEditorMode = value
            ChipEditorToolbar.Visible = CurrentSettings.ChipEditorMode
        End Set
    End Property

    ''' <summary>
    ''' The tree stays empty after construction until something calls UpdateView. The handler is
    ''' attached after the recent-filter list is filled, and it routes to the UpdateView overload
    ''' that first turns the filter on.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        mDb = DBAccess.GetInstance(Bridalio.Database.DataBaseEnum.ChipDb)
        UpdateFilterComboBox()
        AddHandler FilterCombobox.ComboBox.SelectedIndexChanged, AddressOf UpdateView
        ' After registering, StringProvider can call LanguageChanged to refresh the tooltips.
        StringProvider.AddLanguageObserver(Me)
    End Sub

    ''' <summary>
    ''' Puts a fixed sample filter in the box and turns it on. It then expands from TopNode down the
    ''' first child of each level until a leaf, letting each Expand load children, and selects the
    ''' last node reached, or Nothing if the tree is empty.
    ''' </summary>
    Public Sub ScreenShotSetup()
        FilterButton.Checked = False
        FilterCombobox.ComboBox.Items.Clear()
        FilterCombobox.ComboBox.Items.Add("W29*011")
        FilterCombobox.ComboBox.Text = "W29*011"
        FilterButton.Checked = True
        Dim aTreeNode As TreeNode = TV_Chips.TopNode
        While aTreeNode IsNot Nothing
            aTreeNode.Expand()
            If aTreeNode.Nodes.Count <= 0 Then Exit While
            aTreeNode = aTreeNode.Nodes(0)
        End While
        TV_Chips.SelectedNode = aTreeNode
    End Sub

    ''' <summary>
    ''' Clears the recent filters and the text, collapses everything and focuses the box, without
    ''' rebuilding the tree.
    ''' </summary>
    Public Sub VideoSetup()
        FilterCombobox.ComboBox.Items.Clear()
        FilterCombobox.Text = ""
        TV_Chips.CollapseAll()
        FilterCombobox.ComboBox.Focus()
    End Sub

    ''' <summary>
    ''' Choosing an entry from the recent-filter list turns the filter on and rebuilds.
    ''' </summary>
    Private Sub UpdateView(ByVal sender As Object, ByVal e As System.EventArgs)
        FilterButton.Checked = True
        UpdateView()
    End Sub

    ''' <summary>
    ''' Recursively expands Node and its descendants, but leaves alone, and does not descend into,
    ''' any node whose Tag text ends with StopExpandTag. Expand loads the real children before the
    ''' loop visits them.
    ''' </summary>
    Private Sub ExpandAllSubNodesUntilStopExpandTag(ByVal Node As TreeNode, ByVal StopExpandTag As String)
        If TV_Chips.TopNode IsNot Nothing AndAlso Not Node.Tag.ToString().EndsWith(StopExpandTag) Then
            Node.Expand()
            For Each SubNode As TreeNode In Node.Nodes
                ExpandAllSubNodesUntilStopExpandTag(SubNode, StopExpandTag)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Every expansion reloads the children, so collapsing and reopening a node picks up database
    ''' changes.
    ''' </summary>
    Private Sub TV_Chips_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TV_Chips.BeforeExpand
        If e.Node IsNot Nothing Then
            UpdateSubNodes(e.Node)
        End If
    End Sub

    ''' <summary>
    ''' Selecting all the text before focusing means the next keystrokes replace the old filter.
    ''' </summary>
    Public Sub FocusFilterText()
        FilterCombobox.ComboBox.SelectionStart = 0
        FilterCombobox.ComboBox.SelectionLength = FilterCombobox.ComboBox.Text.Length
        FilterCombobox.ComboBox.Focus()
    End Sub

    ''' <summary>
    ''' Searches only the expanded part of the tree, starting at the first on-screen node and moving
    ''' through visible nodes. Placeholder children of collapsed nodes are never reached. It renames
    ''' the first Chip node whose ID matches, and does nothing if none is visible.
    ''' </summary>
    Public Sub UpdateChipName(ByVal ChipID As Integer, ByVal Name As String)
        Dim aTreeNode As New TreeNode
        aTreeNode = TV_Chips.TopNode
        If aTreeNode Is Nothing Then Exit Sub
        Do
            Dim ChipTreeItem As BxChipTreeItem = TryCast(aTreeNode.Tag, BxChipTreeItem)
            If ChipTreeItem.ItemType = BxChipTreeItemType.Chip AndAlso ChipTreeItem.ItemID = ChipID Then
                aTreeNode.Text = Name
                Exit Sub
            End If
            aTreeNode = aTreeNode.NextVisibleNode
        Loop While aTreeNode IsNot Nothing
    End Sub

    Public Function GetSelectedChipID() As Integer
        Return GetSelectedID(BxChipTreeItemType.Chip)
    End Function

    Public Function GetSelectedChipVariantID() As Integer
        Return GetSelectedID(BxChipTreeItemType.ChipVariant)
    End Function

    ''' <summary>
    ''' Walks up from the selection to the nearest node of ItemType, up to and including the root
    ''' level, and -1 means not found. An extension node resolves to its parent variant's ID.
    ''' </summary>
    Private Function GetSelectedID(ByVal ItemType As BxChipTreeItemType) As Integer
        Dim aTreeNode As New TreeNode
        aTreeNode = TV_Chips.SelectedNode
        Dim ChipTreeItem As BxChipTreeItem
        If aTreeNode IsNot Nothing Then
            While aTreeNode IsNot Nothing
                ChipTreeItem = TryCast(aTreeNode.Tag, BxChipTreeItem)
                If ChipTreeItem.ItemType = ItemType Then
                    Return ChipTreeItem.ItemID
                End If
                aTreeNode = aTreeNode.Parent
            End While
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Collects the text of each level from the selection up to the root, then combines
    ''' manufacturer, chip and extension. If the manufacturer level is hidden, ManufacturerName
    ''' stays empty and the result with the manufacturer starts with a space.
    ''' </summary>
    Public Function GetSelectedNameString(ByVal includingManufacturer As Boolean) As String
        Dim aTreeNode As New TreeNode
        Dim TechnologyName As String
        Dim ManufacturerName As String = ""
        Dim ChipName As String = ""
        Dim ChipVariantName As String
        Dim ExtensionName As String = ""
        Dim Result As String

        aTreeNode = TV_Chips.SelectedNode
        While aTreeNode IsNot Nothing
            Select Case TryCast(aTreeNode.Tag, BxChipTreeItem).ItemType
                Case BxChipTreeItemType.Technology
                    TechnologyName = aTreeNode.Text
                Case BxChipTreeItemType.Manufacturer
                    ManufacturerName = aTreeNode.Text
                Case BxChipTreeItemType.Chip
                    ChipName = aTreeNode.Text
                Case BxChipTreeItemType.ChipVariant
                    ChipVariantName = aTreeNode.Text
                Case BxChipTreeItemType.ChipVariantExtension
                    ExtensionName = aTreeNode.Text
            End Select
            aTreeNode = aTreeNode.Parent
        End While

        ' Example: chip "AB12 ISP" with no extension becomes "AB12" plus " [ISP]", giving "AB12
        ' [ISP]", or "Maker AB12 [ISP]" when a manufacturer node "Maker" is above it. The
        ' extension text is appended with no separator.
        If ChipName.EndsWith(" ISP") Then
            ChipName = ChipName.Substring(0, Len(ChipName) - 4).Trim()
            ExtensionName += " [ISP]"
        End If

        If includingManufacturer Then
            Result = ManufacturerName & " " & ChipName & ExtensionName
        Else
            Result = ChipName & ExtensionName
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Raised for every selection change, including ones made in code such as ScreenShotSetup.
    ''' </summary>
    Private Sub TV_Chips_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TV_Chips.AfterSelect
        RaiseEvent SelChanged(Me)
    End Sub

    ''' <summary>
    ''' The toggles change CurrentSettings, and the rebuild hands it on to ChipTreeViewSettings,
    ''' which decides the levels.
    ''' </summary>
    Private Sub btnManufacturer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ManufacturerButton.Click
        CurrentSettings.ShowManufacturer = Not CurrentSettings.ShowManufacturer
        UpdateView()
    End Sub

    Private Sub btnTechnology_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TechnologyButton.Click
        CurrentSettings.ShowTechnology = Not CurrentSettings.ShowTechnology
        UpdateView()
    End Sub

    ''' <summary>
    ''' Fires as the user types, so each keystroke turns the filter on and rebuilds, giving a live
    ''' search.
    ''' </summary>
    Private Sub FilterCombobox_TextUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles FilterCombobox.TextUpdate
        FilterButton.Checked = True
        UpdateView()
    End Sub

    ''' <summary>
    ''' The derived lists are refreshed first because every tree query reads ChipFullNameList.
    ''' </summary>
    Private Sub B_Refresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshButton.Click
        mDb.RefreshChipFullNameList()
        mDb.RefreshAutoDetectionList()
        UpdateView()
    End Sub

    ''' <summary>
    ''' If the selection is at or below a variant, only that variant is deleted; otherwise it
    ''' deletes the chip at or above the selection along with all its variants. Dependent rows in
    ''' ProgSupport, ChipVariantList and Signature go before each ChipVariant row, and the Chip row
    ''' goes last. The selected node is then removed without a rebuild.
    ''' </summary>
    Private Sub B_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        Dim SqlStatement As String

        Cursor.Current = Cursors.WaitCursor
        Dim ChipVariantID As Integer = GetSelectedChipVariantID()
        If ChipVariantID <> BxConst.InvalidChipVariantID Then
            ' Only an explicit Yes proceeds; No and Cancel both leave the method before anything
            ' is deleted.
            If Bridalio.Windows.Forms.BxMsgBox.ShowDialog("Are you sure that you want to delete this chip variant and all ProgSupport data for it?", MessageBoxButtons.YesNoCancel, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing) <> DialogResult.Yes Then
                Exit Sub
            End If
            SqlStatement = "DELETE FROM ProgSupport WHERE ChipVariantID = " & ChipVariantID
            mDb.ExecuteSqlStatement(SqlStatement)
            mDb.ExecuteSqlStatement("DELETE FROM ChipVariantLIST WHERE ChipVariantID = " & ChipVariantID)
            mDb.ExecuteSqlStatement("DELETE FROM Signature WHERE ChipVariantID = " & ChipVariantID)
            mDb.ExecuteSqlStatement("DELETE FROM ChipVariant WHERE ChipVariantID = " & ChipVariantID)
            TV_Chips.SelectedNode.Remove()
        Else
            Dim ChipID As Integer = GetSelectedChipID()
            If ChipID = -1 Then
                Bridalio.Windows.Forms.BxMsgBox.ShowDialog("Please choose a Chip or a Chip Variant first!")
                Exit Sub
            End If
            If Bridalio.Windows.Forms.BxMsgBox.ShowDialog("Are you sure that you want to delete this chip with all variants and all ProgSupport data?", MessageBoxButtons.YesNoCancel, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing) <> DialogResult.Yes Then
                Exit Sub
            End If
            ' The variant IDs are read from the database rather than the tree, so variants that
            ' were never loaded into the tree are deleted too.
            Dim ChipVariantTable As DataTable = mDb.GetDataTable("SELECT ChipVariantID FROM ChipVariant WHERE  ChipID = " & ChipID)
            For Each ChipVariantRow As DataRow In ChipVariantTable.Rows
                SqlStatement = "DELETE FROM ProgSupport WHERE ChipVariantID = " & ChipVariantRow("ChipVariantID").ToString()
                mDb.ExecuteSqlStatement(SqlStatement)
                mDb.ExecuteSqlStatement("DELETE FROM ChipVariantLIST WHERE ChipVariantID = " & ChipVariantRow("ChipVariantID").ToString())
                mDb.ExecuteSqlStatement("DELETE FROM Signature WHERE ChipVariantID = " & ChipVariantRow("ChipVariantID").ToString())
                mDb.ExecuteSqlStatement("DELETE FROM ChipVariant WHERE ChipVariantID = " & ChipVariantRow("ChipVariantID").ToString())
            Next
            mDb.ExecuteSqlStatement("DELETE FROM Chip WHERE ChipID = " & ChipID)
            TV_Chips.SelectedNode.Remove()
        End If
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub B_ChipVariantList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChipVariantListButton.Click
        CurrentSettings.ShowChipVariantList = Not CurrentSettings.ShowChipVariantList
        UpdateView()
    End Sub

    ''' <summary>
    ''' Reloads the dropdown from the shared last-used filter list, replacing all its items.
    ''' </summary>
    Private Sub UpdateFilterComboBox()
        With FilterCombobox
            .ComboBox.BeginUpdate()
            .ComboBox.Items.Clear()
            .ComboBox.Items.AddRange(LastUsed.LastUsedFilters.GetInstance().GetLastUsedStrings())
            .ComboBox.EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Not-yet-expanded parents still hold the placeholder, so only real leaves raise DblClick:
    ''' extension nodes, or variant nodes in ChipEditorMode.
    ''' </summary>
    Private Sub TV_Chips_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TV_Chips.DoubleClick
        If TV_Chips.SelectedNode IsNot Nothing AndAlso TV_Chips.SelectedNode.FirstNode Is Nothing Then
            RaiseEvent DblClick(Me)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds so the filter takes effect or is dropped according to FilterButton.Checked, which
    ''' NewUpdateChipTreeView reads.
    ''' </summary>
    Private Sub B_Filter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FilterButton.Click
        UpdateView()
    End Sub

    ''' <summary>
    ''' Refreshes the tooltips from the current strings whenever StringProvider reports a language
    ''' change.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
        TechnologyButton.ToolTipText = StringProvider.Strings.Chip.Browser.GroupChipsByTechnology
        ManufacturerButton.ToolTipText = StringProvider.Strings.Chip.Browser.GroupChipyByManufacturer
        FilterCombobox.ToolTipText = StringProvider.Strings.SearchReplaceAndFilter.FilterText
        FilterButton.ToolTipText = StringProvider.Strings.SearchReplaceAndFilter.ActivateFilter
    End Sub

    ''' <summary>
    ''' Stores the current text in the last-used list and reloads the dropdown; empty text is
    ''' ignored.
    ''' </summary>
    Public Sub SetFilterToLastUsedFilters()
        If FilterCombobox.ComboBox.Text <> "" Then
            LastUsed.LastUsedFilters.GetInstance().SetIntoLastUsed(FilterCombobox.ComboBox.Text)
            UpdateFilterComboBox()
        End If
    End Sub

    Private Sub btnSave_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        RaiseEvent SaveClick(Me)
    End Sub

    Private Sub btnSaveAll_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveAllButton.Click
        RaiseEvent SaveAllClick(Me)
    End Sub

    Private Sub btnNew_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewButton.Click
        RaiseEvent NewClick(Me)
    End Sub

    Private Sub btnCopy_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyButton.Click
        RaiseEvent CopyClick(Me)
    End Sub

    ''' <summary>
    ''' For the chip at or above the selection, sets MinFirmwareVersion on every ProgSupport row of
    ''' every variant. The value is the latest firmware version for that row's programmer, read as a
    ''' number with BxValPlus and turned into a version integer by GetVersionInteger. The latest
    ''' version is looked up again for each row.
    ''' </summary>
    Private Sub btnSetToNewestFirmwareVersion_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetToNewestFirmwareVersionButton.Click
        DBAccess.GetInstance(Bridalio.Database.DataBaseEnum.ProductionDb)
        Dim ChipID As Integer = GetSelectedChipID()
        If ChipID < 0 Then
            MsgBox("Please select a chip first!")
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        Dim ChipVariantTable As DataTable = mDb.GetDataTable("SELECT * FROM ChipVariant WHERE ChipID = " & ChipID)
        Dim ChipVariantID As Integer
        Dim ProgSupportTable As DataTable
        For Each ChipVariantRow As DataRow In ChipVariantTable.Rows
            ChipVariantID = CInt(ChipVariantRow("ChipVariantID"))
            ProgSupportTable = mDb.GetDataTable("SELECT * FROM ProgSupport WHERE ChipVariantID = " & ChipVariantID)
            For Each ProgSupportRow As DataRow In ProgSupportTable.Rows
                Dim ProgrammerID As Integer = CInt(ProgSupportRow("ProgrammerID"))
                Dim LatestFirmwareVersion As Double = Bridalio.[Shared].Number.BxValPlus(BxUsbDeviceUtilities.GetLatestFirmwareVersion(ProgrammerID))
                Dim VersionInteger As Integer = BxUsbDeviceUtilities.GetVersionInteger(LatestFirmwareVersion.ToString())
                ' The update targets the programmer and variant pair, so several rows for the same
                ' pair all receive the same value.
                mDb.ExecuteSqlStatement("UPDATE ProgSupport SET MinFirmwareVersion = " & VersionInteger & "  WHERE ProgrammerID = " & ProgrammerID & " AND ChipVariantID = " & ChipVariantID)
            Next
        Next
        Cursor.Current = Cursors.Default
    End Sub

End Class
End Namespace
