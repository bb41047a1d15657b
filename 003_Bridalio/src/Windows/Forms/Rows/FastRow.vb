' Represents one grid row as a node in a tree: it owns its cells and a subrow collection, and
' keeps a parent link plus previous and next sibling links that are set only through Friend
' members. Depth, index path, visibility and the next or previous visible row are found by walking
' these links or the owner collection, so they are correct only while the links match the
' collections. Painting renders the whole row, including tree lines and row header, into a bitmap
' in row-local coordinates that Draw copies into the grid. Selection, hover and press are BxState
' flags whose Inactive bit is recomputed from grid focus on every read.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing
Namespace Windows.Forms.Rows
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class FastRow
            Inherits FastGridElementWithBounds
            Implements ICloneable
            Implements IComparable

    Public Event RowCellChanged(ByVal sender As Object, ByVal cell As Cells.AbstractCell)

#Region "Properties"
    Private myAllowsDropToSubrows As Boolean = True
    Public ReadOnly Property AllowsDropBeforeOrBehindMe() As Boolean
      Get
        ' A top-level row accepts drops beside it only while attached to a grid; a subrow defers
        ' to its parent's AllowsDropToSubrows.
        Return (Me.ParentRow Is Nothing AndAlso Me.Grid IsNot Nothing) OrElse (Me.ParentRow IsNot Nothing AndAlso Me.ParentRow.AllowsDropToSubrows)
      End Get
    End Property
    Public Property AllowsDropToSubrows() As Boolean
      Get
        Return myAllowsDropToSubrows
      End Get
      Set(ByVal value As Boolean)
        If myAllowsDropToSubrows <> value Then
          myAllowsDropToSubrows = value
        End If
      End Set
    End Property

    Private myAllowDragFlag As Boolean = True
    <Category("Behavior"), DefaultValue(True)> _
    Public Property AllowDrag() As Boolean
      Get
        Return myAllowDragFlag
      End Get
      Set(ByVal value As Boolean)
        myAllowDragFlag = value
      End Set
    End Property

    Private myAllowDrop As Boolean = True
    <Category("Behavior"), DefaultValue(True)> _
    Public Property AllowDrop() As Boolean
      Get
        Return myAllowDrop
      End Get
      Set(ByVal value As Boolean)
        myAllowDrop = value
      End Set
    End Property
    Private myUndeletableFlag As Boolean
    Public Property Undeletable() As Boolean
      Get
        Return myUndeletableFlag
      End Get
      Set(ByVal value As Boolean)
        myUndeletableFlag = value
      End Set
    End Property

    Public ReadOnly Property SelectionBounds() As Rectangle
      Get
        ' Rectangle.Empty marks that no text cell has contributed yet; the result is the union of
        ' every text cell's selection box, or Empty when the row has no text cells.
        Dim myRect As Rectangle = Rectangle.Empty
        For Each myCell As Cells.AbstractCell In Me.Cells
          If TypeOf myCell Is Cells.FastTextCell Then
            If myRect = Rectangle.Empty Then
              myRect = DirectCast(myCell, Cells.FastTextCell).SelectionBounds
            Else
              myRect = Rectangle.Union(myRect, DirectCast(myCell, Cells.FastTextCell).SelectionBounds)
            End If
          End If
        Next
        Return myRect
      End Get
    End Property

    Private myName As String = "Row"
    Public Property Name() As String
      Get
        Return Me.myName
      End Get
      Set(ByVal value As String)
        myName = value
      End Set
    End Property

    ''' <summary>
    ''' Testet ob diese Zeile in der Hierarchie unter ancestorCandidate liegt
    ''' </summary>
    ''' <param name="ancestorCandidate">Kandidat für den Parent dieser Zeile</param>
    Public Function IsDescendantTo(ByVal ancestorCandidate As FastRow) As Boolean
      ' Starts from the parent, so a row is never its own descendant, and a Nothing candidate
      ' never matches because ancestor is never Nothing inside the loop.
      Dim ancestor As FastRow = Me
      While ancestor.ParentRow IsNot Nothing
        ancestor = ancestor.ParentRow
        If ancestor Is ancestorCandidate Then
          Return True
        End If
      End While
      Return False
    End Function

    Public Function IsDecendantToAny(ByVal aRowList As Generic.IList(Of FastRow)) As Boolean
      ' True as soon as any listed row is an ancestor; an empty list gives False.
      For Each myRow As FastRow In aRowList
        If IsDescendantTo(myRow) Then Return True
      Next
      Return False
    End Function

    Public ReadOnly Property IsVisible() As Boolean
      Get
        ' Two conditions: every ancestor must be expanded, and the row must be reached when
        ' walking the visible rows from TopRow before their summed heights reach the row area
        ' height.
        Dim myRow As FastRow = Me
        While myRow.ParentRow IsNot Nothing
          myRow = myRow.ParentRow
          If Not myRow.Expanded Then
            Return False
          End If
        End While
        If Grid Is Nothing OrElse Grid.TopRow Is Nothing Then Return False
        Dim index As Integer = 0
        myRow = Grid.TopRow
        ' Example: area height 50 and rows 20 high start at offsets 0, 20 and 40, so the third row
        ' counts as visible though cut off, and the walk stops before a fourth.
        While index < Grid.RowAreaBounds.Height AndAlso myRow IsNot Nothing
          If myRow Is Me Then Return True
          index = index + myRow.Height
          myRow = myRow.NextVisibleRow
        End While
        Return False
      End Get
    End Property

    Private myBackgroundColor As Color = SystemColors.Window
    Public Property BackgroundColor() As Color
      Get
        ' While selected the stored color is ignored: the selection color when the grid has focus,
        ' Gainsboro otherwise.
        If IsSelected Then
          If Grid.Focused Then
            Return Grid.SelectionManager.SelectionColor
          Else
            Return Color.Gainsboro
          End If
        Else
          Return myBackgroundColor
        End If
      End Get
      Set(ByVal value As Color)
        If value <> myBackgroundColor Then
          myBackgroundColor = value
        End If
      End Set
    End Property

    ''' <summary>
    ''' WithEvents lets the CellChanged handler below relay each cell change as RowCellChanged.
    ''' </summary>
    Private WithEvents myCells As New Cells.FastCellCollection(Me)
    ''' <summary>
    ''' Liste der Eingebetteten Cell
    ''' </summary>
    <Category("Data"), Description("Eingebettete Zellen"), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Cells() As Cells.FastCellCollection
      <DebuggerStepThrough()> _
      Get
        Return myCells
      End Get
    End Property

    ''' <summary>
    ''' Übersteuerung der CellItem Eigenschaft
    ''' </summary>
    Default Public ReadOnly Property CellItem(ByVal index As Integer) As Cells.AbstractCell
      Get
        Return Me.Cells.Item(index)
      End Get
    End Property

    Private mExpanded As Boolean
    Public Property Expanded() As Boolean
      Get
        Return mExpanded
      End Get
      Set(ByVal value As Boolean)
        ' Only a real change touches the grid: both scrollbars are recalculated because the set of
        ' shown rows changes, and a repaint happens only when this row itself is on screen.
        If value <> mExpanded Then
          mExpanded = value
          If Me.Grid IsNot Nothing Then
            Me.Grid.UpdateVerticalScrollbar()
            Me.Grid.UpdateHorizontalScrollbar()
            If Me.IsVisible Then
              Me.Grid.Invalidate()
            End If
          End If
        End If
      End Set
    End Property

    Public ReadOnly Property RowHeaderBounds() As Rectangle
      Get
        ' X stays 0 and the size stays empty until the row has a grid.
        Dim myBounds As Rectangle = Rectangle.Empty
        myBounds.Y = Me.Y
        If Me.Grid IsNot Nothing Then
          myBounds.Size = New Size(Me.Grid.RowHeaderWidth, Me.Height)
        End If
        Return myBounds
      End Get
    End Property
    Public ReadOnly Property Index() As Integer
      Get
        ' Gives -1 when the row belongs to neither a parent nor a grid, or when the owner list
        ' does not contain it.
        Dim myIndex As Integer = -1
        If Me.OwnerList IsNot Nothing Then
          myIndex = Me.OwnerList.IndexOf(Me)
        End If
        Return myIndex
      End Get
    End Property

    ''' <summary>
    ''' Liefert die Verschachtelungs-Tiefe der Zeile
    ''' </summary>
    Public ReadOnly Property NestedDeep() As Integer
      <DebuggerStepThrough()> _
      Get
        ' Counts parent links: 0 for a top-level row, 1 for its child, and so on.
        Dim myRow As FastRow = Me
        Dim myCount As Integer = 0
        While Not myRow.ParentRow Is Nothing
          myCount += 1
          myRow = myRow.ParentRow
        End While
        Return myCount
      End Get
    End Property

    Private mySubRows As FastGrid.FastRowCollection
    ''' <summary>
    ''' Liste der Eingebetteten Row
    ''' </summary>
    <Category("Data"), Description("Eingebettete Zeilen"), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property SubRows() As FastGrid.FastRowCollection
      <DebuggerStepThrough()> _
      Get
        Return Me.mySubRows
      End Get
    End Property

    Public ReadOnly Property ExpanderIconBounds() As Rectangle
      Get
        ' Needs Grid set. The 9x9 box moves 15 pixels right per nesting level and is centered
        ' vertically; e.g. depth 2, first column at X 0, row Y 40 and height 20 give (35, 46, 9,
        ' 9).
        If Grid.Columns.Count > 0 AndAlso Grid.ShowTreeLines Then
          Dim offset As Integer = Me.NestedDeep * 15 + 5
          Return New Rectangle(Grid.Columns(0).Bounds.X + offset, Me.Bounds.Y + (Me.Bounds.Height \ 2 - 4), 9, 9)
        Else
          Return New Rectangle(0, 0, 0, 0)
        End If
      End Get
    End Property

    Private mNextRow As FastRow
    ''' <summary>
    ''' Gibt die nächste Zeile zurück
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property NextRow() As FastRow
      <DebuggerStepThrough()> _
      Get
        Return Me.mNextRow
      End Get
    End Property

    Private mPreviousRow As FastRow
    ''' <summary>
    ''' Gibt die vorherige Zeile zurück
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property PreviousRow() As FastRow
      <DebuggerStepThrough()> _
      Get
        Return Me.mPreviousRow
      End Get
    End Property

    Private mParentRow As FastRow
    ''' <summary>
    ''' Liefert die Elternzeile, wenn es eine Eltern Zeile gibt
    ''' </summary>
    <Browsable(False)> _
    Public Property ParentRow() As FastRow
      <DebuggerStepThrough()> _
      Get
        Return Me.mParentRow
      End Get
      Friend Set(ByVal value As FastRow)
        ' Friend, so only code in this assembly reparents rows; IsDescendantTo, NestedDeep,
        ' OwnerList and the tree-line drawing all read this link.
        Me.mParentRow = value
      End Set
    End Property

    Public ReadOnly Property OwnerList() As FastGrid.FastRowCollection
      Get
        ' The list holding this row: the parent's SubRows for a subrow, the grid's Rows for a
        ' top-level row, Nothing for a detached row.
        If Me.ParentRow IsNot Nothing Then
          Return Me.ParentRow.SubRows
        ElseIf Me.Grid IsNot Nothing Then
          Return Me.Grid.Rows
        Else
          Return Nothing
        End If
      End Get
    End Property

    Public ReadOnly Property NextVisibleRow() As FastRow
      Get
        ' Pre-order step as displayed: first child when expanded, else next sibling, else the next
        ' sibling of the nearest ancestor that has one; Nothing after the last row.
        If SubRows.Count > 0 AndAlso Expanded Then
          Return SubRows(0)
        ElseIf Me.NextRow IsNot Nothing Then
          Return Me.NextRow
        Else
          If Me.ParentRow IsNot Nothing Then
            Dim myParentRow As FastRow = Me.ParentRow
            While myParentRow.NextRow Is Nothing
              If myParentRow.ParentRow Is Nothing Then Return Nothing
              myParentRow = myParentRow.ParentRow
            End While
            Return myParentRow.NextRow
          Else
            Return Nothing
          End If
        End If
      End Get
    End Property

    Public ReadOnly Property PreviousVisibleRow() As FastRow
      Get
        ' Mirror of NextVisibleRow: from the previous sibling, descend through expanded last
        ' children to the deepest one shown; without a previous sibling the parent comes directly
        ' before this row.
        If PreviousRow IsNot Nothing Then
          Dim myFastRow As FastRow = PreviousRow
          Dim myEnd As Boolean = False
          Do Until myEnd
            If myFastRow.SubRows.Count > 0 AndAlso myFastRow.Expanded Then
              myFastRow = myFastRow.SubRows(myFastRow.SubRows.Count - 1)
            Else
              myEnd = True
            End If
          Loop
          Return myFastRow
        ElseIf ParentRow IsNot Nothing Then
          Return ParentRow
        Else
          Return Nothing
        End If
      End Get
    End Property

    Public ReadOnly Property IsSelected() As Boolean
      Get
        Return (State And BxState.Selected) = BxState.Selected
      End Get
    End Property

    Private mState As BxState = BxState.Normal

    Public Property State() As BxState
      <DebuggerStepThrough()> _
      Get
        ' The Inactive bit is not read from storage: with a grid it is cleared when the grid has
        ' focus and set when not; a detached row returns the stored flags unchanged.
        Dim myStates As BxState = BxState.Normal
        If Me.Grid IsNot Nothing Then
          If Me.Grid.Focused Then
            myStates = mState And Not BxState.Inactive
          Else
            myStates = mState Or BxState.Inactive
          End If
        Else
          myStates = mState
        End If
        Return myStates
      End Get
      Private Set(ByVal value As BxState)
        ' Redraws at once only for a visible, attached row while the grid is not updating, so
        ' batched changes do not repaint each row.
        If mState <> value Then
          mState = value
          If Me.IsVisible AndAlso Me.Grid IsNot Nothing AndAlso Not Me.Grid.IsUpdating Then
            Me.Draw()
          End If
        End If
      End Set
    End Property

    Public ReadOnly Property WidthOfTreeArea() As Integer
      Get
        Dim myOffset As Integer = 0
        If Me.Grid IsNot Nothing AndAlso Me.Grid.ShowTreeLines Then
          ' Expander offset plus 12 pixels after the box; e.g. depth 1 gives 15 + 5 + 12 = 32, and
          ' 0 when tree lines are hidden or there is no grid.
          myOffset = Me.NestedDeep * 15 + 5 + 12
        End If
        Return myOffset
      End Get
    End Property

    Friend Sub AddState(ByVal aState As BxState)
      ' Reads through the State getter, so the focus-derived Inactive bit at this moment is
      ' written into the stored flags along with aState; RemoveState behaves the same way.
      Me.State = Me.State Or aState
    End Sub

    Friend Sub RemoveState(ByVal aState As BxState)
      Me.State = Me.State And Not aState
    End Sub

#End Region

    Private Sub InitializeRow()
      ' Default 100x20 bounds until layout sets real ones; the new subrow collection is linked
      ' back to this row through HostRow.
      Me._Bounds = New Rectangle(0, 0, 100, 20)
      mySubRows = New FastGrid.FastRowCollection()
      mySubRows.HostRow = Me
      Me.AllowDrag = True
      Me.AllowDrop = True
    End Sub

#Region "Ctor"
    Public Sub New()
      Me.InitializeRow()
    End Sub

    Public Sub New(ByVal aText As String, ByVal aImageKey As String)
      Me.InitializeRow()
      ' Builds a row with a single text cell carrying the given image key.
      Dim myCell As New Cells.FastTextCell(aText)
      myCell.ImageKey = aImageKey
      Me.Cells.Add(myCell)
    End Sub
#End Region

#Region "OnStateChanged"
    Protected Overridable Sub OnStateChanged()

    End Sub
#End Region

#Region "Internal Setter"
    ''' <summary>
    ''' Setzt die Nächste Zeile 
    ''' </summary>
    <DebuggerStepThrough()> _
    Friend Sub SetNextRow(ByVal row As FastRow)
      ' Sibling links used by NextVisibleRow, PreviousVisibleRow and the tree-line drawing; they
      ' change only through these Friend methods.
      Me.mNextRow = row
    End Sub

    ''' <summary>
    ''' Setzt die Vorherige Zeile 
    ''' </summary>
    <DebuggerStepThrough()> _
    Friend Sub SetPreviousRow(ByVal row As FastRow)
      Me.mPreviousRow = row
    End Sub
#End Region

    Private bIsInCreationProcess As Boolean 'Circular-Aufruf bei Drag&Drop vermeiden

    Public Function CreateBitmapOfRow(ByVal alpha As Integer) As Bitmap

      ' A nested call while a bitmap is being built returns Nothing; the Finally block clears the
      ' flag even when drawing throws.
      If bIsInCreationProcess Then Return Nothing
      bIsInCreationProcess = True

      Dim myNewClipRect As Rectangle

      Try
        ' The bitmap has the row's own size, so everything below is drawn in row-local coordinates
        ' with the top at Y 0; Grid must be set.
        Dim myOriginalBitmap As New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppArgb)

        Dim myClipRect As New Rectangle(0, 0, myOriginalBitmap.Width, myOriginalBitmap.Height)
        Using myGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(myOriginalBitmap)
          Dim rc As New RenderingContext(myGraphics)

          Dim myrend As VistaRenderer = VistaRenderer.GetRenderer
          'Zeile zeichnen...
          myNewClipRect = myClipRect

          ' The background starts right of the row header plus a 1-pixel gap; the header itself is
          ' painted last, over that area.
          If Me.Grid.ShowRowHeaders Then
            myNewClipRect.X += Me.RowHeaderBounds.Width + 1
            myNewClipRect.Width -= Me.RowHeaderBounds.Width + 1
          End If

          Dim myStates As BxState = Me.State
          ' Clearing the selection bits affects only the list-item background below; the other
          ' painting calls still receive the full State.
          If Me.Grid.HideSelection Then
            'die IsSelected Bits deaktivieren
            myStates = myStates And (Not BxState.Selected And Not BxState.SelectedFirst And Not BxState.SelectedLast)
          End If

          ' In this mode the background reacts to hover: a hot row with subrows looks like a
          ' button (green while pressed), a hot leaf row like a disabled button, and a row that is
          ' not hot gets the grid's back color.
          If Me.Grid.ProgExpressLog Then
            If (Me.State And BxState.Hot) = BxState.Hot Then
              If SubRows.Count > 0 Then
                If (Me.State And BxState.Pressed) = BxState.Pressed Then
                  VistaRenderer.PaintCoolGreenButtonBackground(rc.Graphics, myNewClipRect)
                Else
                  VistaRenderer.PaintCoolButtonBackground(rc.Graphics, myNewClipRect)
                End If
              Else
                VistaRenderer.PaintCoolDisabledButtonBackground(rc.Graphics, myNewClipRect)
              End If
            Else
              Using myBrush As New SolidBrush(Me.Grid.BackColor)
                rc.Graphics.FillRectangle(myBrush, myNewClipRect)
              End Using
            End If
          Else
            myrend.PaintListItemBackground(rc.CreatePaintEventArgs(myNewClipRect), myNewClipRect, myStates)
          End If

          If Me.Grid.ShowTreeLines Then
            Dim myExpanderRect As Rectangle = Me.ExpanderIconBounds
            ' Expander bounds are in grid coordinates; subtracting the row's Y moves them into the
            ' bitmap.
            myExpanderRect.Y -= Me.Bounds.Y
            Using myPen As New Pen(Color.Black)
              Dim startX As Integer = myExpanderRect.X + 4
              Dim startY As Integer = myExpanderRect.Y + 4
              myPen.DashStyle = DashStyle.Dot
              ' A row with a following sibling gets a dotted line through its full height, while
              ' the last sibling's line stops at the expander center to close the branch; the
              ' horizontal stub then runs 10 pixels right from that center.
              If Me.NextRow IsNot Nothing Then
                rc.Graphics.DrawLine(myPen, startX, myClipRect.Top, startX, myClipRect.Bottom)
              Else
                rc.Graphics.DrawLine(myPen, startX, myClipRect.Top, startX, myExpanderRect.Bottom - 4)
              End If
              rc.Graphics.DrawLine(myPen, startX, startY, startX + 10, startY)
              Dim myCurrentRow As FastRow = Me
              ' For each ancestor that still has a later sibling, a full-height line continues at
              ' that ancestor's expander column, so deeper rows show the open branches above them.
              While myCurrentRow.ParentRow IsNot Nothing
                If myCurrentRow.ParentRow.NextRow IsNot Nothing Then
                  startX = myCurrentRow.ParentRow.ExpanderIconBounds.X + 4
                  rc.Graphics.DrawLine(myPen, startX, myClipRect.Top, startX, myClipRect.Bottom)
                End If
                myCurrentRow = myCurrentRow.ParentRow
              End While
            End Using
            ' The expand button appears only for rows with subrows and shows the Expanded state.
            If Me.SubRows.Count > 0 Then
              rc.Renderer.DrawExpandButton(rc.Graphics, myExpanderRect, Me.Expanded)
            End If
          End If

          'und alle Zellen auch
          For myCol As Integer = 0 To Math.Min(Me.Grid.Columns.Count, Me.Cells.Count) - 1
            ' Only cells that have a matching column are drawn; each cell's grid-space bounds get
            ' Y 0 so they land on the bitmap.
            myNewClipRect = Me.CellItem(myCol).Bounds()
            myNewClipRect.Y = 0
            If Me.Cells.Count - 1 >= myCol Then Me.Cells(myCol).Draw(rc, myNewClipRect, Point.Empty)
            myNewClipRect.Y = myClipRect.Y
          Next

          ' Each column's right edge gets a border drawn 1 pixel inside the column width.
          If Me.Grid.ShowVerticalGridLines Then
            For Each myColumn As FastColumn In Me.Grid.Columns
              myNewClipRect = myColumn.Bounds
              myNewClipRect.Y = 0
              myNewClipRect.Width -= 1
              Using myPaintEventArgs As New PaintEventArgs(rc.Graphics, myNewClipRect)
                myrend.PaintBorder(myPaintEventArgs, myNewClipRect, Me.State, BxBorder.Right)
              End Using
            Next
          End If
          'Horiziontale Gitternetzlinie  zeichnen
          If Not Me.IsSelected AndAlso Me.Grid.ShowHorizontalGridLines AndAlso Not Me.Grid.Rows(0) Is Me Then
            ' This line is skipped for selected rows and for the grid's first top-level row.
            Using myPaintEventArgs As New PaintEventArgs(rc.Graphics, myClipRect)
              myrend.PaintBorder(myPaintEventArgs, myClipRect, Me.State, BxBorder.Horizontal)
            End Using
          End If

          If (Me.Grid.ShowRowHeaders) Then
            Dim _zeigerRect As Rectangle = Me.RowHeaderBounds
            _zeigerRect.Y = 0
            Using e As PaintEventArgs = rc.CreatePaintEventArgs(_zeigerRect)
              myrend.PaintHeaderBackground(e, _zeigerRect, Me.State, BxBorder.Right, Orientation.Vertical)
            End Using
          End If
        End Using
        ' Below 255 a blended copy replaces the original, which is disposed here; in both branches
        ' the caller owns and must dispose the returned bitmap.
        If alpha < 255 Then
          Dim myTransluscedBMP As Bitmap = VistaRenderer.ImageAlphaBlend(myOriginalBitmap, alpha)
          myOriginalBitmap.Dispose()
          Return myTransluscedBMP
        Else
          Return myOriginalBitmap
        End If
      Finally
        bIsInCreationProcess = False
      End Try

    End Function

    Public Overrides Sub Draw(ByVal context As RenderingContext, ByVal clip As System.Drawing.Rectangle, ByVal translation As System.Drawing.Point)
      ' Detached rows draw nothing. The row is rendered afresh on every call and copied at the
      ' clip's Y with X forced to 0, so it always starts at the grid's left edge.
      If Me.Grid Is Nothing Then Return
      Using myBMP As Bitmap = Me.CreateBitmapOfRow(255)
        clip.X = 0
        context.Graphics.DrawImageUnscaled(myBMP, clip.Location)

      End Using


    End Sub

#Region "Maus- und Tastatur-Ereignisse an Row weiterleiten"
    Protected Overridable Sub OnRowHeaderMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
      ' Hovering the row header makes this row the grid's hot row; Grid must be set.
      Grid.HotRow = Me
    End Sub

#End Region

#Region "Clone"
    Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
      ' Deep copy: subrows are cloned recursively, and the clone starts detached, so setting
      ' Expanded does no grid work and setting State causes no redraw.
      Dim myRow As New FastRow
      myRow.AllowDrag = Me.AllowDrag
      myRow.AllowDrop = Me.AllowDrop
      myRow.Expanded = Me.Expanded
      myRow.State = Me.State
      For Each myFastRow As FastRow In Me.SubRows
        myRow.SubRows.Add(CType(myFastRow.Clone, FastRow))
      Next
      ' Cloneable cells (the text cells) are copied; any other cell becomes a new cell of its
      ' type with the same check box value or text (an on/off cell's text is its state), so every
      ' cell keeps its column.
      For Each myCell As Cells.AbstractCell In Me.Cells
        If TypeOf myCell Is ICloneable Then
          myRow.Cells.Add(CType(DirectCast(myCell, ICloneable).Clone, Cells.AbstractCell))
        ElseIf TypeOf myCell Is Cells.FastCheckBoxCell Then
          myRow.Cells.Add(DirectCast(myCell, Cells.FastCheckBoxCell).Value, myCell.Readonly)
        Else
          Dim myCopy As Cells.AbstractCell = CType(Activator.CreateInstance(myCell.GetType()), Cells.AbstractCell)
          myCopy.Text = myCell.Text
          myCopy.Readonly = myCell.Readonly
          myRow.Cells.Add(myCopy)
        End If
      Next
      Return myRow
    End Function
#End Region

    Protected Overrides Sub OnGridChanged()
      ' The new grid is pushed to every cell and handed to the subrow collection, so cells follow
      ' a row that moves between grids.
      MyBase.OnGridChanged()
      For Each myCell As Cells.AbstractCell In Me.Cells
        myCell.Grid = Me.Grid
      Next
      Me.SubRows.SetOwnerGrid(Me.Grid)
    End Sub

#Region "IComparable"
    Public Overridable Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
      Dim myRow As FastRow = TryCast(obj, FastRow)
      ' Other objects compare equal. Rows are ordered by the cell in the grid's sorted column; if
      ' either row lacks that cell, Nothing converts to 0, so they also compare equal. Grid must
      ' be set.
      If myRow Is Nothing Then Return 0
      Dim myIndexusedtoSort As Integer = Grid.SortedColumnIndex
      If Me.Cells.Count <= myIndexusedtoSort OrElse myRow.Cells.Count <= myIndexusedtoSort Then Return Nothing
      Return Me.Cells(myIndexusedtoSort).CompareTo(myRow.Cells(myIndexusedtoSort))
    End Function
#End Region

#Region "Editieren"
    Public Sub StartEditor(ByVal aText As String)
      If Me.Grid Is Nothing OrElse Me.Cells.Count <= 0 Then
        Return
      End If
      'Editor nur für die linke Zelle erlauben
      Grid.ShowEditor(Me.Cells(0), aText)
    End Sub

#End Region

    Private myTag As Object
    Public Property Tag() As Object
      Get
        Return Me.myTag
      End Get
      Set(ByVal value As Object)
        Me.myTag = value
      End Set
    End Property

    Private Sub myCells_CellChanged(ByVal sender As Object, ByVal cell As Cells.AbstractCell) Handles myCells.CellChanged
      ' Relays a change of any cell with the row as sender.
      RaiseEvent RowCellChanged(Me, cell)
    End Sub

    ''' <summary>
    ''' Liefert die Zelle an der Position aGridLocation. Ansonsten Nothing
    ''' </summary>
    Public Function GetCellAtLocation(ByVal aGridLocation As Point) As Cells.AbstractCell
      ' aGridLocation uses the same coordinates as Bounds; the first cell whose bounds contain it
      ' wins, and a point inside the row but outside every cell gives Nothing.
      If Not Me.Bounds.Contains(aGridLocation) Then
        Return Nothing
      End If
      Dim myCellFound As Cells.AbstractCell = Nothing
      Dim myIndex As Integer
      Dim myRec As Rectangle
      While myCellFound Is Nothing AndAlso myIndex < Me.Cells.Count
        myRec = Me.CellItem(myIndex).Bounds
        If myRec.Contains(aGridLocation) Then
          myCellFound = Me.CellItem(myIndex)
        Else
          myIndex += 1
        End If
      End While
      Return myCellFound
    End Function


    ''' <summary>
    ''' Gibt die Indizies der Eltern an
    ''' </summary>
    Public Function GetIndiciesPath() As Integer()
      ' Root-first list of each level's Index, e.g. child 0 of top-level row 2 gives {2, 0}; a
      ' detached row gives {-1}.
      Dim myList As New List(Of Integer)
      Dim myRow As FastRow = Me
      While Not myRow Is Nothing
        Dim aIndex As Integer = myRow.Index
        myList.Insert(0, aIndex)
        myRow = myRow.ParentRow
      End While
      Return myList.ToArray()
    End Function

    ''' <summary>
    ''' Testet ob Row unter OtherRow im Baum liegt
    ''' </summary>
    Public Function IsBelowTo(ByVal otherRow As FastRow) As Boolean
      ' True when the index comparer orders this row after otherRow; equal positions give False.
      Dim comparer As New FastRowIndexComparer
      Return comparer.Compare(Me, otherRow) > 0
    End Function

    ''' <summary>
    ''' Entfernt die Row aus dem Grid
    ''' </summary>
    Public Function Remove() As Boolean
      ' Removes the row from whichever list owns it; a detached row, or a top-level row its grid
      ' does not contain, gives False.
      If Me.ParentRow IsNot Nothing Then
        Return Me.ParentRow.SubRows.Remove(Me)
      ElseIf Me.Grid IsNot Nothing AndAlso Me.Grid.Rows.Contains(Me) Then
        Return Me.Grid.Rows.Remove(Me)
      Else
        Return False
      End If
    End Function

  End Class



End Namespace
