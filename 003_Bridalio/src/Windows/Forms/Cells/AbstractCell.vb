Imports Bridalio.Windows.Forms.Rows

Namespace Windows.Forms.Cells
''' <summary>
''' Basis Klasse für alle Zellen. Es ist möglich, dass Editoren ebenfalls von dieser Klasse ableiten. 
''' </summary>
''' <remarks>Noch nicht klar unter Zellen ohne möglichkeiten eines Editor gedacht sind. </remarks>
<System.Runtime.InteropServices.ComVisible(True)> Public MustInherit Class AbstractCell : Inherits FastGridElement : Implements System.IComparable
#Region "Events"
    Public Event CellValueChanged As EventHandler
#End Region
#Region "Fields"
    ''' <summary>
    ''' Set by friend code. While it is Nothing, Index is -1 and Column and Bounds return Nothing.
    ''' </summary>
    Friend _row As FastRow
    Private _tag As Object
    Private myState As BxState = BxState.Normal
    Private myReadonlyFlag As Boolean
#End Region
#Region "Properties"

    ''' <summary>
    ''' Text der Zelle
    ''' </summary>
    ''' <remarks></remarks>
    Public MustOverride Property Text() As String
    ''' <summary>
    ''' Liste der Vorhandenen Owner Bxgrid 
    ''' </summary>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Row() As FastRow
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            Return _row
        End Get
    End Property
    ''' <summary>
    ''' Werden in der Dokumentation erklärt
    ''' </summary>
    ''' <remarks></remarks>
    Public Property [Readonly]() As Boolean
        Get
            Return myReadonlyFlag
        End Get
        Set(ByVal value As Boolean)
            myReadonlyFlag = value
        End Set
    End Property
    ''' <summary>
    ''' Tagbezeichnung
    ''' </summary>
    ''' <remarks></remarks>
    Property Tag() As Object
        Get
            Return _tag
        End Get
        Set(ByVal value As Object)
            _tag = value
        End Set
    End Property
    ''' <summary>
    ''' Aktueller State der Zelle
    ''' </summary>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property State() As BxState
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            Return myState
        End Get
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend Set(ByVal Value As BxState)
            If myState <> Value Then
                myState = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns the parent column of cell
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Column() As FastColumn
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            ' A cell's column is chosen by its position in the row: cell i maps to
            ' Grid.Columns(i). Returns Nothing without a grid or when out of range.
            Dim myIndex As Int32 = Index
            If Grid IsNot Nothing AndAlso myIndex >= 0 AndAlso myIndex < Grid.Columns.Count Then
                Return Grid.Columns(myIndex)
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Gets the index of cell in its parent row (-1 if no parent row exists)
    ''' </summary>
    ''' <summary>
    ''' Liefert den Index der Zelle im der Parent-Zeilie 
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Index() As Int32
        <System.Diagnostics.DebuggerStepThrough()> _
            Get
            If _row IsNot Nothing Then
                ' Computed on every call. Column, NextCell, PreviousCell and Bounds all depend on
                ' it.
                Return _row.Cells.IndexOf(Me)
            End If
            Return -1
        End Get

    End Property
    ''' <summary>
    ''' Returns the next Cell next to this Instanc
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property NextCell() As AbstractCell
        <System.Diagnostics.DebuggerStepThrough()> _
            Get
            Dim myIndex As Int32 = Index
            ' Nothing for the last cell of the row.
            If _row IsNot Nothing AndAlso 0 <= myIndex AndAlso myIndex < _row.Cells.Count - 1 Then
                Return _row.Cells(myIndex + 1)
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Returns the previous Cell next to this Instanc
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property PreviousCell() As AbstractCell
        <System.Diagnostics.DebuggerStepThrough()> _
            Get
            Dim myIndex As Int32 = Index
            ' Nothing for the first cell of the row.
            If _row IsNot Nothing AndAlso 0 < myIndex AndAlso myIndex < _row.Cells.Count Then
                Return _row.Cells(myIndex - 1)
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Boundingbox der Zelle
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Bounds() As Drawing.Rectangle
        <System.Diagnostics.DebuggerStepThrough()> _
            Get
            Dim myIndex As Int32 = Index
            If _row IsNot Nothing AndAlso Column IsNot Nothing Then
                Dim myColumnBounds As Rectangle = Column.Bounds
                Dim myRowBound As Rectangle = _row.Bounds
                Dim myret As New Rectangle(myColumnBounds.X, myRowBound.Y, myColumnBounds.Width, myRowBound.Height)
                ' The first cell gives up the row's tree area on its left, and its width never
                ' goes below 0. Column X=0, Width=80, tree 20 gives X=20, Width=60.
                If myIndex = 0 Then
                    Dim nTreeWidth As Int32 = _row.WidthOfTreeArea
                    myret.X += nTreeWidth
                    myret.Width = Math.Max(myret.Width - nTreeWidth, 0)
                End If
                Return myret
            Else
                ' Nothing for a Rectangle yields an empty rectangle (0,0,0,0).
                Return Nothing
            End If
        End Get
    End Property
#End Region
#Region "Methodes"
    Public MustOverride Function CompareTo(ByVal obj As Object) As Int32 Implements System.IComparable.CompareTo
    ''' <summary>
    ''' The mouse hooks are empty here. Cells override the ones they react to.
    ''' </summary>
    Friend Overridable Sub OnMouseClick(ByVal e As CellMouseEventargs)

    End Sub
    Friend Overridable Sub OnMouseDoubleClick(ByVal e As CellMouseEventargs)

    End Sub
    Friend Overridable Sub OnMouseDown(ByVal e As CellMouseEventargs)

    End Sub
    Friend Overridable Sub OnMouseUp(ByVal e As CellMouseEventargs)

    End Sub
    ''' <summary>
    ''' Draws this cell
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Draw()
        ' Only invalidates the cell's bounds on the grid. The actual painting follows in the
        ' grid's paint pass.
        If _row IsNot Nothing AndAlso _row.Grid IsNot Nothing Then
            _row.Grid.Invalidate(Bounds)
        End If
    End Sub
    ''' <summary>
    ''' Edits this cell
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub Edit()

    End Sub
#End Region
#Region ">Set Value Funktion"
    ''' <summary>
    ''' Setzt neuen Wert direkt
    ''' </summary>
    ''' <param name="newValue">der neue Wert der Zelle</param>
    ''' <remarks>Aufzurufen nur von TableModel</remarks>
    Public Overridable Sub SetValue(ByVal newValue As Object)

    End Sub

#End Region
#Region "Raises"
    ''' <summary>
    ''' Die Änderung einer Zelle wird weitergegeben
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub RaiseCellValueChangedEvent()
        ' The sender is the cell itself.
        RaiseEvent CellValueChanged(Me, EventArgs.Empty)
    End Sub
#End Region


End Class
End Namespace
