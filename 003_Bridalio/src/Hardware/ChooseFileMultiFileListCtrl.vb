' A scrolling list of file rows that also serves as an IList(Of IChooseFileObject). Each entry is
' a ChooseFileMultiFileItem control inside BxPanel1, and the panel's control collection is the
' list's only storage. Indexing, counting, enumeration and removal all read that collection
' directly and cast each child to IChooseFileObject. New rows get the shared context menu, a
' Resize handler and, unless a project is being restored, a buffer offset placed after the
' furthest-reaching existing row. Every add, removal or resize leads to UpdateHeight, which stacks
' the rows and sizes the control to show up to three of them plus the toolbar.
Imports Bridalio.Shared
Imports Bridalio.Shared.Extensions
Imports Bridalio.Windows.Forms
Imports Bridalio.Windows.Forms.Utilities


Namespace Hardware

Public Class ChooseFileMultiFileListCtrl
    Implements System.Collections.Generic.IList(Of IChooseFileObject)
    ''' <summary>
    ''' When True, AddNewItem keeps the buffer offset the row already has, either copied from the
    ''' given object or left at its default, instead of computing one after the existing rows.
    ''' </summary>
    Public ResoringFromproject As Boolean = False
    ''' <summary>
    ''' Enumerator over the live control collection: it keeps the collection itself rather than a
    ''' snapshot, so it sees rows added or removed between MoveNext calls.
    ''' </summary>
    Private Class Iterator
        Implements IEnumerator(Of IChooseFileObject)
        ''' <summary>
        ''' Starts before the first element, so Current is only meaningful after MoveNext has
        ''' returned True.
        ''' </summary>
        Private myIndex As Integer = -1
        Private mylist As ControlCollection
        Public Sub New(ByVal list As ControlCollection)
            mylist = list
        End Sub
        Public ReadOnly Property Current() As IChooseFileObject Implements System.Collections.Generic.IEnumerator(Of IChooseFileObject).Current
            Get
                Try
                    ' Casts the control at the current position, relying on every child of
                    ' BxPanel1 implementing IChooseFileObject.
                    Return CType(mylist(myIndex), IChooseFileObject)
                Catch e As System.IndexOutOfRangeException
                    Throw New System.InvalidOperationException()
                End Try
            End Get
        End Property
        Private ReadOnly Property Current1() As Object Implements System.Collections.IEnumerator.Current
            Get
                Return Current
            End Get
        End Property
        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            ' Advances only while a further element exists: with three rows the index goes 0, 1,
            ' 2, and the fourth call returns False without moving.
            If myIndex < mylist.Count - 1 Then
                myIndex += 1
                Return True
            Else
                Return False
            End If
        End Function
        Public Sub Reset() Implements System.Collections.IEnumerator.Reset
            myIndex = -1
        End Sub

#Region "IDisposable Support"
        Private disposedValue As Boolean ' So duplicate Dispose calls can not occur.

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class


#Region "Methods"
    ''' <summary>
    ''' Raised with this control as sender when the multi-file mode button is clicked; the control
    ''' itself does nothing else on that click.
    ''' </summary>
    Public Event MultiFileModeButtonClicked As EventHandler

    Private Sub MultiFileModeBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MultiFileModeBtn.Click
        RaiseEvent MultiFileModeButtonClicked(Me, EventArgs.Empty)
    End Sub

    Private Sub AddBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddBtn.Click
        ' Freezes painting of the whole top-level window while the new row is added and the
        ' open-file dialog comes up; passing IntPtr.Zero afterwards releases the lock.
        SafeNativeMethods.LockWindowUpdate(TopLevelControl.Handle)
        ' AddNewItem always creates a ChooseFileMultiFileItem, so this cast holds.
        Dim lNewItem As ChooseFileMultiFileItem = CType(AddNewItem(), ChooseFileMultiFileItem)
        lNewItem.ResetFileChoose()
        lNewItem.ActivateOpenFileDialog()
        SafeNativeMethods.LockWindowUpdate(IntPtr.Zero)
    End Sub
    Public Function AddNewItem() As IChooseFileObject
        Return AddNewItem(Nothing)
    End Function
    ''' <summary>
    ''' Copies the given object's properties into a new row; passing Nothing gives a row with
    ''' default values.
    ''' </summary>
    Public Function AddNewItem(ByVal aFileObject As IChooseFileObject) As IChooseFileObject
        Dim lNewItem As New ChooseFileMultiFileItem()
        lNewItem.ContextMenuStrip = BxWindowsFormsContextStrip1
        If aFileObject IsNot Nothing Then
            lNewItem.AssignFrom(aFileObject)
        End If
        If Not Me.ResoringFromproject Then
            ' Runs before the row joins the panel, so the new row is not part of the calculation.
            ' For example, with rows at offset 0 length 100 and offset 100 length 50, the new
            ' offset is Max(100, 150) = 150. This overrides any offset copied from aFileObject.
            lNewItem.BufferOffset = CalulateDocumentLength()
        End If
        ' Re-lays out the whole list whenever a row changes its own size.
        AddHandler lNewItem.Resize, AddressOf ItemSizeChanged
        ' Adding raises ControlAdded, whose handler recomputes the layout.
        BxPanel1.Controls.Add(lNewItem)
        Return lNewItem
    End Function
    Private Sub RemoveBtn_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub
    Private Sub ItemSizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        UpdateHeight()
    End Sub
    ''' <summary>
    ''' Lays rows out top to bottom and sizes the control. For example, rows 40, 50, 60 and 70
    ''' pixels high with a 25-pixel toolbar get Y positions 0, 40, 90 and 150, and a control height
    ''' of 40 + 50 + 60 + 25 = 175.
    ''' </summary>
    Private Sub UpdateHeight()
        Dim lHeight As Integer = 0
        ' Sums at most the first three rows, so with fewer rows the control shrinks to fit exactly
        ' those.
        For lIndex As Integer = 1 To Math.Min(3, BxPanel1.Controls.Count)
            lHeight += BxPanel1.Controls(lIndex - 1).Height
        Next
        Dim lLowest As Integer = 0
        ' Reads the rows' current bounds, before this pass moves them, to find whether content
        ' reaches below the panel.
        For Each lCtrl As Control In BxPanel1.Controls
            If lCtrl.Bottom > lLowest Then lLowest = lCtrl.Bottom
        Next
        Dim lWidth As Integer = BxPanel1.Width
        If lLowest > BxPanel1.Height Then
            ' Narrows every row by 20 pixels when content overflows the panel's height, leaving
            ' room along its right edge.
            lWidth -= 20
        End If
        Dim lYPosition As Integer = 0
        For Each lCtrl As Control In BxPanel1.Controls
            lCtrl.Bounds = New Rectangle(0, lYPosition, lWidth, lCtrl.Height)
            lYPosition += lCtrl.Height
        Next
        lHeight += BxWindowsFormsToolbar1.Height
        ' Changing Height raises Resize, whose handler runs this method again; that second pass
        ' finds the height already correct and stops here.
        If Me.Height <> lHeight Then
            Me.Height = lHeight
        End If

    End Sub
    ''' <summary>
    ''' Handles both additions and removals, so the layout follows Add, Insert and RemoveAt alike.
    ''' </summary>
    Private Sub BxPanel1_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles BxPanel1.ControlAdded, BxPanel1.ControlRemoved
        UpdateHeight()
    End Sub

    ''' <summary>
    ''' Goes through AddNewItem, so the row is given an offset after the existing rows unless
    ''' ResoringFromproject is set.
    ''' </summary>
    Public Sub Add(ByVal item As IChooseFileObject) Implements System.Collections.Generic.ICollection(Of IChooseFileObject).Add
        AddNewItem(item)
    End Sub
    Public Sub Clear() Implements System.Collections.Generic.ICollection(Of IChooseFileObject).Clear
        BxPanel1.Controls.Clear()
    End Sub
    ''' <summary>
    ''' Matches by reference with Is, so only that very row object counts, not one with equal
    ''' properties; the Finally block disposes the enumerator even on the early return.
    ''' </summary>
    Public Function Contains(ByVal item As IChooseFileObject) As Boolean Implements System.Collections.Generic.ICollection(Of IChooseFileObject).Contains
        Dim lEnumerator As IEnumerator(Of IChooseFileObject) = Nothing
        Try
            lEnumerator = GetEnumerator()
            Do While lEnumerator.MoveNext
                If lEnumerator.Current Is item Then Return True
            Loop
            Return False
        Finally
            If Not lEnumerator Is Nothing Then lEnumerator.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Writes Count entries starting at arrayIndex, so the array needs that much room from that
    ''' position.
    ''' </summary>
    Public Sub CopyTo(ByVal array() As IChooseFileObject, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of IChooseFileObject).CopyTo
        For lIndex As Integer = 0 To Count - 1
            array(arrayIndex + lIndex) = Me.Item(lIndex)
        Next
    End Sub
    Public ReadOnly Property Count() As Integer Implements System.Collections.Generic.ICollection(Of IChooseFileObject).Count
        Get
            Return BxPanel1.Controls.Count
        End Get
    End Property

    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of IChooseFileObject).IsReadOnly
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Matches by reference through IndexOf, like Contains.
    ''' </summary>
    Public Function Remove(ByVal item As IChooseFileObject) As Boolean Implements System.Collections.Generic.ICollection(Of IChooseFileObject).Remove
        Dim lIdx As Integer = IndexOf(item)
        If lIdx >= 0 Then
            RemoveAt(lIdx)
            Return True
        Else
            Return False
        End If
    End Function
#End Region


    ''' <summary>
    ''' Returns the furthest end among all rows, where each end is BufferOffset plus
    ''' CalcDocumentLength; the maximum is taken rather than the sum. An empty list gives 0.
    ''' </summary>
    Public Function CalulateDocumentLength() As Long
        Dim lIdx As Integer = 0
        Dim lDocumentLength As Long = 0
        For lIdx = 0 To Count - 1
            Dim lItemDocumentLength As Long = Me(lIdx).BufferOffset + Me(lIdx).CalcDocumentLength()
            lDocumentLength = Math.Max(lDocumentLength, lItemDocumentLength)
        Next
        Return lDocumentLength
    End Function

    Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of IChooseFileObject) Implements System.Collections.Generic.IEnumerable(Of IChooseFileObject).GetEnumerator
        Return New Iterator(BxPanel1.Controls)
    End Function

    Public Function IndexOf(ByVal item As IChooseFileObject) As Integer Implements System.Collections.Generic.IList(Of IChooseFileObject).IndexOf
        For lIndex As Integer = 0 To Count - 1
            If Me.Item(lIndex) Is item Then Return lIndex
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Builds a new row from the item's six properties and keeps its BufferOffset as given, with no
    ''' offset computed here, then places it at index.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal item As IChooseFileObject) Implements System.Collections.Generic.IList(Of IChooseFileObject).Insert
        Dim lItem As New ChooseFileMultiFileItem
        lItem.FilePath = item.FilePath
        lItem.FurtherInformation = item.FurtherInformation
        lItem.ChecksumAlgorithm = item.ChecksumAlgorithm
        lItem.BufferOffset = item.BufferOffset
        lItem.SelectionLength = item.SelectionLength
        lItem.SelectionStart = item.SelectionStart
        lItem.ContextMenuStrip = BxWindowsFormsContextStrip1
        AddHandler lItem.Resize, AddressOf ItemSizeChanged
        BxControlUtilities.InsertControlIntoControlCollection(BxPanel1.Controls, lItem, index)
    End Sub

    Default Public Property Item(ByVal index As Integer) As IChooseFileObject Implements System.Collections.Generic.IList(Of IChooseFileObject).Item
        Get
            Return CType(BxPanel1.Controls(index), IChooseFileObject)
        End Get
        Set(ByVal value As IChooseFileObject)
            ' Overwrites the properties of the existing row instead of swapping controls, so the
            ' row keeps its handlers, context menu and position.
            Dim lItem As IChooseFileObject = CType(BxPanel1.Controls(index), IChooseFileObject)
            lItem.FilePath = value.FilePath
            lItem.BufferOffset = value.BufferOffset
            lItem.FurtherInformation = value.FurtherInformation
            lItem.SelectionLength = value.SelectionLength
            lItem.SelectionStart = value.SelectionStart
            lItem.ChecksumAlgorithm = value.ChecksumAlgorithm
        End Set
    End Property
    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.Generic.IList(Of IChooseFileObject).RemoveAt
        BxPanel1.Controls.RemoveAt(index)
    End Sub
    ''' <summary>
    ''' The non-generic enumerator walks the panel's controls directly instead of going through
    ''' Iterator.
    ''' </summary>
    Public Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return BxPanel1.Controls.GetEnumerator()
    End Function

    Private Sub ChooseFileMultiFileListCtrl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Re-fits row widths to the panel whenever the control itself is resized.
        UpdateHeight()
    End Sub


End Class
End Namespace
