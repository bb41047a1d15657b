Namespace Windows.Forms
''' <summary>
''' Drop-down list of the installed font families (the family combo of BxFontCombobox).
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> Public Class BxFontComboboxBase
    Inherits ComboBox

    ''' <summary>
    ''' Fills the list with the installed families; with showPreview each name is drawn in its own
    ''' font.
    ''' </summary>
    Public Sub Populate(ByVal showPreview As Boolean)
        Me.Items.Clear()
        Me.DisplayMember = "Name"
        Me.Items.AddRange(FontFamily.Families)
        Me.DrawMode = If(showPreview, DrawMode.OwnerDrawFixed, DrawMode.Normal)
    End Sub

    Public Property SelectedFamily As FontFamily
        Get
            Return TryCast(Me.SelectedItem, FontFamily)
        End Get
        Set(ByVal value As FontFamily)
            Me.SelectedIndex = If(value Is Nothing, -1, Me.FindStringExact(value.Name))
        End Set
    End Property

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        e.DrawBackground()
        If e.Index >= 0 Then
            Dim family As FontFamily = DirectCast(Me.Items(e.Index), FontFamily)
            Dim style As FontStyle = If(family.IsStyleAvailable(FontStyle.Regular), FontStyle.Regular, If(family.IsStyleAvailable(FontStyle.Bold), FontStyle.Bold, FontStyle.Italic))
            Using f As New Font(family, Me.Font.Size, style)
                TextRenderer.DrawText(e.Graphics, family.Name, f, e.Bounds, e.ForeColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
            End Using
        End If
        e.DrawFocusRectangle()
        MyBase.OnDrawItem(e)
    End Sub
End Class
End Namespace
