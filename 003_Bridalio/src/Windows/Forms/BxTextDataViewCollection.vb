' Hosts a horizontally scrolling strip of BxTextDataView columns. The full list lives in one
' field, and only a window of it, starting at FirstViewIndex, is placed into ContentArea between
' LeftPanel and RightPanel. Add, Remove, the property setters, a view's text change and resizing
' all lead into LayoutViews, which rebuilds that window from scratch, sizes the control to the
' tallest column and raises LayoutUpdated. Views are created through the New button and removed
' after a confirmation prompt from their delete click, while Prev and Next shift the window by one
' column.
Option Strict On
Option Explicit On
Imports System.Collections.ObjectModel
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxTextDataViewCollection

#Region "Events"
    ''' <summary>
    ''' Raised only from the FirstViewIndex setter; adding, removing or resizing does not raise it,
    ''' even when the shown IDs change.
    ''' </summary>
    Public Event VisibleIDListChanged As EventHandler
    Public Event VisibleColumnsChanged As EventHandler
    Public Event TextDataViewCountChanged As EventHandler
    ''' <summary>
    ''' Handlers may put a ready view into the args' View; CreateNewDataView falls back to a plain
    ''' BxTextDataView otherwise.
    ''' </summary>
    Public Event RequestTextDataView As EventHandler(Of TextDataViewEventArgs)
    Public Event LayoutUpdated As EventHandler
    Public Event FirstIndexChanged As EventHandler
    Public Event AddedElement As EventHandler(Of TextDataViewEventArgs)
    Public Event RemovedElement As EventHandler(Of TextDataViewEventArgs)
    Public Event ElementChanged As EventHandler(Of TextDataViewEventArgs)
#End Region
#Region "Constructor"
    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

#End Region
#Region "Variables"
    ''' <summary>
    ''' Holds every view, shown or not; its order decides the column order and which views
    ''' FirstViewIndex reaches.
    ''' </summary>
    Private WithEvents myTextDataViews As New List(Of BxTextDataView)
    ''' <summary>
    ''' The wrapper reads the live list, so later Add and Remove calls show through it.
    ''' </summary>
    Public Function GetViews() As ReadOnlyCollection(Of BxTextDataView)
        Return New ReadOnlyCollection(Of BxTextDataView)(myTextDataViews)
    End Function
    ''' <summary>
    ''' Actual column count computed by LayoutViews, never more than the number of views.
    ''' </summary>
    Private myVisibleViewCount As Integer
    ''' <summary>
    ''' Count asked for by the caller; zero or below means fit as many ColumnWidth columns as the
    ''' width allows.
    ''' </summary>
    Private myRequestedViewCount As Integer

        ''' <summary>
        ''' Number of visible views. Set the value to zero to automatically calculate the number of view from the available space
        ''' </summary>
    Public Property VisibleViewCount() As Integer
        Get
            Return myVisibleViewCount
        End Get
        Set(ByVal value As Integer)
            ' Compared with the requested value, not the computed one returned by the getter.
            If value <> myRequestedViewCount Then
                myRequestedViewCount = value
                LayoutViews()
            End If
        End Set
    End Property
    Public Sub Add(ByVal aTextDataView As BxTextDataView)
        ' Duplicates are ignored, so handlers are never attached twice to the same view.
        If myTextDataViews.Contains(aTextDataView) Then Return

        myTextDataViews.Add(aTextDataView)
        AddHandler aTextDataView.PresentationTextChanged, AddressOf OnTextDataChanged
        AddHandler aTextDataView.DeleteClicked, AddressOf onDeleteClicked
        AddHandler aTextDataView.DataChanged, AddressOf OnElementDataChanged
        ' Layout runs before the events, so handlers already see the new column placed.
        LayoutViews()
        RaiseEvent TextDataViewCountChanged(Me, EventArgs.Empty)

        RaiseEvent AddedElement(Me, New TextDataViewEventArgs(aTextDataView))

    End Sub
    Public Sub Remove(ByVal aTextDataView As BxTextDataView)
        If myTextDataViews.Contains(aTextDataView) = False Then Return

        RemoveHandler aTextDataView.DeleteClicked, AddressOf onDeleteClicked
        RemoveHandler aTextDataView.PresentationTextChanged, AddressOf OnTextDataChanged
        RemoveHandler aTextDataView.DataChanged, AddressOf OnElementDataChanged

        myTextDataViews.Remove(aTextDataView)

        LayoutViews()

        ' RemovedElement comes before TextDataViewCountChanged here, the reverse of the order in
        ' Add.
        RaiseEvent RemovedElement(Me, New TextDataViewEventArgs(aTextDataView))

        RaiseEvent TextDataViewCountChanged(Me, EventArgs.Empty)
    End Sub
    Private Sub OnElementDataChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim view As BxTextDataView = CType(sender, BxTextDataView)

        RaiseEvent ElementChanged(Me, New TextDataViewEventArgs(view))

    End Sub
    Private Sub OnTextDataChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A text change can alter the view's ContentHeight, which sets the shared row height.
        LayoutViews()
    End Sub
    Private Sub onDeleteClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The sender is removed only after the user answers Yes; No leaves the list untouched.
        If MsgBox("Sind Sie sicher, dass dieser Eintrag gelöscht werden soll?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle)) = MsgBoxResult.Yes Then
           
            Remove(CType(sender, BxTextDataView))

        End If

    End Sub
    Public ReadOnly Property VisibleIDList() As ReadOnlyCollection(Of Integer)
        Get
            Dim result As New List(Of Integer)
            ' ContentArea holds only the views LayoutViews placed, so this yields the IDs of the
            ' visible window in left-to-right order.
            For Each Item As BxTextDataView In Me.ContentArea.Controls
                result.Add(Item.ID)
            Next
            Return New ReadOnlyCollection(Of Integer)(result)
        End Get
    End Property

    Private myColumnWidth As Integer = 250
    Public Property ColumnWidth() As Integer
        Get
            Return myColumnWidth
        End Get
        Set(ByVal value As Integer)
            If value <> myColumnWidth Then
                myColumnWidth = value
                LayoutViews()
            End If
        End Set
    End Property
    Private myFirstViewIndex As Integer
    Public Property FirstViewIndex() As Integer
        Get
            Return myFirstViewIndex
        End Get
        Set(ByVal value As Integer)
            If value <> myFirstViewIndex Then
                myFirstViewIndex = value
                ' LayoutViews may pull the index back down, so the events fire after that clamp
                ' and handlers read the corrected value. The lower bound is not enforced here; the
                ' Prev button is only visible while the index is above zero.
                LayoutViews()
                RaiseEvent FirstIndexChanged(Me, EventArgs.Empty)
                RaiseEvent VisibleIDListChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    Private Sub LayoutViews()
        Me.ContentArea.SuspendLayout()
        Me.ContentArea.Controls.Clear()
        Me.LeftPanel.Location = New Point(0 + Padding.Left, 0 + Padding.Top)
        Me.ContentArea.Location = New Point(Me.LeftPanel.Right, Me.LeftPanel.Top)

        ' Minimum row height when no view is taller.
        Dim maxHeight As Integer = 50
        Dim availableWidth As Integer = Me.Width - Padding.Left - Padding.Right - Me.LeftPanel.Width - Me.RightPanel.Width
        ' Example: width 800, no padding, side panels 50 each leaves 700; 700 \ 250 gives 2
        ' columns unless a positive count was requested.
        Dim maxViewCount As Integer = If(myRequestedViewCount > 0, myRequestedViewCount, availableWidth \ Me.ColumnWidth)
        Dim lastVisibleViewCount As Integer = myVisibleViewCount
        myVisibleViewCount = Math.Min(maxViewCount, myTextDataViews.Count)

        If myTextDataViews.Count < Me.VisibleViewCount Then
            myFirstViewIndex = 0
        ElseIf Me.FirstViewIndex > myTextDataViews.Count - Math.Max(1, myVisibleViewCount) Then
            myFirstViewIndex = Math.Max(0, myTextDataViews.Count - Math.Max(1, myVisibleViewCount))
        End If

        Dim controls As New List(Of Control)
        ' Offset of the last shown column from FirstViewIndex; in the example, Min(1, 5 - 1 - 3) =
        ' 1.
        Dim max As Integer = Math.Min(myVisibleViewCount - 1, myTextDataViews.Count - 1 - myFirstViewIndex)
        Dim contentStartWidth As Integer = 0
        If max >= 1 Then
            myTextDataViews(Me.FirstViewIndex).RightBorder = True
        End If
        Dim ctrl As BxTextDataView
        ' The view at FirstViewIndex is placed whenever the list is non-empty, even if the fitted
        ' count is zero, in which case the index was clamped to the last view.
        If myTextDataViews.Count > 0 Then
            ctrl = myTextDataViews(Me.FirstViewIndex)
            ctrl.Width = myColumnWidth
            ctrl.Location = Point.Empty
            If max >= 1 Then
                ctrl.RightBorder = True
            Else
                ctrl.RightBorder = False
            End If
            maxHeight = Math.Max(maxHeight, ctrl.ContentHeight)
            controls.Add(ctrl)

            contentStartWidth += myColumnWidth
        End If

        For i As Integer = 1 To max

            ctrl = myTextDataViews(Me.FirstViewIndex + i)
            ctrl.Width = myColumnWidth
            ' Each column starts at the previous one's right edge, so with equal widths its x is i
            ' times ColumnWidth, relative to ContentArea.
            ctrl.Location = New Point(myTextDataViews(Me.FirstViewIndex + i - 1).Bounds.Right, 0)
            ' Every shown column but the last draws a right border, giving separators only between
            ' columns.
            ctrl.RightBorder = True
            If i = max Then
                ctrl.RightBorder = False
            End If

            maxHeight = Math.Max(maxHeight, ctrl.ContentHeight)
            controls.Add(ctrl)

            contentStartWidth += myColumnWidth
        Next
        ' All shown views get the tallest content height so the row lines up.
        For Each item As BxTextDataView In controls
            item.Height = maxHeight
        Next

        Me.Height = maxHeight + padding.Top + Padding.Bottom
        ContentArea.Height = Me.Height

        Me.PrevButton.Location = New Point(Me.PrevButton.Location.X, Me.Height \ 2 - PrevButton.Height \ 2)
        Me.NextButton.Location = New Point(Me.NextButton.Location.X, Me.Height \ 2 - NextButton.Height \ 2)

        ' ContentArea is exactly as wide as the placed columns, so RightPanel sits just after the
        ' last column.
        ContentArea.Width = contentStartWidth
        Me.RightPanel.Location = New Point(Me.ContentArea.Right, Me.ContentArea.Top)
        Me.ContentArea.Controls.AddRange(controls.ToArray)
        Me.PrevButton.Visible = Me.FirstViewIndex > 0
        ' Next shows while views remain beyond the window; with 5 views, 2 columns and index 3 it
        ' is hidden.
        Me.NextButton.Visible = Me.FirstViewIndex < myTextDataViews.Count - myVisibleViewCount
        Me.ContentArea.ResumeLayout()
        RaiseEvent LayoutUpdated(Me, EventArgs.Empty)
        ' Raised only when this pass changed the computed column count.
        If lastVisibleViewCount <> myVisibleViewCount Then
            RaiseEvent VisibleColumnsChanged(Me, EventArgs.Empty)
        End If
    End Sub
    ''' <summary>
    ''' Derived classes may override how a new view is produced; the default asks handlers first.
    ''' </summary>
    Protected Overridable Function CreateNewDataView() As BxTextDataView
        Dim eventArgs As New TextDataViewEventArgs
        RaiseEvent RequestTextDataView(Me, eventArgs)
        If (Not eventArgs Is Nothing) AndAlso (Not eventArgs.View Is Nothing) Then
            Return eventArgs.View
        Else
            Return New BxTextDataView()
        End If

    End Function


    Private Sub NewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewButton.Click
        Dim ctrl As BxTextDataView = CreateNewDataView()
        ' LayoutViews sets the border again once the view is placed.
        ctrl.RightBorder = True
        Me.Add(ctrl)
       
    End Sub
#End Region
#Region "Navigation"
    Private Sub NextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextButton.Click
        Me.FirstViewIndex += 1
    End Sub

    Private Sub PrevButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrevButton.Click
        Me.FirstViewIndex -= 1
    End Sub


#End Region

#Region "Overrides"
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' Recomputes the fitted column count and positions for the new width.
        LayoutViews()
    End Sub
#End Region

    Public Function GetColumnBounds() As Rectangle()
        Dim list As New List(Of Rectangle)
        ' Uses the same window bound as LayoutViews, so the rectangles match the placed columns in
        ' ContentArea coordinates.
        Dim max As Integer = Math.Min(myVisibleViewCount - 1, myTextDataViews.Count - 1 - myFirstViewIndex)

        For i As Integer = 0 To max
            list.Add(myTextDataViews(Me.FirstViewIndex + i).Bounds)
        Next
        Return list.ToArray
    End Function




End Class
End Namespace
