Imports Bridalio.Shared

Namespace Windows.Forms

    ''' <summary>
    ''' A feature that adds the ability to zoom in and out of the Hexeditor
    ''' with the mouse scroll wheel.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxHexeditorZoomFeature
        Inherits BxHexeditorFeature

        ''' <summary>
        ''' An index into the size table in the setter. Level 4 maps to 12 pt.
        ''' </summary>
        Private myFontZoomLevel As Integer = 4

        Public Property FontZoomLevel() As Integer
            Get
                Return myFontZoomLevel
            End Get
            Set(ByVal Value As Integer)
                ' Thirteen sizes in points, so valid levels are 0 to 12.
                Static zoomSizeMapping As Single() = New Single() {6.0F, 6.75F, 8.25F, 9.75F, 12.0F, 14.25F, 15.75F, 18.0F, 20.25F, 21.75F, 24.0F, 25.25F, 27.25F}
                ' Out-of-range levels are clamped, e.g. 15 becomes 12 and -3 becomes 0. ZoomIn at
                ' the top level and ZoomOut at level 0 therefore change nothing.
                Value = Math.Min(zoomSizeMapping.Length - 1, Math.Max(0, Value))

                If myFontZoomLevel <> Value Then
                    myFontZoomLevel = Value
                    ' The new font is always Regular, so any bold or italic style of the current
                    ' font is dropped.
                    Hexeditor.Font = New System.Drawing.Font(Hexeditor.Font.FontFamily, zoomSizeMapping(myFontZoomLevel), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                    ' The caret is set again after the font change so it is positioned with the
                    ' new character size.
                    Hexeditor.FocusedEditor.SetCaret(Hexeditor.Caret.Position)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Zooms into the Hexeditor by one step.
        ''' </summary>
        Public Sub ZoomIn()
            FontZoomLevel += 1
        End Sub

        ''' <summary>
        ''' Zooms out of the Hexeditor by one step.
        ''' </summary>
        Public Sub ZoomOut()
            FontZoomLevel -= 1
        End Sub

        ''' <summary>
        ''' Handles intercepted mouse messages over the Hexeditor.
        ''' </summary>
        ''' <param name="sender">The hexeditor.</param>
        ''' <param name="e">The event data.</param>
        Private Sub OwnerMouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            ' The wheel zooms only while Ctrl is held. Each event moves one step whatever the
            ' delta size, and a delta of 0 counts as zoom out.
            If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                If e.Delta > 0 Then
                    ZoomIn()
                Else
                    ZoomOut()
                End If
            End If
        End Sub

        Friend Sub New(ByVal owner As BxHexeditor)
            MyBase.New(owner)
            AddHandler owner.MouseWheel, AddressOf OwnerMouseWheel
        End Sub
    End Class

End Namespace
