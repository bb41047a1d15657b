' Moves the caret one line down and collapses the selection at its new address. On the last two
' lines, a step that would pass the document's append address places the caret on the word at that
' address instead.
Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
  <ComVisible(True)>
  Public Class UIEditorCaretDown
    Inherits UIEditViewCommand

#Region "Methods"

    Public Overrides Function Clone() As IBxAction
      Return New UIEditorCaretDown(Me.ed)
    End Function

    Public Overrides Sub Execute()

      If hed.IsUpdateing Then
        Exit Sub
      End If

      Dim address = hed.Caret.Address

      Dim lineCount = hed.Document.LineCount

      Dim visibleLines = CLng(Math.Ceiling(hed.VisibleLineCount))

      If car.LineNumber = lineCount - 1 Then
        car.Position = hed.AddressToLeftWordPosition(hed.Document.AppendAddress)
      ElseIf lineCount > 1 AndAlso car.LineNumber = lineCount - 2 Then

        ' Example: with 16 words per line and append address 100, a caret at address 90 goes to
        ' 100 rather than 106.
        If car.Address + hed.WordsPerLine >= hed.Document.AppendAddress Then
          car.Position = hed.AddressToLeftWordPosition(hed.Document.AppendAddress)
        Else
          car.Position = New BxTypes.BxPosition(car.LineNumber + 1, car.ColumnNumber)
        End If
      ElseIf car.LineNumber < lineCount Then
        car.Position = New BxTypes.BxPosition(car.LineNumber + 1, car.ColumnNumber)
      End If

      Dim newAddress As Long = car.Address

      If address <> newAddress Then
        ' Selection follows the caret only when the address changed; AutoUpdateCaretPosition is
        ' off for this one Select call.
        sm.AutoUpdateCaretPosition = False
        sm.Select(newAddress, 0)
        sm.AutoUpdateCaretPosition = True
      End If


    End Sub

#End Region

#Region "Constructor"

    Public Sub New(owner As UIEditView)
      MyBase.New(owner)
    End Sub

#End Region

  End Class

End Namespace
