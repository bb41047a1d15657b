' Implements a self-painted Windows Forms grid control that shows columns and rows nested as a
' tree, and turns mouse, keyboard and drag-and-drop input into row, cell and column events. Rows
' live in FastRowCollection instances that link each row to its visible neighbours, its host row
' and the grid. FastColumnCollection lays columns out left to right, starting after the row header
' and shifted by the horizontal scroll value. Each paint recomputes TopRow from the vertical
' scrollbar and then walks NextVisibleRow to draw rows and store their Bounds, and later hit tests
' read those stored Bounds. Mouse down records resize candidates and focus, and mouse up applies
' the selection through SelectedRowCollection. BeginUpdate suppresses painting and scrollbar work
' until EndUpdate recomputes both scrollbars and repaints.
Imports System.Windows.Forms
Imports Bridalio.Windows.Forms.Rows
Imports Bridalio.Windows.Forms.Cells
Imports System.Drawing
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml
Namespace Windows.Forms

    ''' <summary>
    ''' Das Hauptfenter für das FastGrid
    ''' Hier können die Spalten (siehe <link></link>) und <link>FastRow</link> hinzugefügt werden.
    ''' Dies kann sowohl mit als auch ohne Designer gemacht werden. 
    ''' </summary>
    ''' <remarks></remarks>
    <System.Drawing.ToolboxBitmap(GetType(System.Windows.Forms.DataGrid)), System.Runtime.InteropServices.ComVisible(True)> _
    Public Class FastGrid
        Inherits System.Windows.Forms.UserControl
        Implements IXmlSerializable


        Public Sub New()
            MyBase.New()
            ' With UserPaint and AllPaintingInWmPaint all drawing happens in OnPaint and no
            ' separate background erase runs, which together with double buffering avoids flicker;
            ' ResizeRedraw repaints the whole control on every size change, which matters because
            ' header filler bars stretch to the client width.
            SetStyle(ControlStyles.ResizeRedraw, True)
            SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            SetStyle(System.Windows.Forms.ControlStyles.UserPaint, True)
            ' The row collection gets its owner through SetOwnerGrid instead of a constructor
            ' argument. Until that call, rows inserted into it would be assigned a Nothing grid
            ' and no OnRowAdded notification would be sent.
            _selectionManager = New Selection.SelectionManager(Me)
            myRows = New FastRowCollection
            myRows.SetOwnerGrid(Me)
            DoubleBuffered = True
            AllowDrop = True
            BackColor = System.Drawing.SystemColors.Window
            ' The scrollbars are child controls docked over the painted surface. For that reason
            ' GetVisibleClientWidth subtracts the vertical bar, and the row area height leaves out
            ' the horizontal bar when it is visible.
            VerticalScrollbar.Dock = DockStyle.Right
            HorizontalScrollbar.Dock = DockStyle.Bottom
            Controls.AddRange(New Control() {VerticalScrollbar, HorizontalScrollbar})
            Font = System.Drawing.SystemFonts.MenuFont
        End Sub


        ''' <summary>
        ''' Forwards cell changes that the top-level row collection relays from each of its rows, so
        ''' subscribers see them as a single grid event carrying the row and the cell.
        ''' </summary>
        Private Sub myRows_CellInRowChanged(ByVal row As FastRow, ByVal cell As Cells.AbstractCell) Handles myRows.CellInRowChanged
            RaiseEvent RowCellChanged(row, cell)
        End Sub

        ''' <summary>
        ''' Raised from the selection collection's change notification, so every Add, Remove or
        ''' Clear that the collection reports produces one SelectedRowsChanged event.
        ''' </summary>
        Private Sub mySelectedRows_CollectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mySelectedRows.CollectionChanged
            RaiseEvent SelectedRowsChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Columns are cleared before rows. Each collection's clear override repaints on its own:
        ''' the column collection draws the headers directly and the row collection invalidates.
        ''' </summary>
        Public Sub Clear()
            Columns.Clear()
            Rows.Clear()
        End Sub

        ''' <summary>
        ''' Definiert das Grid als Log-View für Prog-Express
        ''' </summary>
        ''' <remarks></remarks>
        <Description("Wird das Grid als Log-View für Prog-Express verwendet?"), DefaultValue(False)> Public Property ProgExpressLog() As Boolean
            Get
                Return myProgExpressLog
            End Get
            Set(ByVal value As Boolean)
                ' The setter repaints only when the value really changes, so assigning the current
                ' value costs nothing.
                If myProgExpressLog <> value Then
                    myProgExpressLog = value
                    Invalidate()
                End If
            End Set
        End Property

        <DefaultValue(False)> Public Property HideSelection() As Boolean
            Get
                Return myHideSelection
            End Get
            Set(ByVal value As Boolean)
                ' The flag is only stored and followed by a repaint. Its visual effect depends on
                ' the drawing code that reads it.
                If myHideSelection <> value Then
                    myHideSelection = value
                    Invalidate()
                End If
            End Set
        End Property


        <DefaultValue(150), Description("Bestimmt, um wie viele Pixel die Anzeige bewegt wird, wenn das Mausrad benutzt wird.")> Public Property MouseWheelScrollSpeed() As Integer
            Get
                Return myMouseWheelScrollSpeed
            End Get
            Set(ByVal value As Integer)
                If myMouseWheelScrollSpeed <> value Then
                    myMouseWheelScrollSpeed = value
                End If
            End Set
        End Property
        Private myProgExpressLog As Boolean
        Private myHideSelection As Boolean = False
        Private myMouseWheelScrollSpeed As Integer = 150


        Public Event GridLinesChanged As EventHandler

        <Category("Cells")> Public Event CellClicked As EventHandler(Of Cells.CellMouseEventargs)
        <Category("Cells")> Public Event CellMouseDown As EventHandler(Of Cells.CellMouseEventargs)
        <Category("Cells")> Public Event CellMouseUp As EventHandler(Of Cells.CellMouseEventargs)
        <Category("Cells")> Public Event CellMouseDoubleClick As EventHandler(Of Cells.CellMouseEventargs)

        <Category("Rows")> Public Event RowCellChanged As RowCellChangedEventHandler
        <Category("Rows")> Public Event RowClicked As EventHandler(Of RowMouseEventArgs)
        <Category("Rows")> Public Event RowMouseDown As EventHandler(Of RowMouseEventArgs)
        <Category("Rows")> Public Event RowMouseUp As EventHandler(Of RowMouseEventArgs)
        <Category("Rows")> Public Event RowMouseMove As EventHandler(Of RowMouseEventArgs)
        <Category("Rows")> Public Event RowMouseDoubleClick As EventHandler(Of RowMouseEventArgs)

        <Category("Rows")> Public Event NewRowRequested As EventHandler(Of TextEventArgs)
        <Category("Rows")> Public Event BeforeConvertTextToRow As EventHandler(Of ConvertTextDropToRowEventArgs)

        <Category("Column")> Public Event ColumnMouseMove As EventHandler(Of FastColumnMouseEventArgs)
        <Category("Column")> Public Event ColumnAdded As EventHandler(Of FastColumnEventArgs)

        <Category("Cells")> Public Event BeforeCellTextEdit As EventHandler(Of Cells.CellTextEventArgs)
        <Category("Cells")> Public Event AfterCellTextEdit As EventHandler(Of Cells.CellTextEventArgs)
        <Category("Cells")> Public Event CellTextEditFinished As EventHandler(Of Cells.CellTextEventArgs)

        <Category("Selection")> Public Event SelectedRowsChanged As EventHandler(Of EventArgs)
        <Category("Focus")> Public Event FocusedRowChanged As EventHandler(Of EventArgs)

        Public Event ItemDrag As EventHandler(Of ItemDragEventArgs)

        <Category("AutoDrag")> Public Event AutoDragOver As EventHandler(Of DragEventArgs)
        <Category("AutoDrag")> Public Event AutoDragDrop As EventHandler(Of DragEventArgs)

        Public Event GridModeChanged As EventHandler

        ''' <summary>
        ''' This signature matches FastRowCollection.CellInRowChanged, so the grid can pass the
        ''' relayed row and cell straight through to RowCellChanged subscribers.
        ''' </summary>
        Public Delegate Sub RowCellChangedEventHandler(ByVal row As Rows.FastRow, ByVal cell As Cells.AbstractCell)

        ''' <summary>
        ''' -1 means no column is sorted. FastRowCollection.Sort returns without doing anything
        ''' while this index is negative.
        ''' </summary>
        Private mySortedColumnIndex As Int32 = -1

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Property SortedColumnIndex() As Integer
            Get
                Return mySortedColumnIndex
            End Get
            Set(ByVal value As Integer)
                ' A header click sets this index through OnMouseClick. Setting it only repaints;
                ' the rows are reordered separately by Rows.Sort.
                If mySortedColumnIndex <> value Then
                    mySortedColumnIndex = value
                    Invalidate()
                End If
            End Set
        End Property

        ''' <summary>
        ''' A header click moves None to Ascending and then alternates between Ascending and
        ''' Descending. The value is kept when another column is clicked, so ascending on one column
        ''' followed by a click on a second column gives Descending there.
        ''' </summary>
        Private mySortOrder As System.Windows.Forms.SortOrder = SortOrder.None
        <DefaultValue(GetType(SortOrder), "None")> _
        <Category("Grid")> <Description("Bestimmt die Sortierreihenfolge")> _
        Public Property SortingOrder() As SortOrder
            Get
                Return mySortOrder
            End Get
            Set(ByVal value As SortOrder)
                If value <> mySortOrder Then
                    mySortOrder = value
                    Invalidate()
                End If
            End Set
        End Property

        Private mGridLineColor As Color = SystemColors.ControlDark
        ''' <summary>
        ''' The column collection is created in the field initializer with a reference to this grid,
        ''' so it exists before the constructor body sets up rows and scrollbars.
        ''' </summary>
        Private mColumns As FastColumnCollection = New FastColumnCollection(Me)

        ''' <summary>
        ''' This is a single flag, not a counter. OnPaint draws nothing while it is set, OnRowAdded
        ''' and OnColumnAdded skip scrollbar updates, and one EndUpdate clears it no matter how many
        ''' BeginUpdate calls came before.
        ''' </summary>
        Public Sub BeginUpdate()
            mUpdateing = True
        End Sub

        Public Sub EndUpdate()
            mUpdateing = False
            ' The vertical bar is recomputed first because its visibility reduces the width that
            ' UpdateHorizontalScrollbar measures through GetVisibleClientWidth.
            UpdateVerticalScrollbar()
            UpdateHorizontalScrollbar()
            Invalidate()
        End Sub


        ''' <summary>
        ''' Hit testing relies on the Bounds that DrawRowArea stored during the last paint, so it
        ''' reflects what was drawn, not the current row data. The walk starts at TopRow, follows
        ''' visible rows only, and stops once the accumulated height passes the control height or
        ''' the point lies above the current row.
        ''' </summary>
        Public Function GetRowAtPoint(ByVal location As System.Drawing.Point) As FastRow

            If TopRow Is Nothing Then
                Return Nothing
            End If

            Dim lRow As FastRow = TopRow
            ' Starts from the on-screen top of the first drawn row, which can sit above the header
            ' when the top row is partly scrolled off. Each following row height is added, so the
            ' walk ends after the rows that fit into the control.
            Dim lElementHeight As Integer = lRow.Bounds.Y

            While (location.Y > lRow.Y) AndAlso (lElementHeight < Height)
                ' Both edges are inclusive. A point on the shared boundary of two adjacent rows
                ' therefore matches the upper row, because it is tested first.
                If (location.X >= lRow.Bounds.X) AndAlso (location.Y >= lRow.Bounds.Y) AndAlso (location.X <= lRow.Bounds.Right) AndAlso (location.Y <= lRow.Bounds.Bottom) Then
                    Return lRow
                End If

                If lRow.NextVisibleRow Is Nothing Then
                    Return Nothing
                Else
                    lRow = lRow.NextVisibleRow
                End If
                lElementHeight += lRow.Height
            End While


            Return Nothing

        End Function

        ''' <summary>
        ''' Linear scan in column order; the first column whose Bounds contains the point wins, and
        ''' Nothing is returned when no bounds match.
        ''' </summary>
        Public Function GetColumnAtPoint(ByVal location As System.Drawing.Point) As FastColumn
            For Each lColumn As FastColumn In Columns
                If lColumn.Bounds.Contains(location) Then
                    Return lColumn
                End If
            Next
            Return Nothing
        End Function

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            ' An empty schema object is returned; reading and writing are done entirely by the
            ' serializer below.
            Return New System.Xml.Schema.XmlSchema
        End Function

        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            ' All parsing is delegated to the grid's FastSerializer, which can be replaced through
            ' XMLSerializer. A repaint follows because the loaded content changes what is shown.
            XMLSerializer.ReadXml(reader)
            Invalidate()

        End Sub


        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            ' Writing is delegated to the same serializer object that ReadXml uses.
            XMLSerializer.WriteXml(writer)
        End Sub


        ''' <summary>
        ''' Wird aufgerufen, wenn der Fokus auf eine reihe gesetzt wird. 
        ''' </summary>
        Protected Overridable Sub OnFocusedRowChanged()
        End Sub

        ''' <summary>
        ''' Rechnet die TopRow des Grids aus.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub UpdateTopRow()
            ' Finds the first visible row whose bottom edge reaches the vertical scroll value and
            ' stores that row's absolute content offset in Y. Example: rows of height 20 and
            ' scroll value 45 give 0+20<45, then 20+20<45, then 40+20>=45, so the third row
            ' becomes TopRow with Y=40. If no row reaches the value, TopRow keeps its previous
            ' value.
            Dim yPosition As Integer = 0
            If Rows.Count > 0 Then
                'Eine absolute Hochrechnung muss stattfinden, da ansonsten manchmal Zeilen verdeckt werden
                Dim curRow As FastRow = Rows(0)
                Do
                    If yPosition + curRow.Height >= VerticalScrollbar.Value Then
                        curRow.Y = yPosition
                        TopRow = curRow
                        Exit Do
                    End If
                    yPosition += curRow.Height
                    ' Following NextVisibleRow means that only rows currently shown, such as the
                    ' children of expanded rows, add to the running offset.
                    curRow = curRow.NextVisibleRow

                Loop While Not curRow Is Nothing
            Else
                TopRow = Nothing
            End If
        End Sub

        Private Function GetTotalRowHeight() As Integer
            ' A static local in an instance method is kept per grid instance. The flag makes a
            ' nested call during the calculation return 0, which can happen when the message box
            ' below processes window messages.
            Static calculating As Boolean
            If calculating Then
                Return 0
            End If
            calculating = True
            ' The elapsed time is checked after every row. Each time two seconds pass without
            ' finishing, the user is asked: No returns the partial sum, and Yes resets the clock.
            ' The message shows 2 times the number of warnings so far as the elapsed seconds.
            Dim maxDuration As New TimeSpan(0, 0, 2)
            Dim startTime As Date = Now
            Dim warningCount As Integer = 0
            Dim totalHeight As Integer
            Try
                If Rows.Count = 0 Then
                    Return 0
                End If
                Dim curRow As FastRow = Rows(0)
                While curRow IsNot Nothing
                    totalHeight += curRow.Height
                    curRow = curRow.NextVisibleRow
                    If Now.Subtract(startTime).Ticks > maxDuration.Ticks Then
                        warningCount += 1
                        If MsgBox("The caluclation of the overall height of all grid elements isn't completed within the last " & CStr(2 * warningCount) & " seconds. This behavior is indicating that the current composition of the grid elements are provokeing an endless loop. " & vbCrLf & vbCrLf & "Do you want to proceed the calculation for two more seconds (Yes) or abort it and accept an undefined behavior of the program (No)?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                            Return totalHeight
                        End If
                        startTime = Now
                    End If
                End While
                Return totalHeight
            Finally
                ' Finally also runs on the early Return statements, so the re-entrancy flag is
                ' always reset.
                calculating = False
            End Try
        End Function

        Public Function GetVisibleClientWidth() As Integer
            ' Client width minus the vertical bar when it is shown. This is the horizontal space
            ' the columns really have.
            Dim visibleWidth As Integer = ClientSize.Width
            If myVerticalScrollBar.Visible Then
                visibleWidth -= myVerticalScrollBar.Width
            End If
            Return visibleWidth
        End Function

        Private Function GetTotalGridWidth() As Integer
            ' Example: three columns of width 100 with the row header shown at width 20 give 320.
            ' RowHeaderWidth already returns 0 when headers are hidden.
            Dim totalWidth As Integer = 0
            For Each lColumn As FastColumn In Columns
                totalWidth += lColumn.Width
            Next
            If mShowRowHeaders Then
                totalWidth += RowHeaderWidth
            End If
            Return totalWidth
        End Function

        ''' <summary>
        ''' The content height is the row heights plus the column header plus the horizontal bar if
        ''' visible. Example: 10 rows of 20 give 200, with a header of 24, no horizontal bar and a
        ''' client height of 150; since 224 &gt; 150 the bar appears with Maximum 200 and
        ''' LargeChange 126, so the highest Value a user can reach is 75.
        ''' </summary>
        Friend Sub UpdateVerticalScrollbar()
            Dim totalHeight As Integer = GetTotalRowHeight()
            If totalHeight + ColumnHeaderHeight + CInt(IIf(HorizontalScrollbar.Visible, HorizontalScrollbar.Height, 0)) > ClientSize.Height Then
                VerticalScrollbar.Visible = True
                VerticalScrollbar.Maximum = totalHeight
                ' LargeChange equals the height of the visible row area, so the thumb size is
                ' proportional to the part that can be seen. Math.Max keeps it at 0 or more when
                ' the control is smaller than its headers.
                VerticalScrollbar.LargeChange = Math.Max(ClientSize.Height - ColumnHeaderHeight - CInt(IIf(HorizontalScrollbar.Visible, HorizontalScrollbar.Height, 0)), 0)
                If Rows.Count > 0 Then
                    ' One arrow click scrolls by the height of the first row. Rows with other
                    ' heights do not change this step.
                    VerticalScrollbar.SmallChange = Rows(0).Height
                End If
            Else
                ' Value is reset before hiding the bar. Otherwise a stale offset would keep
                ' shifting rows in DrawRowArea although no scrolling is possible.
                VerticalScrollbar.Value = 0
                VerticalScrollbar.Visible = False
            End If
        End Sub

        Public Sub UpdateHorizontalScrollbar()
            Dim totalWidth As Integer = GetTotalGridWidth()
            Dim visibleWidth As Integer = GetVisibleClientWidth()
            ' Works the same way as the vertical bar but compares column widths with the visible
            ' width. Example: columns totalling 320 in a visible width of 250 give Maximum 320 and
            ' LargeChange 250.
            If totalWidth > visibleWidth Then
                HorizontalScrollbar.Visible = True
                HorizontalScrollbar.Maximum = Math.Max(totalWidth, 0)
                HorizontalScrollbar.LargeChange = Math.Max(visibleWidth, 0)
            Else
                HorizontalScrollbar.Value = 0
                HorizontalScrollbar.Visible = False
            End If
        End Sub

        Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
            MyBase.OnResize(e)
            ' Both bars are recomputed on every resize because a size change can show or hide
            ' either of them.
            UpdateVerticalScrollbar()
            UpdateHorizontalScrollbar()
        End Sub

        ''' <summary>
        ''' Draws headers outside the normal paint cycle onto a Graphics created from the window
        ''' handle. The column collection uses this after removing or clearing columns. Reading
        ''' Handle creates the window handle if it does not exist yet.
        ''' </summary>
        Protected Sub DrawColumns()
            Using g As Graphics = Graphics.FromHwnd(Handle)
                Dim context As New RenderingContext(g)
                DrawColumns(context)
            End Using
        End Sub

        Protected Sub DrawColumns(ByVal context As RenderingContext)
            Dim lColumn As FastColumn
            For Each lColumn In Columns
                If ShowColumnHeaders Then
                    ' Header cells are drawn at their stored Bounds, which the column collection
                    ' keeps chained and shifted by the horizontal scroll.
                    lColumn.Draw(context, lColumn.Bounds, System.Drawing.Point.Empty)
                End If
            Next
            'draw empty column heads
            If (FullHeaderBars AndAlso ShowColumnHeaders()) Then
                ' The filler starts after the last column's right edge, or after the row header
                ' when there are no columns. It is one pixel taller than the header so it covers
                ' the header's bottom border line.
                Dim lLast As Integer = RowHeaderWidth
                If Columns.Count > 0 Then
                    lLast = Columns(Columns.Count - 1).Bounds.Right
                End If

                context.Renderer.DrawColumnHeaderBackground(context.Graphics, New Rectangle(lLast, 0, ClientSize.Width - lLast, ColumnHeaderHeight + 1), BxState.Normal, True, False)
            End If
        End Sub

        Protected Sub DrawRowArea()
            Using g As Graphics = Graphics.FromHwnd(Handle)
                Dim context As New RenderingContext(g)
                DrawRowArea(context)
            End Using
        End Sub

        ''' <summary>
        ''' Rows are placed from the top of the row area. Each visible row receives its on-screen
        ''' Bounds here, and GetRowAtPoint and the click handlers read those Bounds later. At least
        ''' one column is required, because a row's width comes from the last column's right edge.
        ''' </summary>
        Protected Sub DrawRowArea(ByVal context As RenderingContext)
            Dim yPosition As Integer = ColumnHeaderHeight
            If Columns.Count = 0 Then
                ' Nothing To Draw
            Else
                UpdateTopRow()
                If TopRow Is Nothing Then
                    ' Nothing To Draw
                Else
                    ' Moves the start up by the part of TopRow already scrolled past. Example:
                    ' header 24, scroll value 45 and TopRow.Y 40 start drawing at y=19, so the top
                    ' 5 pixels of the row sit under the header.
                    yPosition -= (VerticalScrollbar.Value - TopRow.Y)
                    Dim lRow As FastRow = TopRow
                    While yPosition < Height
                        ' The rectangle starts at minus the horizontal scroll value and is widened
                        ' by the same amount, so its right edge always equals the last column's
                        ' right edge.
                        Dim curRowArea As New Rectangle(-HorizontalScrollbar.Value, yPosition, Columns(Columns.Count - 1).Bounds.Right + HorizontalScrollbar.Value, lRow.Height)

                        ' A row without a grid is adopted while drawing, so code that reads Grid
                        ' from a drawn row finds this control.
                        If lRow.Grid Is Nothing Then
                            lRow.Grid = Me
                        End If
                        lRow.Bounds = curRowArea
                        lRow.Draw(context, curRowArea, System.Drawing.Point.Empty)
                        yPosition += lRow.Height
                        If lRow.NextVisibleRow Is Nothing Then
                            Exit While
                        End If

                        lRow = lRow.NextVisibleRow
                    End While
                End If

            End If

            If Me.FullHeaderBars AndAlso ShowRowHeaders Then
                ' Fills the row-header strip from below the last drawn row down to the client
                ' bottom. When no row was drawn, the strip starts at the column header height.
                Dim lRect As New Rectangle(0, yPosition, RowHeaderWidth, ClientSize.Height - yPosition)
                VistaRenderer.GetRenderer.PaintHeaderBackground(context.CreatePaintEventArgs(lRect), lRect, BxState.Normal, BxBorder.Right, Orientation.Vertical)
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim lContext As New RenderingContext(e.Graphics)
            Dim lRenderer As VistaRenderer = VistaRenderer.GetRenderer
            ' Rows are drawn before column headers so that a partly scrolled top row, which starts
            ' above the row area, is covered by the header. While an update is running the method
            ' returns before the base paint as well.
            If Enabled Then
                If IsUpdating Then
                    Exit Sub
                End If
                DrawRowArea(lContext)
                DrawColumns(lContext)
                ' The top-left corner where the row header and column header strips meet gets its
                ' own header background so it is not left blank.
                If ShowRowHeaders AndAlso ShowColumnHeaders Then
                    Dim lRect As New Rectangle(0, 0, RowHeaderWidth, ColumnHeaderHeight)
                    lRenderer.PaintHeaderBackground(lContext.CreatePaintEventArgs(lRect), lRect, BxState.Normal, BxBorder.BottomRight, Orientation.Horizontal)

                End If
            Else
                ' A disabled grid paints only its column headers and leaves the row area empty.
                DrawColumns(lContext)
            End If


            MyBase.OnPaint(e)
        End Sub


        ''' <summary>
        ''' Runs on every mouse move, but only does anything while ColumnResizing is set, which
        ''' OnMouseDown does when OnColumnMouseMove picked a candidate. Returning True makes
        ''' OnMouseMove skip all other handling for that move.
        ''' </summary>
        Private Function DoColumnResize(ByVal location As Point) As Boolean
            If Not ColumnResizing Then
                Return False
            End If

            Select Case ColumnResizeStrategy
                Case FastResizeStrategy.OuterResize
                    ' OuterResize changes only this column's width and shifts all later columns.
                    ' Example: a column at X=120 with the mouse at 180 gets width 60; with the
                    ' mouse at 125 the minimum of 10 applies.
                    mResizeColumnCanditate.Width = Math.Max(location.X - mResizeColumnCanditate.X, 10)
                    Columns.UpdateBoundsOfItems(Columns.IndexOf(mResizeColumnCanditate))
                    UpdateHorizontalScrollbar()
                Case FastResizeStrategy.InnerResize
                    ' InnerResize moves the border between this column and the next one while
                    ' keeping their combined width, with at least 20 pixels each. Example:
                    ' candidate X=100, next right edge 300, mouse at 290 give newRight = max(120,
                    ' min(290, 280)) = 280, so the candidate becomes 180 wide and the next column
                    ' 20 wide at X=280.
                    Dim newLeft As Integer = mResizeColumnCanditate.X + 20
                    If mResizeColumnCanditate.NextColumn Is Nothing Then
                        ' The last column has no neighbour to give width to, so it simply follows
                        ' the mouse while keeping at least 20 pixels.
                        mResizeColumnCanditate.Width = Math.Max(location.X, newLeft) - mResizeColumnCanditate.X
                    Else
                        Dim nextBoundsRight As Integer = mResizeColumnCanditate.NextColumn.Bounds.Right
                        Dim newRight As Integer = Math.Max(newLeft, Math.Min(location.X, nextBoundsRight - 20))
                        mResizeColumnCanditate.Width = newRight - mResizeColumnCanditate.X

                        mResizeColumnCanditate.NextColumn.X = newRight
                        mResizeColumnCanditate.NextColumn.Width = nextBoundsRight - newRight
                    End If
            End Select
            UpdateVerticalScrollbar()
            UpdateHorizontalScrollbar()
            Invalidate()
            Return True
        End Function

        ''' <summary>
        ''' Row resizing works like outer column resizing. The new height is the mouse Y minus the
        ''' row's Y, at least 10 pixels, and the vertical scrollbar is recomputed because the total
        ''' height changes.
        ''' </summary>
        Private Function DoRowResize(ByVal location As Point) As Boolean

            If Not RowResizing OrElse mResizeRowCanditate Is Nothing Then Return False

            mResizeRowCanditate.Height = Math.Max(location.Y - mResizeRowCanditate.Y, 10)

            UpdateVerticalScrollbar()
            Invalidate()
            Return True
        End Function

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            ' Declaring every key an input key means arrows, Tab and Enter reach OnKeyDown instead
            ' of being used by the form for focus navigation.
            Return True
        End Function

        <Category("Grid"), _
        Description("Bestimmt, ob das Grid Readonly ist."), _
        DefaultValue(GetType(Boolean), "False")> _
        Public Property [Readonly]() As Boolean
            Get
                Return mReadonly
            End Get
            Set(ByVal value As Boolean)
                ' Stored without a repaint; callers read the flag when deciding whether editing is
                ' allowed.
                mReadonly = value
            End Set
        End Property

        Private mReadonly As Boolean

        Private Sub FastGrid_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
            ' OnPaint draws different content when the control is disabled, so any change of
            ' Enabled needs a repaint.
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseMove(e)

            'Resizefunktionen checken 
            If DoColumnResize(e.Location) Then
                Return
            End If
            If DoRowResize(e.Location) Then
                Return
            End If


            ' A drag starts only when the left button is held and the pointer has left the small
            ' DragBox recorded on mouse down, so small jitters during a click do not start a drag.
            If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
                If DragBox <> Rectangle.Empty Then
                    If Not DragBox.Contains(e.X, e.Y) Then
                        OnItemDrag(New ItemDragEventArgs(e.Button, SelectedRows))
                        ' DragBox is cleared before DoDragDrop, which blocks until the drop ends,
                        ' so mouse moves during the drag cannot start a second one. The data
                        ' object is the live SelectedRows collection, and GetDropData looks for it
                        ' under that type's full name.
                        DragBox = Rectangle.Empty
                        Me.DoDragDrop(SelectedRows, DragDropEffects.Move)
                    End If
                End If
            End If


            mResizeRowCanditate = Nothing

            ' In the header strip, hover moves to columns and may set a resize candidate. Below
            ' it, any column resize candidate and the resize cursor are dropped and the hot row
            ' follows the pointer.
            If ShowColumnHeaders AndAlso e.Y <= ColumnHeaderHeight Then
                HotRow = Nothing
                Dim column As FastColumn = GetColumnAtPoint(e.Location)

                If column IsNot Nothing Then

                    OnColumnMouseMove(New FastColumnMouseEventArgs(column, e))
                Else
                    HotColumn = Nothing
                End If
            Else
                mResizeColumnCanditate = Nothing
                ColumnResizing = False
                HotRow = GetRowAtPoint(e.Location)
                HotColumn = Nothing
                Cursor = Cursors.Default
            End If

        End Sub

        Protected Overridable Sub OnRowMouseMove(ByVal e As RowMouseEventArgs)
            e.Row.NotifyMouseMoveEvent(e.MouseInfo)
            RaiseEvent RowMouseMove(Me, e)
        End Sub

        Protected Overridable Sub OnColumnMouseMove(ByVal e As FastColumnMouseEventArgs)
            ' The event is raised before resize detection, so handlers see every header mouse
            ' move, including moves in the resize zones.
            RaiseEvent ColumnMouseMove(Me, e)



            ' The 5 pixels at each column border form a resize zone. Example for a column from 100
            ' to 200: x=196 makes this column the candidate, x=103 makes the previous column the
            ' candidate (not for the first column), and x=150 is an ordinary hover passed to the
            ' column.
            If AllowColumnResize Then
                Dim x As Integer = e.MouseInfo.Location.X
                If x > e.Column.Bounds.Right - 5 Then
                    mResizeColumnCanditate = e.Column
                    ' The column's state is reset to Normal while the pointer is in a resize zone,
                    ' so the header does not look hot while the split cursor is shown.
                    e.Column.State = BxState.Normal
                    Cursor = Cursors.VSplit
                ElseIf x < (e.Column.Bounds.Left + 5) AndAlso Columns.IndexOf(e.Column) <> 0 AndAlso Not e.Column.PreviousColumn Is Nothing Then
                    mResizeColumnCanditate = e.Column.PreviousColumn
                    e.Column.State = BxState.Normal
                    Cursor = Cursors.VSplit
                Else
                    mResizeColumnCanditate = Nothing
                    Cursor = Cursors.Default
                    e.Column.NotifyMouseMoveEvent(e.MouseInfo)
                End If
            Else
                e.Column.NotifyMouseMoveEvent(e.MouseInfo)
            End If
        End Sub

        Public Event GridSorted As EventHandler
        'Sort Codingpart
        Protected Overrides Sub OnMouseClick(ByVal e As System.Windows.Forms.MouseEventArgs)
            ' A click on a row is routed to OnRowClicked. A click elsewhere is checked as a header
            ' click that sorts the grid.
            Dim lRow As Rows.FastRow = GetRowAtPoint(e.Location)
            If lRow Is Nothing Then
                Dim lColumn As FastColumn = GetColumnAtPoint(e.Location)
                If (lColumn IsNot Nothing) AndAlso lColumn.IsSortable Then
                    If e.Location.Y < ColumnHeaderHeight Then
                        ' The left 5 pixels of a header are excluded because that zone selects the
                        ' previous column for resizing in OnColumnMouseMove.
                        If (e.Location.X > lColumn.Bounds.Left + 5) AndAlso (e.Location.X < lColumn.Bounds.Right) Then
                            SortedColumnIndex = Columns.IndexOf(lColumn)
                            If SortingOrder = SortOrder.None Then
                                SortingOrder = SortOrder.Ascending
                            ElseIf SortingOrder = SortOrder.Ascending Then
                                SortingOrder = SortOrder.Descending
                            ElseIf SortingOrder = SortOrder.Descending Then
                                SortingOrder = SortOrder.Ascending
                            End If
                            ' Sorting removes and re-adds every row. Wrapping it in BeginUpdate
                            ' and EndUpdate avoids a repaint and scrollbar update for each
                            ' re-added row, and EndUpdate then recomputes the scrollbars once.
                            BeginUpdate()
                            Rows.Sort()
                            EndUpdate()
                            RaiseEvent GridSorted(Me, EventArgs.Empty)
                        End If
                    End If
                End If
            Else
                OnRowClicked(New RowMouseEventArgs(lRow, e))
            End If
            MyBase.OnMouseClick(e)
        End Sub

        ''' <summary>
        ''' The first cell whose Bounds contain the click receives it, then the row is notified.
        ''' RowClicked is not raised when the click hits the expander icon, so toggling a node does
        ''' not count as a row click.
        ''' </summary>
        Protected Overridable Sub OnRowClicked(ByVal e As RowMouseEventArgs)
            'locate cell
            For Each lCell As AbstractCell In e.Row.Cells
                If lCell.Bounds.Contains(e.MouseInfo.Location) Then

                    OnCellClicked(New CellMouseEventargs(lCell, e.MouseInfo))
                    Exit For
                End If
            Next
            e.Row.NotifyMouseClickEvent(e.MouseInfo)
            If Not e.Row.ExpanderIconBounds.Contains(e.MouseInfo.Location) Then
                RaiseEvent RowClicked(Me, e)
            End If
        End Sub


        Protected Overridable Sub OnCellClicked(ByVal e As CellMouseEventargs)
            e.Cell.OnMouseClick(e)
            RaiseEvent CellClicked(Me, e)
        End Sub

        Private Function GridAreaContains(ByVal aGridLocation As System.Drawing.Point) As Boolean
            ' Both comparisons are strict, so a point exactly on the row-header or column-header
            ' boundary is outside the grid area.
            Return aGridLocation.X > RowHeaderWidth AndAlso aGridLocation.Y > ColumnHeaderHeight
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
            ' Any mouse press cancels a pending delayed editor start and closes open editors with
            ' apply set to True, so clicking elsewhere commits text edits. Stopping the timer also
            ' keeps the second press of a double click from opening an editor.
            EditorTimer.Stop()
            CloseAllTextEditors()
            ' A candidate chosen during hover becomes an active resize here. DoColumnResize and
            ' DoRowResize act only while these flags are set.
            If mResizeColumnCanditate IsNot Nothing Then ColumnResizing = True
            If mResizeRowCanditate IsNot Nothing Then RowResizing = True
            If ((e.Button And MouseButtons.Left) = MouseButtons.Left) AndAlso GridAreaContains(e.Location) Then
                LMouseDownInGridArea(e)
            End If
            MyBase.OnMouseDown(e)
        End Sub

        ''' <summary>
        ''' mCellWithEditorWish holds the cell waiting for EditorTimer; mElement is the row pressed
        ''' for a possible drag; the insertion line marks the drop position during drag-over.
        ''' </summary>
        Private mCellWithEditorWish As FastTextCell
        Private mElement, mDropItem As Rows.FastRow
        Private myInsertionLine As New BxExplorerInsertionLine(Me)

        <Browsable(False)> _
        Public Property DragBox() As System.Drawing.Rectangle
            Get
                Return myDragBox
            End Get
            Set(ByVal value As System.Drawing.Rectangle)
                ' Comparing before assigning avoids needless writes. Rectangle.Empty marks that no
                ' drag is pending.
                If value <> myDragBox Then
                    myDragBox = value
                End If
            End Set
        End Property
        Private myDragBox As Rectangle

        ''' <summary>
        ''' WithEvents lets mySelectedRows_CollectionChanged turn every collection change into
        ''' SelectedRowsChanged.
        ''' </summary>
        Private WithEvents mySelectedRows As New SelectedRowCollection(Me)

        ''' <summary>This event is fired, if a mouse-down event happend in the area of a row.</summary>

        Protected Overridable Sub LMouseDownAtRow(ByVal e As RowMouseEventArgs)
            ' Focus moves on mouse down, but selection changes only on mouse up in LMouseUpAtRow.
            ' That method checks that the released row is the focused one, so pressing on one row
            ' and releasing on another leaves the selection unchanged.
            e.Row.NotifyMouseDownEvent(e.MouseInfo)

            FocusedRow = e.Row
            'locate cell
            Dim lCell As Cells.AbstractCell = e.Row.GetCellAtLocation(e.MouseInfo.Location)
            If Not lCell Is Nothing Then
                LMouseDownAtCell(New CellMouseEventargs(lCell, e.MouseInfo))
            End If
            RaiseEvent RowMouseDown(Me, e)
        End Sub
        ''' <summary>This event is fired if a left mouse down event happend above a cell.</summary>

        Protected Overridable Sub LMouseDownAtCell(ByVal e As CellMouseEventargs)
            ' The cell reacts first and grid subscribers are notified afterwards, so handlers see
            ' the cell's updated state.
            e.Cell.OnMouseDown(e)
            RaiseEvent CellMouseDown(Me, e)
        End Sub

        ''' <summary>
        ''' Tritt ein, wenn eine Reihe hinzugefügt wurde.
        ''' </summary>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Protected Overridable Sub OnRowAdded(ByVal e As FastRowEventArgs)
            ' The scrollbar update is skipped during BeginUpdate because EndUpdate recomputes it
            ' once. FastRowCollection also skips this call while updating.
            If Not (IsUpdating) Then
                UpdateVerticalScrollbar()
                Invalidate()
            End If
        End Sub

        Protected Overridable Sub OnColumnAdded(ByVal e As FastColumnEventArgs)
            ' Unlike rows, ColumnAdded is raised even during an update; only the scrollbar and
            ' repaint work is skipped.
            If Not (IsUpdating) Then
                UpdateHorizontalScrollbar()
                Invalidate()
            End If
            RaiseEvent ColumnAdded(Me, e)
        End Sub


        Private Sub LMouseDownInGridArea(ByVal e As System.Windows.Forms.MouseEventArgs)

            ' A press in the grid area but below the last row cancels any pending drag.
            Dim row As Rows.FastRow = GetRowAtPoint(e.Location)
            If row Is Nothing Then
                DragBox = Rectangle.Empty
                Return
            End If
            If row.SubRows.Count > 0 Then
                ' A press on the expander icon only toggles the node and returns, so it neither
                ' moves focus nor prepares a drag.
                If row.ExpanderIconBounds.Contains(e.Location) = True Then
                    row.Expanded = Not row.Expanded
                    Exit Sub
                End If
            End If
            LMouseDownAtRow(New RowMouseEventArgs(row, e))
            If e.Button = MouseButtons.Left Then
                ' A drag box is prepared only for a row that is already selected and allows
                ' dragging. A first press on an unselected row just selects it on mouse up, and a
                ' second press can start dragging.
                If row.AllowDrag AndAlso row.IsSelected Then
                    Dim DragSize As Size = SystemInformation.DragSize
                    ' The box is centred on the press point. Example: a 4x4 system drag size at
                    ' (50,60) gives the rectangle (48,58,4,4), and moving outside it starts the
                    ' drag in OnMouseMove.
                    DragBox = New Rectangle _
                        (New Point _
                           (e.X - DragSize.Width \ 2, e.Y - DragSize.Height \ 2), DragSize)
                    mElement = row

                End If
            End If
        End Sub

        Protected Overridable Sub LMouseUpAtRow(ByVal e As RowMouseEventArgs)
            e.Row.OnMouseUp(e.MouseInfo)
            If FocusedRow Is e.Row Then
                ' Ctrl toggles the row, Shift selects the range from the last selected row to this
                ' one, and a plain click selects only this row, which also makes it the focused
                ' row.
                If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                    If e.Row.IsSelected Then
                        SelectedRows.Remove(e.Row)
                    Else
                        SelectedRows.Add(e.Row)
                    End If
                ElseIf (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
                    SelectedRows.DoShiftSelectionOn(e.Row)
                Else
                    SelectedRows.SetSingleSelectionOn(e.Row)
                End If
            End If
            'locate cell
            Dim lCell As Cells.AbstractCell = e.Row.GetCellAtLocation(e.MouseInfo.Location)
            If Not lCell Is Nothing Then
                LMouseUpAtCell(New CellMouseEventargs(lCell, e.MouseInfo))
            End If
            RaiseEvent RowMouseUp(Me, e)
        End Sub

        Protected Overridable Sub LMouseUpAtCell(ByVal e As CellMouseEventargs)
            e.Cell.OnMouseUp(e)
            RaiseEvent CellMouseUp(Me, e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
            ' Releasing the button ends any active resize; the RowResizing setter also clears the
            ' row candidate and restores the cursor.
            If mResizeColumnCanditate IsNot Nothing Then ColumnResizing = False
            If mResizeRowCanditate IsNot Nothing Then RowResizing = False
            DragBox = Rectangle.Empty
            mElement = Nothing

            If ((e.Button And MouseButtons.Left) = MouseButtons.Left) AndAlso GridAreaContains(e.Location) Then
                Dim row As FastRow = GetRowAtPoint(e.Location)
                If row IsNot Nothing Then
                    If row.SubRows.Count > 0 Then
                        ' Releases on the expander icon are ignored, matching the mouse-down path
                        ' that already toggled the node.
                        If row.ExpanderIconBounds.Contains(e.Location) Then
                            Exit Sub
                        End If
                    End If
                    LMouseUpAtRow(New RowMouseEventArgs(row, e))
                Else
                    ' A left release in the grid area below all rows clears the selection.
                    SelectedRows.Clear()
                End If
            End If
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
            CloseAllTextEditors()
            ' Scrolls by the raw wheel delta in pixels, which is usually 120 per notch. Example:
            ' with Maximum 200, LargeChange 126 and Value 50, a notch down gives min(74, 170) =
            ' 74. Scrolling up is clamped at 0, and scrolling down happens only while the bar is
            ' visible.
            If e.Delta > 0 Then
                VerticalScrollbar.Value = Math.Max(0, VerticalScrollbar.Value - e.Delta)
            ElseIf e.Delta < 0 AndAlso VerticalScrollbar.Visible Then
                VerticalScrollbar.Value = Math.Min(VerticalScrollbar.Maximum - VerticalScrollbar.LargeChange, VerticalScrollbar.Value - e.Delta)
            End If
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            ' The base handler runs first, then the double click is passed down to the row and to
            ' the cell under the pointer.
            Dim lRow As Rows.FastRow = GetRowAtPoint(e.Location)
            If lRow IsNot Nothing Then
                OnRowMouseDoubleClick(New RowMouseEventArgs(lRow, e))
            End If
        End Sub

        Protected Overridable Sub OnRowMouseDoubleClick(ByVal e As RowMouseEventArgs)
            'Zell-Localisierung
            For Each lCell As Cells.AbstractCell In e.Row.Cells
                If lCell.Bounds.Contains(e.MouseInfo.Location) Then

                    OnCellMouseDoubleClick(New CellMouseEventargs(lCell, e.MouseInfo))
                    Exit For
                End If
            Next
            e.Row.NotifyMouseDoubleClickEvent(e.MouseInfo)
            RaiseEvent RowMouseDoubleClick(Me, e)
        End Sub

        Protected Overridable Sub OnCellMouseDoubleClick(ByVal e As CellMouseEventargs)
            e.Cell.OnMouseDoubleClick(e)
            RaiseEvent CellMouseDoubleClick(Me, e)
        End Sub

        Protected Overridable Sub OnItemDrag(ByVal e As System.Windows.Forms.ItemDragEventArgs)
            RaiseEvent ItemDrag(Me, e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
            MyBase.OnMouseLeave(e)
            ' Leaving the control removes the hot highlight from both row and column, because no
            ' further move will arrive to clear it.
            HotRow = Nothing
            HotColumn = Nothing
        End Sub


        Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
            MyBase.OnLeave(e)
            ' Focus changes repaint the grid so that selection and focus appearance, which can
            ' depend on whether the control has focus, is updated.
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub


        Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
            MyBase.OnEnter(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
            MyBase.OnKeyDown(e)
            ' Keys act only on a row that is both focused and selected. F2 opens the editor
            ' without starting text, and letter or digit keys open it seeded with that character.
            Dim lRow As Rows.FastRow = SelectedAndFocusedRow
            If lRow IsNot Nothing Then
                If e.KeyCode = Keys.F2 Then
                    lRow.StartEditor(Nothing)
                ElseIf e.Control And e.KeyCode = Keys.V Then
                    Utils.ExcelDataPaste.PasteExcelData(Me)
                ElseIf Char.IsLetterOrDigit(ChrW(e.KeyValue)) Then
                    ' KeyValue is the virtual key code, so pressing the A key gives code 65 and
                    ' seeds the editor with an upper-case "A".
                    lRow.StartEditor(CStr(ChrW(e.KeyValue)))
                End If
            End If
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
            MyBase.OnLoad(e)
            ' On load the first column is placed right after the row header and the others are
            ' chained after it, because layout done earlier may have used a different header
            ' setting.
            If Columns.Count > 0 Then
                Columns(0).X = RowHeaderWidth
                Columns.UpdateBoundsOfItems(1)
                Invalidate()
            End If
        End Sub


        Private Sub CloseAllTextEditors()
            ' The loop runs backwards because CloseTextEditor removes the editor from this list.
            ' An editor whose AfterCellTextEdit is cancelled returns early and stays open and in
            ' the list.
            For index As Integer = mFastTextEditors.Count - 1 To 0 Step -1
                CloseTextEditor(mFastTextEditors(index), False, True)
            Next
        End Sub

        <Browsable(False)> _
        Public ReadOnly Property SelectionManager() As Bridalio.Windows.Forms.Selection.SelectionManager
            Get
                ' Created once in the constructor with this grid as owner; the property only
                ' exposes it.
                Return _selectionManager
            End Get
        End Property
        Private _selectionManager As Bridalio.Windows.Forms.Selection.SelectionManager

        ''' <summary>
        ''' Backing field of FullHeaderBars; True makes header bars fill the space after the last
        ''' column and below the last row.
        ''' </summary>
        Private mFillRemainingHeaderPlace As Boolean = True

        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread, so its handler can open editors directly.
        ''' </summary>
        Private WithEvents EditorTimer As New Timer


        ''' <summary>
        ''' Only data stored under the full type name of SelectedRowCollection is recognised, which
        ''' is the format DoDragDrop(SelectedRows) produces. Any other payload, such as files or
        ''' text, returns Nothing and is refused in OnDragOver.
        ''' </summary>
        Protected Overridable Function GetDropData(ByVal aDataContainer As IDataObject) As BxGridDropData
            Dim lResult As BxGridDropData = Nothing
            Dim lRowsType As Type = GetType(SelectedRowCollection)
            If aDataContainer.GetDataPresent(lRowsType.FullName) Then
                Dim lDraggedRows As SelectedRowCollection = DirectCast(aDataContainer.GetData(lRowsType.FullName), SelectedRowCollection)
                lResult = New BxGridDropData(lDraggedRows)
            End If
            Return lResult
        End Function

        Private Function GetDropPosition(ByVal aGridPosition As System.Drawing.Point) As BxGridDropInfo
            ' By default the drop goes into the grid's top-level rows. The position is read again
            ' from the current mouse position instead of the parameter.
            Dim lResult As New BxGridDropInfo(Rows)
            Dim lPosition As Point = PointToClient(MousePosition)
            Dim lRow As Rows.FastRow = GetRowAtPoint(lPosition)


            If Not lRow Is Nothing Then
                Dim lPositionOnRow As System.Drawing.Point = lRow.PointToElement(lPosition)

                ' Within a row that allows it, the top 5 pixels mean before the row, the bottom 5
                ' pixels mean after it, and the middle means into its subrows if allowed. Example
                ' for height 20: Y=3 is before, Y=17 is after (17 > 15), and Y=10 is into the
                ' subrows.
                If lRow.AllowsDropBeforeOrBehindMe Then
                    If lPositionOnRow.Y < 5 Then
                        lResult = New BxGridDropInfo(lRow.OwnerList, lRow)
                    ElseIf lPositionOnRow.Y > (lRow.Height - 5) Then
                        lResult = New BxGridDropInfo(lRow.OwnerList, lRow, True)
                    ElseIf lRow.AllowsDropToSubrows Then
                        lResult = New BxGridDropInfo(lRow.SubRows)
                    End If
                Else
                    ' Rows that do not accept siblings around them always take the drop as
                    ' children.
                    lResult = New BxGridDropInfo(lRow.SubRows)
                End If
            End If
            Return lResult
        End Function


        Protected Overrides Sub OnDragOver(ByVal e As System.Windows.Forms.DragEventArgs)
            ' Switching Mode raises GridModeChanged and repaints, so the grid can show its drag
            ' state.
            Mode = BxGridMode.DragOver
            e.Data.GetFormats()
            Dim lData As BxGridDropData = GetDropData(e.Data)
            If lData Is Nothing Then
                e.Effect = DragDropEffects.None
                Exit Sub
            Else
                e.Effect = DragDropEffects.All
                If Not lData.ContainsData Then
                    e.Effect = DragDropEffects.None
                    HotRow = Nothing
                    myInsertionLine.Remove()
                End If
            End If

            Dim lGridPosition As Point = PointToClient(MousePosition)

            Dim lDropInfo As BxGridDropInfo = GetDropPosition(lGridPosition)

            ' Add-drops are refused when the target host row does not accept children, is itself
            ' being dragged, or lies inside a dragged subtree. This prevents a row from becoming
            ' its own descendant.
            Select Case lDropInfo.DropKind
                Case FastRowDropKind.AddDrop
                    myInsertionLine.Remove()
                    If lDropInfo.Collection.HostRow IsNot Nothing Then
                        If Not lDropInfo.Collection.HostRow.AllowsDropToSubrows OrElse lData.Rows.Contains(lDropInfo.Collection.HostRow) OrElse lDropInfo.Collection.HostRow.IsDecendantToAny(lData.Rows) Then
                            e.Effect = DragDropEffects.None
                            Exit Sub
                        End If
                    End If
                    e.Effect = DragDropEffects.Copy
                    HotRow = lDropInfo.Collection.HostRow
                Case FastRowDropKind.InsertationDrop
                    HotRow = Nothing
                    ' The insertion line is drawn at the reference row's bottom edge for an
                    ' after-drop, or one pixel above its top edge otherwise. It is indented past
                    ' the tree area and row header so it lines up with the cell content.
                    Dim lRefPoint As FastRow = lDropInfo.InsertationRenferencePoint
                    Dim lLocation As Point
                    If lDropInfo.AfterDrop Then
                        lLocation = lRefPoint.BottomLeftCorner
                    Else
                        lLocation = lRefPoint.Location
                        lLocation.Y -= 1
                    End If
                    lLocation.X += (lRefPoint.WidthOfTreeArea + RowHeaderWidth)
                    myInsertionLine.SetPosition(lLocation, lRefPoint.Width - lRefPoint.WidthOfTreeArea - RowHeaderWidth)
                    ' Inserting next to a dragged row or next to one of its descendants is refused
                    ' for the same reason as above.
                    If lData.Rows.Contains(lDropInfo.InsertationRenferencePoint) OrElse lDropInfo.InsertationRenferencePoint.IsDecendantToAny(lData.Rows) Then
                        e.Effect = DragDropEffects.None
                        Exit Sub
                    End If
                    e.Effect = DragDropEffects.Move
                Case Else
                    ' Any other drop kind is rejected with an exception instead of being ignored.
                    Throw New System.NotSupportedException()
            End Select
        End Sub


        Protected Overrides Sub OnDragLeave(ByVal e As EventArgs)
            MyBase.OnDragLeave(e)
            ' Leaving the control during a drag returns to normal mode, which also repaints.
            Mode = BxGridMode.Normal
        End Sub

        Protected Overridable Function FilterDroppedRowList(ByVal dropCandidateList As IList(Of Rows.FastRow)) As IList(Of Rows.FastRow)
            ' Override point for removing rows before they are moved. The base version returns the
            ' list unchanged.
            Return dropCandidateList
        End Function

        Public Function FilterTopLevelRows(ByVal inputList As IList(Of Rows.FastRow)) As IList(Of Rows.FastRow)
            ' Returns the same list it receives.
            Return inputList
        End Function

        Protected Overridable Sub OnDropped()
        End Sub

        Protected Overrides Sub OnDragDrop(ByVal e As System.Windows.Forms.DragEventArgs)
            ' Mode and the insertion line are reset first so the grid looks normal again no matter
            ' how the drop ends.
            Mode = BxGridMode.Normal
            myInsertionLine.Remove()
            Dim aDrop As Point = PointToClient(MousePosition)
            Dim lDropInfo As BxGridDropInfo = GetDropPosition(aDrop)
            If Not lDropInfo Is Nothing Then

                Dim data As BxGridDropData = GetDropData(e.Data)
                If data.ContainsData Then
                    ' The dragged rows are reduced with FastRowUtilities.ToJustAncestorsList and
                    ' then passed through the overridable filter.
                    Dim parentRows As IList(Of FastRow) = FastRowUtilities.ToJustAncestorsList(data.Rows)
                    Dim dropCandidates As IList(Of FastRow) = FilterDroppedRowList(parentRows)
                    For Each row As FastRow In dropCandidates
                        If row.OwnerList IsNot Nothing Then
                            ' Every row is removed from its current list before DoDrop. The
                            ' removal sets its Grid to Nothing, so the later insertion treats it
                            ' as a fresh row instead of detaching it again.
                            row.OwnerList.Remove(row)
                        End If
                    Next


                    lDropInfo.DoDrop(dropCandidates)
                    ' Hook for subclasses, called after the rows are in their new place.
                    OnDropped()
                End If
            End If
        End Sub

        Protected Overridable Sub OnAutoDragOver(ByVal e As DragEventArgs)
            RaiseEvent AutoDragOver(Me, e)
        End Sub

        Protected Overridable Sub OnAutoDragDrop(ByVal e As DragEventArgs)
            RaiseEvent AutoDragDrop(Me, e)
        End Sub

        Protected Overridable Sub OnBeforeConvertTextToRow(ByVal e As ConvertTextDropToRowEventArgs)
            RaiseEvent BeforeConvertTextToRow(Me, e)
        End Sub

        Private mResizeRowCanditate As Rows.FastRow
        ''' <summary>
        ''' Editors that are open now. CloseAllTextEditors closes them in reverse order, and
        ''' CloseTextEditor removes each one after disposing it.
        ''' </summary>
        Friend mFastTextEditors As New ObjectModel.Collection(Of ICellEditor)


        ''' <summary>
        ''' Used to initialize the Cell text edit mode.
        ''' </summary>
        ''' <param name="e"></param>
        ''' <remarks>If a cell is selected and the user enters an ASCII character on keyboard, this method is called
        ''' with the passed cell.</remarks>
        Friend Overridable Sub OnStartTextEditorTimer(ByVal e As Bridalio.Windows.Forms.Cells.FastTextCell)
            ' do not disturb associated editor if cell is read only
            If e.Readonly Then
                Exit Sub
            End If
            Dim integerCell As FastIntegerCell = TryCast(e, FastIntegerCell)
            ' An integer cell gets a text editor only when its Base is not Binary and its WordLength is
            ' not Bit. Every other writable text cell qualifies.
            If integerCell Is Nothing OrElse (integerCell.Base <> [Shared].BxTypes.BxNumberBase.Binary AndAlso integerCell.WordLength <> FastIntegerCell.WordDataLength.Bit) Then
                Dim args As New Bridalio.Windows.Forms.Cells.CellTextEventArgs(e, e.Text)
                RaiseEvent BeforeCellTextEdit(Me, args)
                If args.Cancel Then
                    Exit Sub
                End If
                ' The editor opens 500 ms later. A mouse press before then stops the timer, so a
                ' quick second click such as a double click does not open an editor. Starting the
                ' timer again restarts the countdown for the newest cell.
                mCellWithEditorWish = e
                EditorTimer.Interval = 500
                EditorTimer.Start()
            End If
        End Sub


        Private Sub EditorTimerCountdownComplete(ByVal sender As Object, ByVal e As EventArgs) Handles EditorTimer.Tick
            ' The timer is stopped first so it fires only once per request, then the remembered
            ' cell gets an editor without starting text.
            EditorTimer.Stop()
            ShowEditor(mCellWithEditorWish, Nothing)
        End Sub

        ''' <summary>
        ''' Used to start a cell text editing.
        ''' </summary>
        ''' <param name="cell"></param>
        ''' <remarks>If you find the need to call this method outside of the OnStartTextEditorTimer() method, you can identify that
        ''' you need to adapt that routine.</remarks>
        Friend Sub ShowEditor(ByVal cell As Cells.AbstractCell, Optional ByVal text As String = Nothing)
            Dim myFastCell As FastTextCell = TryCast(cell, FastTextCell)
            ' Non-text cells and read-only cells get only the Selected state bit instead of an
            ' editor.
            If myFastCell Is Nothing OrElse cell.Readonly Then
                cell.State = cell.State Or BxState.Selected
                Exit Sub
            End If
            ' The starting text is stored in a grid field before Edit runs, so it can be read
            ' during editing; Nothing means no seed character.
            EditStartingText = text
            myFastCell.Edit()
        End Sub

        Friend EditStartingText As String = ""

        Friend Overridable Sub CloseTextEditor(ByVal editor As ICellEditor, ByVal ShowSelectedRow As Boolean, ByVal apply As Boolean)
            ' An editor without an edited cell is only removed, disposed and dropped from the
            ' list.
            If editor.EditedCell Is Nothing Then
                Controls.Remove(editor)
            Else
                Dim row As Rows.FastRow = editor.EditedCell.Row
                If apply Then
                    ' With apply set, AfterCellTextEdit can cancel. The method then returns at
                    ' once and the editor stays open and listed. Otherwise the value is written
                    ' and CellTextEditFinished reports the cell's resulting text.
                    Dim args As New Bridalio.Windows.Forms.Cells.CellTextEventArgs(editor.EditedCell, CStr(editor.Value))
                    RaiseEvent AfterCellTextEdit(Me, args)
                    If args.Cancel Then
                        Exit Sub
                    End If
                    args.Cell.SetValue(args.Value)
                    OnCellEditFinished(New Bridalio.Windows.Forms.Cells.CellTextEventArgs(args.Cell, args.Cell.Text))
                End If
                Controls.Remove(editor)
            End If
            ' The editor is disposed after being removed from Controls and before being dropped
            ' from the list, so no open editor remains in either place.
            editor.Dispose()
            mFastTextEditors.Remove(editor)

        End Sub


        Friend Overridable Sub OnCellEditFinished(ByVal e As Bridalio.Windows.Forms.Cells.CellTextEventArgs)
            ' Only the edited cell's rectangle is repainted, not the whole grid.
            Invalidate(e.Cell.Bounds)
            RaiseEvent CellTextEditFinished(Me, e)
        End Sub

        ''' <summary>
        ''' Keeps each column's X chained to its predecessor and keeps the previous/next links
        ''' between neighbours, which resizing and hover detection use.
        ''' </summary>
        Public Class FastColumnCollection
            Inherits ObjectModel.Collection(Of FastColumn)

            Private mOwnerGrid As FastGrid
            Public Sub New(ByVal ownerGrid As FastGrid)
                mOwnerGrid = ownerGrid
            End Sub

            Public Sub AddRange(ByVal ParamArray columns() As FastColumn)
                ' Each column goes through InsertItem, so every one triggers a bounds pass, a
                ' scrollbar update and a draw.
                For Each lColumn As FastColumn In columns
                    MyBase.Add(lColumn)
                Next
            End Sub

            Public Overloads Sub Add()
                MyBase.Add(New FastColumn)
            End Sub

            Public Overloads Sub Add(ByVal aTitle As String, ByVal aColumnWidth As Integer)
                MyBase.Add(New FastColumn(aTitle, aColumnWidth))
            End Sub

            Public Sub SetWidths(ByVal ParamArray widths() As Integer)
                ' Passing fewer widths than columns is allowed and the remaining columns keep
                ' their widths; passing more throws. Example: three columns with SetWidths(50, 80)
                ' change the first two and then reposition all of them.
                If widths.Length > Count Then
                    Throw New ArgumentOutOfRangeException("widths")
                End If
                For i As Integer = 0 To widths.GetUpperBound(0)
                    Me(i).Width = widths(i)
                Next
                UpdateBoundsOfItems(0)
            End Sub

            Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As FastColumn)
                ' Order matters: positions are fixed and neighbours linked before the grid is
                ' notified, so OnColumnAdded and the scrollbar update see the final layout.
                MyBase.InsertItem(index, item)
                UpdateBoundsOfItems(index)
                UpdatePrevAndNextColumnReferences(index)
                item.Grid = mOwnerGrid
                mOwnerGrid.OnColumnAdded(New FastColumnEventArgs(item))
                mOwnerGrid.UpdateHorizontalScrollbar()
                item.Draw()
            End Sub

            Protected Overrides Sub RemoveItem(ByVal index As Integer)
                ' Header drawing is done immediately through the window's Graphics rather than by
                ' invalidating.
                MyBase.RemoveItem(index)
                mOwnerGrid.DrawColumns()
            End Sub

            Protected Overrides Sub ClearItems()
                MyBase.ClearItems()
                mOwnerGrid.DrawColumns()
            End Sub

            ''' Bounds neu setzen
            Public Sub UpdateBoundsOfItems(ByVal index As Integer)
                ' The first column always starts at the row-header width minus the horizontal
                ' scroll value, and each later column starts where its predecessor ends. Example:
                ' header 20, scroll 30, widths 100 and 80 give X = -10, 90 and 170.
                If Count > 0 Then
                    Me(0).X = mOwnerGrid.RowHeaderWidth - mOwnerGrid.HorizontalScrollbar.Value
                End If
                ' Beginning with index one, adapt all columns to the position of their predecessor
                For i As Integer = Math.Max(index, 1) To Count - 1
                    Dim j As Integer = i - 1
                    Me(i).X = Me(j).X + Me(j).Width
                Next
                If Not mOwnerGrid Is Nothing Then
                    mOwnerGrid.UpdateHorizontalScrollbar()
                End If
            End Sub

            Private Sub UpdatePrevAndNextColumnReferences(ByVal index As Integer)
                ' Links the inserted column with the columns now before and after it, in both
                ' directions.
                If index > 0 Then
                    Me(index - 1)._nextColumn = Me(index)
                    Me(index)._previousColumn = Me(index - 1)
                End If
                If index < Count - 1 Then
                    Me(index + 1)._previousColumn = Me(index)
                    Me(index)._nextColumn = Me(index + 1)
                End If
            End Sub

        End Class

        ''' <summary>
        ''' Keeps each row's Selected state bit in step with membership, so rows draw as selected
        ''' exactly while they are in this collection.
        ''' </summary>
        Public Class SelectedRowCollection
            Inherits Bridalio.Shared.Collections.BxGenericCollectionWithChangeEvent(Of FastRow)

            Private myGrid As FastGrid
            Public Sub SetSingleSelectionOn(ByVal theSelectedRow As Rows.FastRow)
                ' Clearing first removes the Selected bit from every old row. Passing Nothing
                ' clears the selection and removes focus.
                Clear()
                myGrid.FocusedRow = theSelectedRow
                If Not theSelectedRow Is Nothing Then
                    Add(theSelectedRow)
                End If
            End Sub

            Private Function GetShiftClickRows(ByVal theEndRow As Rows.FastRow) As List(Of Rows.FastRow)
                Dim lResult As New List(Of Rows.FastRow)
                Dim lCurrentRow As Rows.FastRow = Nothing

                ' The range anchor is the most recently added selected row, or the first grid row
                ' when nothing is selected.
                If Count > 0 Then
                    lCurrentRow = Me(Count - 1)
                ElseIf myGrid.Rows.Count > 0 Then
                    lCurrentRow = myGrid.Rows(0)
                End If

                ' Walks visible rows in the direction of the clicked row and includes both ends.
                ' Example: anchor at row 2 and a click on row 5 give rows 2, 3, 4 and 5. If the
                ' end is never met, the list runs to the end of the visible chain.
                Dim lGoDown As Boolean = theEndRow.IsBelowTo(lCurrentRow)
                Dim lEndFound As Boolean
                While (Not lEndFound) AndAlso (Not lCurrentRow Is Nothing)
                    lResult.Add(lCurrentRow)
                    If lCurrentRow Is theEndRow Then
                        lEndFound = True
                        Exit While
                    ElseIf lGoDown Then
                        lCurrentRow = lCurrentRow.NextVisibleRow
                    Else
                        lCurrentRow = lCurrentRow.PreviousVisibleRow
                    End If
                End While
                Return lResult
            End Function

            Public Sub DoShiftSelectionOn(ByVal theSelectedRow As Rows.FastRow)
                If theSelectedRow Is Nothing Then
                    Throw New ArgumentNullException("theSelectedRow")
                End If
                ' The range is computed before Clear because the anchor is read from the current
                ' selection.
                Dim lNewRows As List(Of Rows.FastRow) = GetShiftClickRows(theSelectedRow)

                Clear()
                For Each lRow As Rows.FastRow In lNewRows
                    Add(lRow)
                Next
            End Sub

            Public Sub New(ByVal theOwnerGrid As FastGrid)
                myGrid = theOwnerGrid
            End Sub

            Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As FastRow)
                ' Duplicates are ignored silently, and a row from another grid throws. The
                ' Selected bit is set before the row is stored.
                If Not Contains(item) Then
                    If item.Grid IsNot myGrid Then
                        Throw New NotSupportedException("unable to select Rows from a different Grid")
                    End If
                    item.AddState(BxState.Selected)
                    MyBase.InsertItem(index, item)
                End If
            End Sub

            Protected Overrides Sub RemoveItem(ByVal index As Integer)
                ' The Selected bit is removed while the row is still reachable by index, before
                ' the base removal.
                Me(index).RemoveState(BxState.Selected)
                MyBase.RemoveItem(index)
            End Sub

            Protected Overrides Sub ClearItems()
                ' Every row loses its Selected bit before the list is emptied, so no row keeps a
                ' stale selection look.
                For Each lRow As Rows.FastRow In Me
                    lRow.RemoveState(BxState.Selected)
                Next
                MyBase.ClearItems()
            End Sub

        End Class

        ''' <summary>
        ''' Works like the row selection but for cells: Selected is OR-ed into a cell's State on
        ''' insert and masked out on removal, and duplicates are ignored.
        ''' </summary>
        Public Class SelectedCellsCollection
            Inherits ObjectModel.Collection(Of Cells.AbstractCell)
            Private mGrid As FastGrid
            Public Sub New(ByVal owner As FastGrid)
                mGrid = owner
            End Sub

            Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Bridalio.Windows.Forms.Cells.AbstractCell)
                If Items.Contains(item) Then
                    Exit Sub
                End If
                item.State = item.State Or BxState.Selected
                MyBase.InsertItem(index, item)
            End Sub

            Protected Overrides Sub RemoveItem(ByVal index As Integer)
                Me(index).State = Me(index).State And (Not BxState.Selected)
                MyBase.RemoveItem(index)
            End Sub

            Protected Overrides Sub ClearItems()
                For Each lCell As Cells.AbstractCell In Items
                    lCell.State = lCell.State And (Not BxState.Selected)
                Next
                MyBase.ClearItems()
            End Sub


            Public Sub RemoveAllWithoutMe(ByVal row As FastRow)
                ' The loop runs backwards because removal shifts later items. Passing Nothing
                ' removes every cell, and otherwise only cells belonging to the given row stay
                ' selected.
                For i As Integer = Items.Count - 1 To 0 Step -1
                    If row Is Nothing OrElse Not row.Cells.Contains(Me(i)) Then
                        RemoveItem(i)
                    End If
                Next
            End Sub
        End Class

        ''' <summary>
        ''' Holds one level of sibling rows, either the grid's top rows or one row's SubRows. It
        ''' keeps their next/previous links, their grid and host row references, and relays cell
        ''' changes from its rows.
        ''' </summary>
        Public Class FastRowCollection
            Inherits ObjectModel.Collection(Of FastRow)

            Public Event CellInRowChanged(ByVal row As FastRow, ByVal cell As Cells.AbstractCell)

            Private mySortableFlag As Boolean = True
            Private myParentRow As Rows.FastRow
            Private myGrid As FastGrid

            Public Overloads Sub Add()
                MyBase.Add(New FastRow())
            End Sub
            Public Sub AddPlainTextRow(ByVal ParamArray values() As String)
                ' Creates one text cell per value in the order given; no values give a row without
                ' cells.
                Dim lNewRow As New FastRow()
                For Each lValue As String In values
                    Dim lNewCell As New Bridalio.Windows.Forms.Cells.FastTextCell(lValue)
                    lNewRow.Cells.Add(lNewCell)
                Next
                MyBase.Add(lNewRow)
            End Sub
            Public Overloads Sub Add(ByVal value As String, ByVal imageIndex As Integer)
                Dim lRow As New FastRow
                Dim lCell As New Bridalio.Windows.Forms.Cells.FastTextCell(value)
                lCell.ImageIndex = imageIndex
                lRow.Cells.Add(lCell)
                MyBase.Add(lRow)
            End Sub


            Public Overloads Sub Add(ByVal value As String, ByVal aImageKey As String)
                Dim lRow As New FastRow
                Dim lCell As New Bridalio.Windows.Forms.Cells.FastTextCell(value)
                lCell.ImageKey = aImageKey
                lRow.Cells.Add(lCell)
                MyBase.Add(lRow)
            End Sub


            ''' <summary>
            ''' When False, Sort on this collection does nothing. A parent's Sort still calls Sort
            ''' on these subrows, which then returns early.
            ''' </summary>
            Public Property Sortable() As Boolean
                <System.Diagnostics.DebuggerStepThrough()> Get
                    Return mySortableFlag
                End Get
                <System.Diagnostics.DebuggerStepThrough()> Set(ByVal value As Boolean)
                    mySortableFlag = value
                End Set
            End Property

            Public Sub New()
            End Sub


            ''' <summary>
            ''' Setting the host row reassigns ParentRow on every row already in the collection, so
            ''' existing rows follow the new parent.
            ''' </summary>
            Public Property HostRow() As FastRow
                Get
                    Return myParentRow
                End Get

                Friend Set(ByVal value As FastRow)
                    If myParentRow Is value Then
                        Exit Property
                    End If
                    myParentRow = value
                    For Each row As FastRow In Me
                        row.ParentRow = HostRow
                    Next
                End Set
            End Property

            Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Rows.FastRow)
                If item Is Nothing Then
                    Throw New ArgumentNullException("item")

                End If
                ' A row that already belongs to a grid is first removed from its old list. If it
                ' sits in this list at or before the target index, the index drops by one because
                ' the removal shifts later rows left. Example: moving the row at index 1 to index
                ' 3 inserts it at index 2.
                If Not item.Grid Is Nothing Then
                    If Contains(item) AndAlso (IndexOf(item) <= index) Then
                        index -= 1
                    End If
                    If Not item.ParentRow Is Nothing Then
                        item.ParentRow.SubRows.Remove(item)
                    Else
                        item.Grid.Rows.Remove(item)
                    End If
                End If
                ' The row is adopted, linked to its neighbours, given the host row as parent, and
                ' subscribed to for cell changes. The grid is notified only outside an update.
                item.Grid = myGrid
                MyBase.InsertItem(index, item)
                UpdatePrevAndNextColumnReferences(index)
                item.ParentRow = myParentRow
                If myParentRow IsNot Nothing Then
                    myParentRow.Draw()
                End If
                AddHandler item.RowCellChanged, AddressOf RowCellChanged

                If myGrid IsNot Nothing AndAlso (Not myGrid.IsUpdating) Then
                    myGrid.OnRowAdded(New FastRowEventArgs(item))
                End If
            End Sub


            Protected Overrides Sub ClearItems()
                ' Cell-change handlers are detached before the list is emptied so cleared rows no
                ' longer report to this collection.
                For Each lRow As Rows.FastRow In Me
                    RemoveHandler lRow.RowCellChanged, AddressOf RowCellChanged
                Next
                MyBase.ClearItems()
                If Not myGrid Is Nothing Then
                    myGrid.Invalidate()
                End If
            End Sub

            Protected Overrides Sub RemoveItem(ByVal index As Integer)
                ' The removed row is fully detached: no grid, no parent, no links and no handler.
                ' Then the two neighbours that now meet at the index are linked. Example: removing
                ' B from A, B, C links A and C in both directions.
                Items(index).Grid = Nothing
                Items(index).SetNextRow(Nothing)
                Items(index).ParentRow = Nothing
                Items(index).SetPreviousRow(Nothing)
                RemoveHandler Me(index).RowCellChanged, AddressOf RowCellChanged
                MyBase.RemoveItem(index)
                If index - 1 < Count AndAlso index - 1 >= 0 Then
                    If index < Count Then
                        Items(index - 1).SetNextRow(Items(index))
                    Else
                        Items(index - 1).SetNextRow(Nothing)
                    End If
                End If
                If index < Count Then
                    If index - 1 >= 0 Then
                        Items(index).SetPreviousRow(Items(index - 1))
                    Else
                        Items(index).SetPreviousRow(Nothing)
                    End If
                End If
                myGrid.Invalidate()
            End Sub

            Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As FastRow)
                ' The handler moves from the replaced row to the new one so only rows in the list
                ' report cell changes.
                RemoveHandler Me(index).RowCellChanged, AddressOf RowCellChanged
                MyBase.SetItem(index, item)
                AddHandler item.RowCellChanged, AddressOf RowCellChanged
            End Sub
            Private Sub UpdatePrevAndNextColumnReferences(ByVal index As Integer)
                ' The first row always gets Nothing as previous and the last row Nothing as next,
                ' so the visible-row walks end at the list edges.
                If index > 0 Then
                    Me(index - 1).SetNextRow(Me(index))
                    Me(index).SetPreviousRow(Me(index - 1))
                Else
                    Me(index).SetPreviousRow(Nothing)
                End If
                If index + 1 < Count Then
                    Me(index + 1).SetPreviousRow(Me(index))
                    Me(index).SetNextRow(Me(index + 1))
                Else
                    Me(index).SetNextRow(Nothing)
                End If

            End Sub

            Public Function GetFastRowIterator() As IEnumerator(Of Rows.FastRow)
                Return New Rows.FastRowIterator(Me)
            End Function

            Friend Sub SetOwnerGrid(ByVal aGrid As FastGrid)
                ' Adopting the grid also sets ParentRow on existing rows to this collection's host
                ' row.
                myGrid = aGrid
                If Count > 0 Then
                    For Each lRow As Rows.FastRow In Me
                        lRow.ParentRow = Me.myParentRow
                    Next
                End If
            End Sub

            ''' <summary>
            ''' Dabei wird der View neu aufgebaut und der Treestatus der einzelnen Reihen bleibt bestehen.
            ''' </summary>
            Public Sub Sort()
                ' Each row's sort key comes from the cell in the sorted column: an integer cell's
                ' Value, a text cell's Text, or any other cell's Text. Rows without that column
                ' get Nothing, which the default comparer orders first. Keys of different types in
                ' one column make Array.Sort throw InvalidOperationException.
                If myGrid Is Nothing Then
                    Exit Sub
                End If
                Dim columnIndex As Integer = myGrid.SortedColumnIndex
                If columnIndex < 0 OrElse Not Sortable Then
                    Exit Sub
                End If
                Dim lRowArray(Count - 1) As Rows.FastRow
                Dim lItemsArray(Count - 1) As Object
                For i As Integer = 0 To lRowArray.GetUpperBound(0)
                    lRowArray(i) = Me(i)
                    If Me(i).Cells.Count > 0 AndAlso Me(i).Cells.Count > columnIndex Then
                        Dim myFastCell As Bridalio.Windows.Forms.Cells.FastIntegerCell = TryCast(Me(i).Cells(columnIndex), Bridalio.Windows.Forms.Cells.FastIntegerCell)
                        If Not myFastCell Is Nothing Then
                            lItemsArray(i) = myFastCell.Value
                        Else
                            Dim myTextCell As Bridalio.Windows.Forms.Cells.FastTextCell = TryCast(Me(i).Cells(columnIndex), Bridalio.Windows.Forms.Cells.FastTextCell)
                            If Not myTextCell Is Nothing Then
                                lItemsArray(i) = myTextCell.Text
                            Else
                                lItemsArray(i) = Me(i).Cells(columnIndex).Text
                            End If

                        End If
                    End If
                Next

                'Unterreihen der Zeile anwenden
                For i As Integer = 0 To lRowArray.GetUpperBound(0)
                    ' Subrows are sorted first, recursively, so the whole tree follows the same
                    ' column and order.
                    Me(i).SubRows.Sort()
                Next

                ' Array.Sort reorders the rows together with their keys. It is not a stable sort,
                ' so rows with equal keys may change their relative order.
                Array.Sort(lItemsArray, lRowArray)

                ' Descending order is produced by reversing the ascending result.
                If myGrid.SortingOrder = SortOrder.Descending Then
                    Array.Reverse(lRowArray)
                End If
                ' The rows are removed and added again in sorted order. InsertItem rebuilds the
                ' neighbour links and handlers, and because the same row objects are added back,
                ' their expanded state is kept.
                Me.Clear()
                For i As Integer = 0 To lRowArray.GetUpperBound(0)
                    MyBase.Add(lRowArray(i))
                Next


            End Sub

            Public Sub ForEach(ByVal action As System.Action(Of Rows.FastRow), ByVal recursive As Boolean)
                ' With recursion a row's subrows are visited before the row itself. Example: a
                ' tree A with children B and C yields B, C, A.
                For Each row As Rows.FastRow In Me
                    If recursive Then
                        row.SubRows.ForEach(action, recursive)
                    End If
                    action.Invoke(row)
                Next
            End Sub

            Public Sub ForEach(Of T)(ByVal action As System.Action(Of T), ByVal recursive As Boolean)
                For Each row As Object In Me
                    If recursive Then
                        DirectCast(row, Rows.FastRow).SubRows.ForEach(Of T)(action, recursive)
                    End If
                    ' Only rows of type T are passed to the action, but recursion runs through
                    ' every row regardless of type.
                    If TypeOf row Is T Then
                        Dim nRow As T = CType(row, T)
                        action.Invoke(nRow)
                    End If
                Next
            End Sub

            Public Function GetAllRows(Of T)(ByVal recursive As Boolean) As T()
                Dim result As New List(Of T)
                For Each row As Rows.FastRow In Me
                    If recursive Then
                        ' Builds the same children-first order as ForEach and returns it as an
                        ' array; rows of other types are skipped.
                        result.AddRange(row.SubRows.GetAllRows(Of T)(recursive))
                    End If
                    If TypeOf row Is T Then
                        Dim iResult As T = CType(CObj(row), T)
                        result.Add(iResult)

                    End If
                Next

                Return result.ToArray
            End Function

            Private Sub RowCellChanged(ByVal sender As Object, ByVal cell As Cells.AbstractCell)
                ' The sender is always the row whose handler InsertItem or SetItem attached, so
                ' the cast to FastRow holds.
                RaiseEvent CellInRowChanged(DirectCast(sender, Rows.FastRow), cell)
            End Sub

            Public Overloads Function Contains(ByVal aRow As Rows.FastRow, ByVal recursiveLookup As Boolean) As Boolean
                ' Direkter Vergleich
                If MyBase.Contains(aRow) Then
                    Return True
                End If

                ' Rekusives weitergehen ?
                If recursiveLookup Then
                    ' Depth-first search through every subtree; the first match stops it.
                    For Each row As Rows.FastRow In Me
                        If row.SubRows.Contains(aRow, recursiveLookup) Then
                            Return True
                        End If
                    Next
                End If

                Return False
            End Function


            Public Function ContainsAny(ByVal aItemList As IList(Of Rows.FastRow)) As Boolean

                ' Only direct members of this list are checked, not subrows.
                For Each row As Rows.FastRow In aItemList
                    If MyBase.Contains(row) Then
                        Return True
                    End If
                Next
                Return False
            End Function

            Public Sub ExpandAll()
                For Each row As Rows.FastRow In Me
                    ' Every row at every depth is expanded, parents before their children.
                    row.Expanded = True
                    row.SubRows.ExpandAll()
                Next
            End Sub
        End Class

        Protected Overridable Sub OnGridModeChanged()
        End Sub

        Private myGridMode As BxGridMode
        <DefaultValue(GetType(Boolean), "False"), _
         Category("Grid"), _
         Description("Soll für das Drag'n Drop Feature ""normal"" behandelt werden?")> _
        Public Property NormalDragDrop() As Boolean
            Get
                Return myNormalDragDrop
            End Get
            Set(ByVal value As Boolean)
                myNormalDragDrop = value
            End Set
        End Property
        Private myNormalDragDrop As Boolean
        <Browsable(False)> Public ReadOnly Property SelectedRows() As SelectedRowCollection
            Get
                Return mySelectedRows
            End Get
        End Property
        ''' <summary>
        ''' OnKeyDown uses this so that keys act only on a row that is both focused and selected.
        ''' </summary>
        <Browsable(False)> Public ReadOnly Property SelectedAndFocusedRow() As Rows.FastRow
            Get
                If FocusedRow IsNot Nothing AndAlso FocusedRow.IsSelected Then
                    Return FocusedRow
                End If
                Return Nothing
            End Get
        End Property

        <DefaultValue(GetType(Boolean), "False") _
            , Category("Grid")> Public Property ShowTreeLines() As Boolean
            Get
                Return myShowTreeLines
            End Get
            Set(ByVal value As Boolean)
                If value <> myShowTreeLines Then
                    myShowTreeLines = value
                    Invalidate()
                End If
            End Set
        End Property
        Private myShowTreeLines As Boolean = False
        ''' <summary>
        ''' 
        ''' </summary>
        ''' <remarks>Do NOT SET THIS PROPERTY</remarks>
        <Browsable(False)> Public Property Mode() As BxGridMode
            Get
                ' Only the control changes the mode, on drag-over, drag-leave and drop. A change
                ' calls the hook, raises GridModeChanged and repaints.
                Return myGridMode
            End Get
            Private Set(ByVal value As BxGridMode)
                If value <> myGridMode Then
                    myGridMode = value
                    OnGridModeChanged()
                    RaiseEvent GridModeChanged(Me, EventArgs.Empty)
                    Invalidate()
                End If
            End Set
        End Property

        Private myShowHorizontalGridLines As Boolean
        Private myShowVerticalGridLines As Boolean
        <Category("Grid"), DefaultValue(False)> Public Property ShowHorizontalGridLines() As Boolean
            Get
                Return myShowHorizontalGridLines
            End Get
            Set(ByVal value As Boolean)
                ' Like the other display flags, it repaints only on an actual change.
                If ShowHorizontalGridLines <> value Then
                    myShowHorizontalGridLines = value
                    Invalidate()
                End If
            End Set
        End Property

        <Category("Grid"), DefaultValue(False)> Public Property ShowVerticalGridLines() As Boolean
            Get
                Return myShowVerticalGridLines
            End Get
            Set(ByVal value As Boolean)
                If myShowVerticalGridLines <> value Then
                    myShowVerticalGridLines = value
                    Invalidate()
                End If
            End Set
        End Property
        ''' <summary>
        ''' Redeclared to give the designer a default of True, matching the value the constructor
        ''' sets.
        ''' </summary>
        <DefaultValue(True)> Public Overloads Property AllowDrop() As Boolean
            Get
                Return MyBase.AllowDrop
            End Get
            Set(ByVal value As Boolean)
                MyBase.AllowDrop = value
            End Set
        End Property
        <Browsable(False)> Public Property ShowFullGrid() As Boolean
            Get
                ' True only when both kinds of grid lines are on. Setting it writes both backing
                ' fields, so with only horizontal lines on, setting True turns both on.
                Return ShowVerticalGridLines AndAlso ShowHorizontalGridLines
            End Get
            Set(ByVal value As Boolean)
                If ShowFullGrid <> value Then
                    myShowHorizontalGridLines = value
                    myShowVerticalGridLines = value
                    Invalidate()
                End If
            End Set
        End Property
        <Browsable(False)> Public Property FocusedRow() As FastRow
            Get
                Return myFocusedRow
            End Get
            Private Set(ByVal value As FastRow)
                ' The Focused state bit moves from the old row to the new one. The hook and
                ' FocusedRowChanged run only when the row really changes.
                If Not myFocusedRow Is value Then
                    If Not myFocusedRow Is Nothing Then
                        myFocusedRow.RemoveState(BxState.Focused)
                    End If
                    myFocusedRow = value
                    If Not myFocusedRow Is Nothing Then
                        myFocusedRow.AddState(BxState.Focused)
                    End If

                    OnFocusedRowChanged()
                    RaiseEvent FocusedRowChanged(Me, EventArgs.Empty)

                End If
            End Set
        End Property
        Private myFocusedRow As FastRow
        <Category("Grid"), DefaultValue(False)> Public Property UserDragDrop() As Boolean
            Get
                Return myUserDragDrop
            End Get
            Set(ByVal value As Boolean)
                myUserDragDrop = value
            End Set
        End Property

        Private myUserDragDrop As Boolean

        <Browsable(False)> _
        Public Property XMLSerializer() As FastSerializer
            Get
                ' ReadXml and WriteXml delegate to this object, so replacing it changes how the
                ' grid is persisted.
                Return mSerializer
            End Get
            Set(ByVal value As FastSerializer)
                mSerializer = value
            End Set
        End Property
        Private mSerializer As New FastSerializer(Me)

        Private myHotRow As Rows.FastRow

        <Browsable(False)> Public Property HotRow() As Rows.FastRow
            Get
                Return myHotRow
            End Get
            Friend Set(ByVal value As Rows.FastRow)
                ' Moves the Hot state bit between rows. Assigning the current row does nothing.
                If myHotRow IsNot value Then
                    If (Not myHotRow Is Nothing) Then
                        myHotRow.RemoveState(BxState.Hot)
                    End If
                    myHotRow = value
                    If Not myHotRow Is Nothing Then
                        myHotRow.AddState(BxState.Hot)
                    End If
                End If

            End Set
        End Property
        Private myHotColumn As FastColumn

        <Browsable(False)> Public Property HotColumn() As FastColumn
            Get
                Return myHotColumn
            End Get

            Set(ByVal value As FastColumn)
                ' Same as HotRow, but the Hot bit is masked in and out of the column's State.
                If myHotColumn IsNot value Then
                    If (Not myHotColumn Is Nothing) Then
                        myHotColumn.State = (myHotColumn.State And Not BxState.Hot)
                    End If
                    myHotColumn = value
                    If Not myHotColumn Is Nothing Then
                        myHotColumn.State = myHotColumn.State Or BxState.Hot
                    End If
                End If

            End Set
        End Property
        Private WithEvents mHorizontalScrollBar As New HScrollBar
        <Browsable(False)> Public ReadOnly Property HorizontalScrollbar() As HScrollBar
            Get
                Return mHorizontalScrollBar
            End Get
        End Property
        Private Sub HorizontalScrollOriginChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mHorizontalScrollBar.ValueChanged
            ' Shifts the columns left by the scroll value. Example: header 20 and value 50 put the
            ' first column at X = -30. The RowHeaderWidth setter calls this as well to relayout.
            If Columns.Count > 0 Then
                Columns(0).X = -mHorizontalScrollBar.Value + RowHeaderWidth
                Columns.UpdateBoundsOfItems(0)
            End If
            Invalidate()
        End Sub


        Private WithEvents myVerticalScrollBar As New VScrollBar
        <Browsable(False)> Public ReadOnly Property VerticalScrollbar() As VScrollBar
            Get
                Return myVerticalScrollBar
            End Get
        End Property

        Private Sub VertikalScrollOriginChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myVerticalScrollBar.ValueChanged
            ' Only a repaint is needed because rows are positioned during drawing from the scroll
            ' value.
            Invalidate()
        End Sub

        Private myHotTracking As Boolean = False
        <DefaultValue(GetType(Boolean), "False"), Category("Grid")> _
        Public Property HotTracking() As Boolean
            Get
                Return myHotTracking
            End Get
            Set(ByVal value As Boolean)
                myHotTracking = value
            End Set
        End Property

        <Browsable(False)> Public ReadOnly Property ColumnBounds() As Rectangle
            Get
                ' The full control width by the column header height.
                Return New Rectangle(0, 0, Width, ColumnHeaderHeight)
            End Get
        End Property

        <Browsable(False)> Public ReadOnly Property RowAreaBounds() As Rectangle
            Get
                ' The area between the column header and the horizontal bar. Example: height 200,
                ' header 24 and a visible bar of 17 give a row area 159 pixels high.
                Return New Rectangle _
                (0, ColumnHeaderHeight, Width, Height - ColumnHeaderHeight - _
                    CInt(IIf(HorizontalScrollbar.Visible, HorizontalScrollbar.Height, _
                             0)))
            End Get
        End Property

        Private myRowResizing As Boolean
        Private mColumnResizing As Boolean

        <Category("Grid"), DefaultValue(False)> Public Property RowResizing() As Boolean
            Get
                Return myRowResizing
            End Get
            Set(ByVal value As Boolean)
                myRowResizing = value
                ' Ending a row resize restores the cursor and drops the candidate row.
                If Not value Then
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    mResizeRowCanditate = Nothing
                End If
            End Set
        End Property

        Private mImageList As ImageList
        <Category("Grid")> <DefaultValue(CType(Nothing, String))> Public Property ImageList() As ImageList
            Get
                Return mImageList
            End Get
            Set(ByVal value As ImageList)
                mImageList = value
            End Set
        End Property

        <Category("Grid"), DefaultValue(False)> _
        Private Property ColumnResizing() As Boolean
            Get
                Return mColumnResizing
            End Get
            Set(ByVal value As Boolean)
                mColumnResizing = value
                ' Ending a column resize restores the cursor, but the candidate column is kept
                ' until the next mouse move clears or replaces it.
                If Not value Then
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                End If
            End Set
        End Property
        Private mColumnResizeStrategy As FastResizeStrategy = FastResizeStrategy.OuterResize
        <Category("Grid"), DefaultValue(GetType(FastResizeStrategy), "OuterResize")> Public Property ColumnResizeStrategy() As FastResizeStrategy
            Get
                Return mColumnResizeStrategy
            End Get
            Set(ByVal value As FastResizeStrategy)
                mColumnResizeStrategy = value
            End Set
        End Property

        Private mUpdateing As Boolean

        <Browsable(False)> Public ReadOnly Property IsUpdating() As Boolean
            Get
                Return mUpdateing
            End Get
        End Property


        <Browsable(False)> Public ReadOnly Property ColumnHeaderHeight() As Integer
            Get
                ' With headers shown, the first column's Height is used, or 24 when there are no
                ' columns. Hidden headers give 0.
                If ShowColumnHeaders AndAlso Columns.Count > 0 AndAlso ShowColumnHeaders Then
                    Return Columns.Item(0).Height
                ElseIf ShowColumnHeaders Then
                    Return 24
                End If
                Return 0
            End Get
        End Property

        Private mRowHeaderWidth As Integer = 20
        <Category("Grid"), DefaultValue(GetType(Integer), "20"), Description("Breite der Zeilenköpfe")> _
        Public Property RowHeaderWidth() As Integer
            Get
                ' Hidden row headers give 0 here, which moves the columns to the left edge and
                ' removes the strip from width sums.
                If Not ShowRowHeaders Then
                    Return 0
                Else
                    Return mRowHeaderWidth
                End If
            End Get
            Set(ByVal value As Integer)
                ' values <= 5 are ignored
                If value > 5 Then
                    mRowHeaderWidth = value
                End If

                ' The columns are relaid out even when the value was ignored.
                HorizontalScrollOriginChanged(Me, EventArgs.Empty)
            End Set
        End Property


        Private mShowRowHeaders As Boolean = True
        <Category("Grid"), DefaultValue(GetType(Boolean), "True")> _
        Public Property FullHeaderBars() As Boolean
            Get
                Return mFillRemainingHeaderPlace
            End Get
            Set(ByVal value As Boolean)
                ' Controls whether empty header areas are painted as header bars instead of being
                ' left as background.
                If (value <> mFillRemainingHeaderPlace) Then
                    mFillRemainingHeaderPlace = value
                    Invalidate()
                End If
            End Set
        End Property


        <Category("Grid"), DefaultValue(GetType(Boolean), "True")> Public Property ShowRowHeaders() As Boolean
            Get
                Return mShowRowHeaders
            End Get
            Set(ByVal value As Boolean)
                If value <> mShowRowHeaders Then
                    mShowRowHeaders = value
                    ' The first column moves to the header width when headers appear, or to 0 when
                    ' they disappear, and the other columns are chained after it.
                    If value Then
                        If Columns.Count > 0 Then
                            Dim lRect As Rectangle = Columns(0).Bounds
                            lRect.X = RowHeaderWidth
                            Columns(0).Bounds = lRect
                            Columns.UpdateBoundsOfItems(1)
                            Invalidate()
                        End If
                    Else
                        If Columns.Count > 0 Then
                            Dim lRect As Rectangle = Columns(0).Bounds
                            lRect.X = 0
                            Columns(0).Bounds = lRect
                            Columns.UpdateBoundsOfItems(0)
                            Invalidate()

                        End If
                    End If

                    UpdateHorizontalScrollbar()
                    Invalidate()
                End If
            End Set
        End Property

        Private mShowColumnHeaders As Boolean = True
        <Category("Grid"), DefaultValue(GetType(Boolean), "True")> Public Property ShowColumnHeaders() As Boolean
            Get
                Return mShowColumnHeaders
            End Get
            Set(ByVal value As Boolean)
                If value <> mShowColumnHeaders Then
                    mShowColumnHeaders = value
                    ' Only repaints. ColumnHeaderHeight reads this flag, so hiding the headers
                    ' also moves the row area up.
                    Invalidate()
                End If
            End Set
        End Property

        Private mAllowColumnResize As Boolean = True
        <Category("Grid"), DefaultValue(GetType(Boolean), "True")> Public Property AllowColumnResize() As Boolean
            Get
                Return mAllowColumnResize
            End Get
            Set(ByVal value As Boolean)
                ' When False, OnColumnMouseMove never picks a resize candidate.
                mAllowColumnResize = value
            End Set
        End Property

        Private mAllowRowResize As Boolean = False
        <Category("Grid"), DefaultValue(GetType(Boolean), "False")> Public Property AllowRowResize() As Boolean
            Get
                Return mAllowRowResize
            End Get
            Set(ByVal value As Boolean)
                mAllowRowResize = value
            End Set
        End Property
        Private mResizeColumnCanditate As FastColumn


        <Browsable(False)> Public Property TopRow() As Rows.FastRow
            Get
                ' Recomputed from the vertical scroll value at the start of every DrawRowArea.
                Return mTopRow
            End Get
            Set(ByVal value As Rows.FastRow)
                mTopRow = value
            End Set
        End Property

        Private mTopRow As Rows.FastRow

        ''' <summary>
        ''' WithEvents lets myRows_CellInRowChanged forward cell changes of the top-level rows.
        ''' </summary>
        Private WithEvents myRows As FastRowCollection

        <Category("Grid"), _
        DefaultValue(CType(Nothing, String)), _
        Description("Die Zeilen, die im Fastgrid angezeigt werden."), _
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> Public ReadOnly Property Rows() As FastRowCollection
            <System.Diagnostics.DebuggerStepThrough()> Get
                Return myRows
            End Get
        End Property

        <Category("Grid"), _
         Description("Die Spalten, die im Fastgrid angezeigt werden."), _
         DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> Public ReadOnly Property Columns() As FastColumnCollection
            <System.Diagnostics.DebuggerStepThrough()> Get
                ' Created in the field initializer and never replaced, so references to it stay
                ' valid for the grid's lifetime.
                Return mColumns
            End Get
        End Property
    End Class


End Namespace
