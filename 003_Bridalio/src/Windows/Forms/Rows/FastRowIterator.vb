' Enumerates a row collection and all nested subrows in pre-order (each row, then its subrows)
' from a flat snapshot that Reset builds.
Imports Bridalio.Windows.Forms.Rows
Imports Bridalio.Windows.Forms

Imports System
Imports System.Runtime.InteropServices
Namespace Windows.Forms.Rows
  <ComVisible(True)> Public Class FastRowIterator
    Implements IEnumerator(Of FastRow)
    Private mCollection As FastGrid.FastRowCollection
    ''' <summary>
    ''' The constructor only stores the collection; Reset must run before the first MoveNext,
    ''' otherwise the empty snapshot makes MoveNext return False at once.
    ''' </summary>
    Public Sub New(ByVal collection As FastGrid.FastRowCollection)
      Me.mCollection = collection
    End Sub

    Private MRowList As New List(Of FastRow)
    Private mIndex As Integer

    Public ReadOnly Property Current() As FastRow Implements IEnumerator(Of FastRow).Current
      Get
        Return Me.MRowList(mIndex)
      End Get
    End Property

    Private ReadOnly Property IEItemCurrent() As Object Implements System.Collections.IEnumerator.Current
      Get
        Return Me.MRowList(mIndex)
      End Get
    End Property

    Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
      If Me.MRowList.Count = 0 Then Return False
      ' mIndex is -1 after Reset, so the first call moves to the first row; rows added or removed
      ' after Reset are not seen.
      If Me.mIndex < Me.MRowList.Count - 1 Then
        mIndex += 1
        Return True
      Else
        Return False
      End If
    End Function

#Region "Reset"
    Public Sub Reset() Implements System.Collections.IEnumerator.Reset
      Me.MRowList.Clear()
      For Each myRow As FastRow In Me.mCollection
        AddRow(myRow)
      Next
      mIndex = -1
    End Sub

    ''' <summary>
    ''' Recursion adds a row before its subrows, whether or not the row is expanded.
    ''' </summary>
    Private Sub AddRow(ByVal row As FastRow)
      Me.MRowList.Add(row)
      For Each myRow As FastRow In row.SubRows
        AddRow(myRow)
      Next
    End Sub
#End Region

#Region "ClearProperty, It's just to IDisposable!"
    Private disposedValue As Boolean = False 'To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
      ' No resources are held; Dispose only records that it ran.
      If Not Me.disposedValue Then
      End If
      Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
      ' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
      Dispose(True)
      GC.SuppressFinalize(Me)
    End Sub

#End Region
#End Region

  End Class

End Namespace
