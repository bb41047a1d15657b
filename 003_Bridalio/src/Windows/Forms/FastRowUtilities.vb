' Makes sorted copies of row lists without touching the input: one sorts by the nested-deep
' comparer (optionally descending), one by the index comparer, and ToJustAncestorsList drops each
' row whose ancestor is also listed, so work on the result covers each subtree once.
Imports Bridalio.Windows.Forms.Rows
Imports System.Collections
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Namespace Windows.Forms
    <ComVisible(True)> Public Class FastRowUtilities
      Public Shared Function ToSortedListOfNestedDeep(ByVal aInputList As Generic.IList(Of FastRow), Optional ByVal desc As Boolean = False) As FastRow()
        Dim myArray(aInputList.Count - 1) As FastRow
        aInputList.CopyTo(myArray, 0)
        Dim Icomp As IComparer(Of FastRow)
        If desc Then
          Icomp = New FastRowNestedDeepComparerDesc
        Else
          Icomp = New FastRowNestedDeepComparer
        End If
        Array.Sort(myArray, Icomp)
        Return myArray
      End Function

      Public Shared Function ToJustAncestorsList(ByVal aInputList As Generic.IList(Of FastRow)) As FastRow()
        Dim myInputList As Generic.IList(Of FastRow) = ToSortedListOfNestedDeep(aInputList, False)

        Dim myList As New List(Of FastRow)(myInputList)
        ' Walking backwards means RemoveAt only shifts entries already checked; each row is tested
        ' only against rows sorted before it, and setting iNew to -1 ends the inner loop once an
        ' ancestor is found.
        For iOld As Integer = myInputList.Count - 1 To 0 Step -1
          For iNew As Integer = iOld - 1 To 0 Step -1

            If myList(iOld).IsDescendantTo(myList(iNew)) Then
              myList.RemoveAt(iOld)
              iNew = -1
            End If
          Next
        Next
        myList.Sort(New FastRowIndexComparer)
        Return myList.ToArray()
      End Function

      Public Shared Function ToSortedByIndexList(ByVal aInputList As Generic.IList(Of FastRow)) As FastRow()
        Dim myList As New List(Of FastRow)(aInputList)


          myList.Sort(New FastRowIndexComparer)
          Return myList.ToArray()
      End Function
    End Class
End Namespace
