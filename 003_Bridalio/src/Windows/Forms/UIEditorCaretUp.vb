Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes

Namespace Windows.Forms
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class UIEditorCaretUp
        Inherits UIEditViewCommand

        Public Overrides Function Clone() As IBxAction
            Return New UIEditorCaretUp(Me.ed)
        End Function

        Public Sub New(ByVal owner As UIEditView)
            MyBase.New(owner)
        End Sub

        Public Overrides Sub Execute()
            Dim oldAddress As Long = hed.Caret.Address
            If car.LineNumber = 0 AndAlso car.ColumnNumber > 0 Then
                car.Position = BxPosition.Empty
            ElseIf car.LineNumber > 0 Then
                car.Position = New BxPosition(car.LineNumber - 1, car.ColumnNumber)
            End If
            Dim newAddress As Long = car.Address
            ' Reselects only when the address actually changed. The zero-length selection at the
            ' new address is made with AutoUpdateCaretPosition switched off, and the flag is
            ' switched back on afterwards.
            If oldAddress <> newAddress Then
                sm.AutoUpdateCaretPosition = False
                sm.Select(newAddress, 0)
                sm.AutoUpdateCaretPosition = True
            End If
        End Sub

    End Class
End Namespace
