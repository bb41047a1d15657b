' Shows a dialog for choosing a byte value and a repeat count to insert into the hex editor,
' keeping a localized sentence that describes the pending insertion up to date. Value and Count
' read and write the two number inputs directly, and the two buttons set the dialog result before
' closing.
Imports System.Windows.Forms
Imports Bridalio.Localizer

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxHexeditorInsertBytesDialog

    Public Sub New()

        InitializeComponent()

        ' Called once here because the change handlers fire only on later edits, so the label is
        ' filled before the dialog is first shown.
        Me.UpdateDescription(Me, EventArgs.Empty)
    End Sub

    <CLSCompliant(False)>
    Public Property Value() As ULong
        Get
            Return Me.ValueNumber.Value
        End Get
        Set(value As ULong)
            Me.ValueNumber.Value = value
        End Set
    End Property

    <CLSCompliant(False)>
    Public Property Count() As ULong
        Get
            Return Me.QuantityNumber.Value
        End Get
        Set(value As ULong)
            Me.QuantityNumber.Value = value
        End Set
    End Property

    Private Sub UpdateDescription(sender As Object, e As EventArgs) Handles ValueNumber.ValueChanged, QuantityNumber.ValueChanged
        ' The value is formatted as uppercase hex with at least two digits, so 10 shows as "0x0A"
        ' and 255 as "0xFF".
        Me.DescriptionLabel.Text = String.Format(StringProvider.Strings.HexEditor.InsertDescription, Me.QuantityNumber.Value, "0x" & Me.ValueNumber.Value.ToString("X2"))
    End Sub

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)

        ' Runs after the base call so the OK button takes focus once the form is visible.
        Me.OkayButton.Focus()
    End Sub

    Private Sub OkayButton_Click(sender As Object, e As EventArgs) Handles OkayButton.ButtonClicked
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub AbortButton_Click(sender As Object, e As EventArgs) Handles AbortButton.ButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
