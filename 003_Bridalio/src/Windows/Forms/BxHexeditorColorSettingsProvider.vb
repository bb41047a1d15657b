Imports Bridalio.Windows.Forms
Imports Bridalio.Shared
Imports Bridalio.Shared.BxDrawing
Imports Bridalio.Shared.BxTypes
Imports System.Runtime.InteropServices

Namespace Windows.Forms
    ''' <summary>
    ''' Retrieves current color settings to draw a selected <see cref="BxHexeditorUIColumn" />
    ''' or a modified address at the given offset.
    ''' </summary>
    ''' <remarks>Also contains global settings for these attributes.</remarks>
    <ComVisible(True)> _
    Public Class BxHexeditorColorSettingsProvider
        ''' <summary>
        ''' Holds color settings for characters in a non-focused hexeditor.
        ''' </summary>
        Private Shared SystemCharacterColorSettings As New BxColorSetting(SystemColors.WindowText, Color.FromArgb(252, 249, 243))
        ''' <summary>
        ''' Holds color settings for characters in the focused hexeditor.
        ''' </summary>
        Private Shared FocusedEditorColorSettings As New BxColorSetting(Color.Black, Color.White)
        ''' <summary>
        ''' Color settings for selected bytes.
        ''' </summary>
        Private Shared SelectedCharacterColorSettings As New BxColorSetting(SystemColors.HighlightText, SystemColors.Highlight)

        ''' <summary>
        ''' Gets or sets the backcolor of a focused editor.
        ''' </summary>
        ''' <value>The backcolor of an editor if it has the focus.</value>
        Public Property BackcolorOfFocusedEditor() As Color
            <System.Diagnostics.DebuggerStepThrough()> _
            Get
                ' These settings are Shared, so a change made through one provider affects every
                ' hexeditor in the process.
                Return FocusedEditorColorSettings.Backcolor
            End Get
            <System.Diagnostics.DebuggerStepThrough()> _
            Set(ByVal Value As Color)
                ' Repaints only when the colour actually changes.
                If Value <> FocusedEditorColorSettings.Backcolor Then
                    FocusedEditorColorSettings.Backcolor = Value
                    Me.Hexeditor.Invalidate()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Gets and sets the backcolor for non-focused editors.
        ''' </summary>
        Public Property BackcolorOfEditor() As Color
            Get
                Return SystemCharacterColorSettings.Backcolor
            End Get
            Set(ByVal Value As Color)
                ' Unlike BackcolorOfFocusedEditor, this setter does not invalidate, so the new
                ' colour appears on the next repaint.
                SystemCharacterColorSettings.Backcolor = Value
            End Set
        End Property

        ''' <summary>
        ''' Constructor.
        ''' </summary>
        ''' <param name="theHexeditor">The hexeditor to use its settings.</param>
        Public Sub New(ByVal theHexeditor As BxHexeditor)
            If theHexeditor Is Nothing Then Throw New ArgumentNullException("owner")
            Hexeditor = theHexeditor
        End Sub


        Private Hexeditor As BxHexeditor


        ''' <summary>
        ''' Gets a <see cref="BxColorSetting" /> for a given rule set.
        ''' </summary>
        ''' <param name="view">The column to use its current settings.</param>
        ''' <param name="offset">The current offset.</param>
        ''' <returns>A <see cref="BxColorSetting" /> for the given column and offset.</returns>
        Function GetCharacterColorSettingsAtOffset(ByVal view As BxHexeditorUIColumn, ByVal offset As Long) As BxColorSetting
            ' The selection and modification checks use the address. The Spans below are tested
            ' against the raw offset.
            Dim address As Long = Hexeditor.OffsetToAddress(offset)
            Dim ss As BxLongSpan = Hexeditor.SelectionManager.SelectedSpan

            Dim doSwapColors As Boolean
            Dim targetSettings As BxColorSetting

            ' Precedence is selection, then focused column, then the default colours. A
            ' zero-length selection highlights nothing.
            If ss.AbsLength <> 0 AndAlso ss.Intersects(address) Then
                targetSettings = SelectedCharacterColorSettings
                doSwapColors = True
            ElseIf Hexeditor.FocusedEditor Is view Then
                targetSettings = FocusedEditorColorSettings
            Else
                targetSettings = SystemCharacterColorSettings
            End If

            If (Hexeditor.Document.IsAddressModified(address)) Then
                Dim optimizedForecolor As Color = Hexeditor.ModificationForecolor
                If doSwapColors Then
                    ' On selected bytes the modification colour is only blended at 0.15 into the
                    ' highlight text, so the selection stays recognisable.
                    targetSettings.Forecolor = RendererBase.InterpolateColors(targetSettings.Forecolor, optimizedForecolor, 0.15F)
                Else
                    targetSettings.Forecolor = optimizedForecolor
                End If

                ' A transparent modification backcolor means the backcolor is left as chosen
                ' above.
                If Hexeditor.ModificationBackcolor <> Color.Transparent Then
                    targetSettings.Backcolor = RendererBase.InterpolateColors(targetSettings.Backcolor, Hexeditor.ModificationBackcolor, 0.15F)
                End If
            End If

            For Each s As BxHexeditorSpan In Hexeditor.Spans
                If s.Span.Intersects(offset) Then

                    Dim fore, back As Color
                    If doSwapColors Then
                        ' Inverse
                        fore = Color.FromArgb(s.Forecolor.A, Not s.Forecolor.R, Not s.Forecolor.G, Not s.Forecolor.B)
                        back = Color.FromArgb(s.Backcolor.A, Not s.Backcolor.R, Not s.Backcolor.G, Not s.Backcolor.B)
                    Else
                        fore = s.Forecolor
                        back = s.Backcolor
                    End If

                    ' Blending spans mix 50/50 and let later spans keep blending. The first span
                    ' that does not blend overwrites the colours and ends the loop, so later spans
                    ' are ignored.
                    If s.InterpolateColors Then
                        targetSettings.Forecolor = RendererBase.InterpolateColors(targetSettings.Forecolor, fore, 0.5F)
                        targetSettings.Backcolor = RendererBase.InterpolateColors(targetSettings.Backcolor, back, 0.5F)
                    Else
                        targetSettings.Forecolor = fore
                        targetSettings.Backcolor = back
                        Exit For
                    End If
                End If
            Next

            ' Original data always gets a gray foreground, overriding selection, modification and
            ' span colours. The backcolor is kept.
            If view.ShowOriginalData Then
                targetSettings.Forecolor = Color.Gray
            End If

            Return targetSettings
        End Function

    End Class
End Namespace
