Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms

  ''' <summary>
  ''' Template for caret moves. Subclasses supply the stop test and the target position. Execute
  ''' collapses any selection, moves the caret, then scrolls it into view.
  ''' </summary>
  <ComVisible(True)>
  Public MustInherit Class UICaretMovementCommandBase
    Inherits UIEditViewCommand

#Region "Methods"

    Protected MustOverride Function IsEndPointReached() As Boolean
    Protected MustOverride Function GetNewLineColumn() As BxTypes.BxPosition

    Public Overrides Sub Execute()
      Dim oldCarPosition As BxTypes.BxPosition = hed.Caret.Position


      'Alte selection kill
      If sm.SelectionLengthOffsetBased <> 0 Then
        sm.Select(hed.Caret.Address, 0)
        Dim newOffset = hed.Caret.Offset
      End If

      '### Dont manipulate Caret if Preconditions are not reached
      If IsEndPointReached() = True Then
        ' This exit comes after the selection was collapsed, so pressing a key at its limit still
        ' drops the selection.
        Exit Sub
      End If

      Dim newPosition = GetNewLineColumn()

      ' The selection follows the new address before SetCaret runs. If the offset is unchanged,
      ' the collapsed selection from above stays.
      Dim newPositionOffset = ed.PositionToOffset(newPosition)
      ' ### Update the selection if Caret has Moved
      If newPositionOffset <> hed.Caret.Offset Then
        Dim newAddress = hed.OffsetToAddress(newPositionOffset)
        sm.Select(newAddress, 0)
      End If

      ' Kümmert sich gleich um automatisches Sichtbarmachen
      ed.SetCaret(newPosition)

      ' Ein-und-derselben cursor-click-bewegung muss gleich scrolllen.
      hed.ForceCaretVisibility(BxVerticalAlignment.DontCare)

    End Sub

#End Region

#Region "Constructor"

    Public Sub New(owner As UIEditView)
      MyBase.New(owner)
    End Sub

#End Region

  End Class

End Namespace
