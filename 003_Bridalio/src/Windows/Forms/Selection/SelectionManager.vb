Imports Bridalio.Windows.Forms.Rows
Imports System.Runtime.InteropServices

Namespace Windows.Forms.Selection
    ''' <summary>
    ''' Manages the selection, copy, cut and past of rows
    ''' </summary>
    <ComVisible(True)> Public Class SelectionManager

#Region " Members and Properties "

        ''' <summary>
        ''' At most one of these is set: copy clears cut, and cut clears copy. The clipboard gets
        ''' only a marker, while the row itself stays in this instance.
        ''' </summary>
        Private _cuttedRow As Rows.FastRow
        Private _copyRow As Rows.FastRow
        Private _grid As FastGrid

        ''' <summary>
        ''' The setter changes this same brush, so holders of SelectionBrush see the new colour. The
        ''' grid is invalidated only on a real change.
        ''' </summary>
        Private _selectionBrush As New Drawing.SolidBrush(SystemColors.Highlight)

        ''' <summary>
        ''' Liefert den Selektionspinsel
        ''' </summary>
        Public ReadOnly Property SelectionBrush() As Drawing.Brush
            Get
                Return _selectionBrush
            End Get
        End Property

        ''' <summary>
        ''' Liefert die Selektionsfarbe
        ''' </summary>
        <System.ComponentModel.DefaultValue(GetType(Drawing.Color), "Highlight"), System.ComponentModel.Category("Appearance")> Public Property SelectionColor() As Drawing.Color
            Get
                Return _selectionBrush.Color
            End Get
            Set(ByVal Value As Drawing.Color)
                If Not Value = _selectionBrush.Color Then
                    _selectionBrush.Color = Value
                    If Not _grid Is Nothing Then
                        _grid.Invalidate()
                    End If
                End If
            End Set
        End Property

#End Region
#Region " Selection Functions "

        ''' <summary>
        ''' Selects the next row in the grid
        ''' </summary>
        Public Sub SelectNextVisibleRow()
            Dim nowRow As Rows.FastRow = _grid.SelectedAndFocusedRow
            If Not nowRow Is Nothing Then
                If Not nowRow.NextVisibleRow Is Nothing Then
                    Dim nextRow As Rows.FastRow = nowRow.NextVisibleRow
                    If Not nextRow.IsVisible Then
                    End If
                    Dim nextRowY As Integer = _grid.TopRow.Y
                    Dim thisRow As Rows.FastRow = _grid.TopRow
                    While (thisRow IsNot nextRow) AndAlso (nextRowY < _grid.Height) AndAlso Not thisRow Is Nothing
                        nextRowY += thisRow.Height
                        thisRow = thisRow.NextVisibleRow
                    End While
                    ' Selection replaces any previous selection.
                    _grid.SelectedRows.SetSingleSelectionOn(nextRow)
                End If
            End If
        End Sub
        ''' <summary>
        ''' Selects the previous row in the grid
        ''' </summary>
        Public Sub SelectPreviousVisibleRow()
            Dim nowRow As Rows.FastRow = _grid.SelectedAndFocusedRow
            If Not nowRow Is Nothing Then
                If Not nowRow.PreviousVisibleRow Is Nothing Then
                    _grid.SelectedRows.SetSingleSelectionOn(nowRow.PreviousVisibleRow)
                End If
            End If
        End Sub
        ''' <summary>
        ''' Copies the selected row/rows to the Clipboard
        ''' </summary>
        Public Sub CopyToClipboard()
            If _grid.SelectedAndFocusedRow IsNot Nothing Then
                ' An empty string under BXDATA is only a marker. Once another program replaces the
                ' clipboard contents, PasteFromClipboard discards both held rows.
                System.Windows.Forms.Clipboard.SetData("BXDATA", "")
                _copyRow = _grid.SelectedAndFocusedRow
                _cuttedRow = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Cut the currently selected row/rows to the Clipboard
        ''' </summary>
        Public Sub CutToClipboard()
            If _grid.SelectedAndFocusedRow IsNot Nothing Then
                System.Windows.Forms.Clipboard.SetData("BXDATA", "")
                _cuttedRow = _grid.SelectedAndFocusedRow
                _copyRow = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Pastes the cutted or copied Row after the SelectedRow
        ''' </summary>
        Public Sub PasteFromClipboard()
            ' A missing marker means the held rows are stale, so they are dropped.
            Dim cbData As System.Windows.Forms.IDataObject = Clipboard.GetDataObject()
            If Not cbData.GetDataPresent("BXDATA") Then
                _copyRow = Nothing
                _cuttedRow = Nothing
                Exit Sub
            End If
            'Check if there is a selected row
            If Not _grid.SelectedAndFocusedRow Is Nothing Then
                'This has been cut out EARLIER
                If Not _cuttedRow Is Nothing AndAlso _cuttedRow IsNot _grid.SelectedAndFocusedRow Then
                    'Keep a copy in case it is wanted
                    _copyRow = TryCast(_cuttedRow.Clone, FastRow)
                    'Remove the cut row from the tree
                    _cuttedRow.ParentRow.SubRows.Remove(_cuttedRow)
                    'And insert it below the selected row
                    _grid.SelectedAndFocusedRow.SubRows.Add(_cuttedRow)
                    'Don't need it anymore
                    _cuttedRow = Nothing
                Else
                    'Else just make a copy here, so we can always paste
                    If Not _copyRow Is Nothing Then
                        ' Each paste adds a fresh clone as the last child of the selected row.
                        ' Repeated pastes therefore give independent rows.
                        _grid.SelectedAndFocusedRow.SubRows.Add(DirectCast(_copyRow.Clone(), FastRow))
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Deletes the currently selected rows/lines
        ''' </summary>
        Public Sub Delete()
            Dim foo As FastGrid.SelectedRowCollection = _grid.SelectedRows
            For Each item As Rows.FastRow In _grid.SelectedRows
                item.Remove()
            Next
        End Sub

        ''' <summary>
        ''' Arrow keys act only when a focused row exists. Left collapses an expanded row with
        ''' children, and otherwise moves up. Right expands a collapsed row with children, and
        ''' otherwise moves down.
        ''' </summary>
        Private Sub KeyDownInGrid(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
            If _grid.SelectedAndFocusedRow IsNot Nothing Then
                Select Case e.KeyCode
                    Case Keys.Up
                        SelectPreviousVisibleRow()
                    Case Keys.Down
                        SelectNextVisibleRow()
                    Case Keys.Left
                        If _grid.SelectedAndFocusedRow.SubRows.Count > 0 AndAlso _grid.SelectedAndFocusedRow.Expanded Then
                            _grid.SelectedAndFocusedRow.Expanded = False
                        Else
                            SelectPreviousVisibleRow()
                        End If
                    Case Keys.Right
                        If _grid.SelectedAndFocusedRow.SubRows.Count > 0 AndAlso (Not _grid.SelectedAndFocusedRow.Expanded) Then
                            _grid.SelectedAndFocusedRow.Expanded = True
                        Else
                            SelectNextVisibleRow()
                        End If
                End Select
            End If
        End Sub

        Private Sub MouseDownInGrid(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        End Sub
#End Region
#Region " Constructor "

        ''' <summary>
        ''' Initialisiert die Selection
        ''' </summary>
        ''' <param name="owner">Das Grid, in dem die Selection durchgeführt wird</param>
        Public Sub New(ByVal owner As FastGrid)
            ' The argument is checked before any handler is attached. The handlers are never
            ' detached in this class.
            If owner Is Nothing Then Throw New ArgumentNullException("owner")
            _grid = owner
            AddHandler _grid.KeyDown, AddressOf KeyDownInGrid
            AddHandler _grid.MouseDown, AddressOf MouseDownInGrid
        End Sub

#End Region


    End Class
End Namespace
