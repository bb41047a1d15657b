' Rearranges the children of a control collection and the pages of a tab control. Each method
' copies the items into a local array or list, rearranges them there, then clears the original
' collection and re-adds every item in the new order.
Imports System.Runtime.InteropServices

Namespace Windows.Forms.Utilities

    <ComVisible(True)> _
    Public Class BxControlUtilities

#Region " ControlCollection Functions "

        ''' <summary>
        ''' Swaps the control with the one MovePosition slots away, clamping the target index to the
        ''' array bounds; e.g. with 5 controls, one at index 3 and MovePosition 4, j becomes Min(7,
        ''' 4) = 4, so items 3 and 4 swap places.
        ''' </summary>
        Public Shared Sub MoveControlInControlCollection(ByVal ControlCollection As Control.ControlCollection, ByVal Control As Control, ByVal MovePosition As Integer)
            Dim Controls(0 To ControlCollection.Count - 1) As Control
            ControlCollection.CopyTo(Controls, 0)
            Dim i As Integer
            Dim count As Integer
            count = Controls.GetUpperBound(0)
            For i = 0 To count Step 1
                If Controls(i) Is Control Then
                    Dim j As Integer
                    j = i + MovePosition
                    j = Math.Max(0, Math.Min(j, Controls.GetUpperBound(0)))
                    ' A clamped target equal to the current index (e.g. index 0 moved by -1)
                    ' leaves the collection untouched, as does a control that is not found.
                    If i = j Then
                        Exit For
                    End If
                    Dim control_at_new_index As Control
                    control_at_new_index = Controls(j)
                    Controls(j) = Controls(i)
                    Controls(i) = control_at_new_index
                    ControlCollection.Clear()
                    Dim k As Integer
                    For k = 0 To Controls.GetUpperBound(0) Step 1
                        ControlCollection.Add(Controls(k))
                    Next
                    Exit For
                End If
            Next
        End Sub

        Public Shared Sub InsertControlIntoControlCollection( _
        ByVal controlCollection As Control.ControlCollection, _
        ByVal control As Control, _
        ByVal index As Integer)
            ' The array is one slot longer than the collection, leaving room for the inserted
            ' control.
            Dim controls(0 To controlCollection.Count) As Control
            controlCollection.CopyTo(controls, 0)
            Dim i As Integer = controls.GetUpperBound(0)
            ' Walks down from the end, shifting each item one slot right until reaching index;
            ' e.g. 3 controls, index 1: slot 3 gets slot 2, slot 2 gets slot 1, then slot 1 gets
            ' the new control.
            While i >= 0
                If i > index Then
                    controls(i) = controls(i - 1)
                ElseIf i = index Then
                    controls(i) = control
                    Exit While
                End If
                i -= 1
            End While
            controlCollection.Clear()
            Dim j As Integer
            For j = 0 To controls.GetUpperBound(0) Step 1
                controlCollection.Add(controls(j))
            Next
        End Sub

#End Region

#Region " TabCollection Functions "

        Public Shared Sub InsertTabPage( _
        ByVal theTabControl As SOLNOZO.SandDock.TabControl, _
        ByVal theIndex As Integer, _
        ByVal thePage As SOLNOZO.SandDock.TabPage)

            Dim listOfPages As New List(Of SOLNOZO.SandDock.TabPage)

            For Each page As SOLNOZO.SandDock.TabPage In theTabControl.TabPages

                listOfPages.Add(page)

            Next

            ' List.Insert throws ArgumentOutOfRangeException when theIndex is negative or greater
            ' than the page count, before the tab control is cleared.
            listOfPages.Insert(theIndex, thePage)

            theTabControl.TabPages.Clear()
            theTabControl.TabPages.AddRange(listOfPages.ToArray)

        End Sub

#End Region

    End Class

End Namespace 'Bridalio.Windows.Forms.Utilities
