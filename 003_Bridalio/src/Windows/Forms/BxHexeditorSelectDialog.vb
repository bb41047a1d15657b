Namespace Windows.Forms
''' <summary>
''' Asks for the first and last offset of a selection (BxHexeditor.OpenManualSelectionDialog).
''' LblRange shows the current selection; OK returns the two values in the number boxes.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> Public Class BxHexeditorSelectDialog
    Inherits BxCustomForm

    Friend WithEvents LblRange As Label
    Friend WithEvents StartValueNumberBox As BxNumberBox
    Friend WithEvents EndValueNumberBox As BxNumberBox
    Private WithEvents OkButton As RibbonStyle.BxRibbonButton
    Private WithEvents CancelButton1 As RibbonStyle.BxRibbonButton

    Public Sub New()
        MyBase.New()
        Me.LblRange = New Label With {.Dock = DockStyle.Top, .Height = 39, .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font("Courier New", 8.25!)}
        Me.StartValueNumberBox = NewOffsetBox(12, 48)
        Me.EndValueNumberBox = NewOffsetBox(162, 48)
        Me.OkButton = New RibbonStyle.BxRibbonButton With {.Location = New Point(136, 84), .Size = New Size(75, 23), .Text = "OK", .DialogResult = DialogResult.OK}
        Me.CancelButton1 = New RibbonStyle.BxRibbonButton With {.Location = New Point(217, 84), .Size = New Size(75, 23), .Text = "Cancel", .TextStringID = 544, .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange(New Control() {Me.StartValueNumberBox, Me.EndValueNumberBox, Me.OkButton, Me.CancelButton1, Me.LblRange})
        Me.AcceptButton = Me.OkButton
        Me.CancelButton = Me.CancelButton1
        Me.ClientSize = New Size(314, 118)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.TextStringID = 127
    End Sub

    Private Shared Function NewOffsetBox(ByVal x As Integer, ByVal y As Integer) As BxNumberBox
        Dim box As New BxNumberBox()
        box.Location = New Point(x, y)
        box.Size = New Size(140, 20)
        ' Limits in the order the designers set them (CopySelectionDialog): the positive minimum
        ' first, so that the box never holds a minimum above its maximum.
        box.AbsolutMinimum = 0
        box.AllowMinus = False
        box.Maximum = ULong.MaxValue >> 1
        box.Minimum = 0
        box.MinimumIsNegative = False
        Return box
    End Function

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        Me.StartValueNumberBox.SelectAll()
        Me.StartValueNumberBox.Focus()
    End Sub
End Class
End Namespace
