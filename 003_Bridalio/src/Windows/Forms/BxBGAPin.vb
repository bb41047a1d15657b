' One BGA pin cell: a gray cell outline with a pin combobox inset inside it, whose text is the
' pin's mode name. The combobox's TextChanged is relayed as the pin's own event.
Imports System
Imports System.Drawing
Imports System.Runtime.InteropServices

Namespace Windows.Forms
<ComVisible(True)> _
Public Class BxBgaPin
    Inherits BxUIGroup

    Private myBGAChip As BxBGAChip
    Public Event TextChanged As EventHandler

    Public Sub New(ByVal chip As BxBGAChip, ByVal host As IBxUIHost, ByVal origin As Point)
        MyBase.New(host, origin)
        myBGAChip = chip
        Setup()
    End Sub

    Private WithEvents myCombobox As BXUIPinCombobox
    Private WithEvents myCellboundsRect As BxUIRect

    Public Property Text() As String
        Get
            Return myCombobox.Text
        End Get
        Set(ByVal value As String)
            myCombobox.Text = value

        End Set
    End Property

    Private Sub Setup()

        Dim rect As Rectangle = New Rectangle(Origin, New Size(BxBGAChip.CellWidth, BxBGAChip.CellHeight))
        myCellboundsRect = Items.AddRect(rect)
        myCellboundsRect.ForeColor = Color.FromArgb(204, 204, 204)

        ' Shifting by one pixel and shrinking by one keeps the combobox inside the outline's
        ' border.
        rect.Offset(1, 1)
        rect.Height -= 1
        rect.Width -= 1


        ' New pins start with the shared not-connected text.
        myCombobox = New BXUIPinCombobox(Host, rect, BxChip.GlobalNotConnectedPinText)
        myCombobox.Alignment = ContentAlignment.MiddleCenter
        myCombobox.Trimming = StringTrimming.Character
        Items.Add(myCombobox)

    End Sub

    ''' <summary>
    ''' The cell outline carries the fill, so it takes on the pin's background color.
    ''' </summary>
    Protected Overrides Sub OnBackcolorChanged()
        MyBase.OnBackcolorChanged()
        Me.myCellboundsRect.Backcolor = Me.Backcolor
    End Sub

    Private Sub myCombobox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myCombobox.TextChanged
        RaiseEvent TextChanged(Me, EventArgs.Empty)
    End Sub

End Class
End Namespace
