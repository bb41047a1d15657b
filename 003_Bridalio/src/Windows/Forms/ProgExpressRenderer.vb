' Supplies colour palettes and painting routines for controls, choosing each by an element kind
' and a set of combinable state flags. One shared instance, created lazily by GetInstance, serves
' all callers. GetColors returns the stored colour arrays, and the Paint methods draw into a
' PaintEventArgs within given bounds. Both test flags in a fixed priority order, so a combined
' state resolves to a single look. Much of the drawing is delegated to VistaRenderer, and
' PaintComboboxItem reuses PaintButtonBackground for pressed and hot items.
Imports System.Drawing.Drawing2D

Namespace Windows.Forms

  <System.Runtime.InteropServices.ComVisible(True)> _
  Public Class ProgExpressRenderer
    Implements IBxRenderer

#Region "Member"

    ''' <summary>
    ''' Holds the single renderer, which stays Nothing until the first GetInstance call creates it.
    ''' </summary>
    Private Shared instance As ProgExpressRenderer = Nothing
    ''' <summary>
    ''' Lock object that serialises creation of the shared instance in GetInstance.
    ''' </summary>
    Private Shared ReadOnly mylock As Object = New Object()

    ''' <summary>
    ''' Border palettes hold two colours each, whereas background palettes hold four. GetColors
    ''' hands out these arrays themselves, so every caller shares the same array object.
    ''' </summary>
    Private ButtonBorderColorsNormal() As Color = {Color.FromArgb(255, 200, 200, 200), Color.FromArgb(200, Color.White)}

    Private ButtonBorderColorsFocused() As Color = {Color.FromArgb(255, 190, 190, 190), Color.FromArgb(200, Color.White)}
    Private ButtonBorderColorsHot() As Color = {Color.FromArgb(255, 196, 177, 118), Color.FromArgb(200, Color.White)}
    Private ButtonBorderColorsPressed() As Color = {Color.FromArgb(255, 128, 64, 0), Color.FromArgb(200, 157, 175, 185)}
    Private ButtonBorderColorsDisabled() As Color = {Color.FromArgb(255, 173, 178, 181), Color.FromArgb(200, Color.White)}

    ''' <summary>
    ''' Four-stop button background palettes, one per state, chosen in GetColors.
    ''' </summary>
    Private ButtonBackgroundColorsNormal() As Color = {Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 235, 235, 235), Color.FromArgb(255, 221, 221, 221), Color.FromArgb(255, 207, 207, 207)}
    Private ButtonBackgroundColorsHot() As Color = {Color.FromArgb(255, 234, 246, 253), Color.FromArgb(255, 217, 240, 252), Color.FromArgb(255, 190, 230, 253), Color.FromArgb(255, 167, 217, 245)}
    Private ButtonBackgroundColorsPressed() As Color = {Color.FromArgb(255, 229, 244, 252), Color.FromArgb(255, 196, 229, 246), Color.FromArgb(255, 152, 209, 239), Color.FromArgb(255, 104, 179, 219)}
    ''' <summary>
    ''' All four disabled entries are the same grey, which gives a flat fill.
    ''' </summary>
    Private ButtonBackgroundColorsDisabled() As Color = {Color.FromArgb(255, 244, 244, 244), Color.FromArgb(255, 244, 244, 244), Color.FromArgb(255, 244, 244, 244), Color.FromArgb(255, 244, 244, 244)}

    ''' <summary>
    ''' Header gradients repeat their first colour in the second entry.
    ''' </summary>
    Private HeaderGradientBackgroundColorNormal() As Color = {Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 247, 248, 250), Color.FromArgb(255, 241, 242, 244)}
    Private HeaderGradientBackgroundColorHot() As Color = {Color.FromArgb(255, 242, 249, 252), Color.FromArgb(255, 242, 249, 252), Color.FromArgb(255, 225, 241, 249), Color.FromArgb(255, 216, 236, 246)}
    Private HeaderGradientBackgroundColorPressed() As Color = {Color.FromArgb(255, 188, 228, 249), Color.FromArgb(255, 188, 228, 249), Color.FromArgb(255, 141, 214, 247), Color.FromArgb(255, 138, 209, 245)}

    ''' <summary>
    ''' Header borders are single-colour arrays, and only the normal one is semi-transparent (alpha
    ''' 70).
    ''' </summary>
    Private HeaderBorderColorNormal() As Color = {Color.FromArgb(70, Color.Gray)}
    Private HeaderBorderColorHot() As Color = {Color.FromArgb(255, 150, 217, 249)}
    Private HeaderBorderColorPressed() As Color = {Color.FromArgb(255, 147, 201, 227)}

    ''' <summary>
    ''' List item palettes. Pressed and Focused hold identical values, and Hot differs from them
    ''' only in its first entry.
    ''' </summary>
    Private ListElementBackgroundColorsSelected() As Color = {Color.FromArgb(255, 125, 162, 206), Color.FromArgb(255, 223, 237, 253), Color.FromArgb(255, 235, 244, 254), Color.FromArgb(255, 220, 235, 252)}
    Private ListElementBackgroundColorsHot() As Color = {Color.FromArgb(255, 184, 214, 251), Color.FromArgb(255, 242, 247, 254), Color.FromArgb(255, 250, 251, 253), Color.FromArgb(255, 235, 243, 253)}
    Private ListElementBackgroundColorsNormal() As Color = {Color.White, Color.White, Color.White, Color.White}
    Private ListElementBackgroundColorsSelectedInactive() As Color = {Color.FromArgb(255, 217, 217, 217), Color.FromArgb(255, 240, 240, 240), Color.FromArgb(255, 248, 248, 248), Color.FromArgb(255, 229, 229, 229)}
    Private ListElementBackgroundColorsPressed() As Color = {Color.FromArgb(255, 125, 162, 206), Color.FromArgb(255, 242, 247, 254), Color.FromArgb(255, 250, 251, 253), Color.FromArgb(255, 235, 243, 253)}
    Private ListElementBackgroundColorsFocused() As Color = {Color.FromArgb(255, 125, 162, 206), Color.FromArgb(255, 242, 247, 254), Color.FromArgb(255, 250, 251, 253), Color.FromArgb(255, 235, 243, 253)}


#End Region

#Region "private"

    ''' <summary>
    ''' Private so that instances can only be obtained through GetInstance.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Creation happens inside the lock, so two threads calling first at the same moment cannot
    ''' build two renderers. Later calls return the same object.
    ''' </summary>
    Public Shared Function GetInstance() As ProgExpressRenderer
      SyncLock (mylock)
        If (instance Is Nothing) Then
          instance = New ProgExpressRenderer()
        End If
      End SyncLock

      Return instance

    End Function

#End Region

#Region "public"

    ''' <summary>
    ''' Maps an element and state flags to a palette. Several flags may be set together, and the
    ''' first matching flag in each chain wins. Returns Nothing for disabled headers.
    ''' </summary>
    Public Function GetColors(ByVal aElement As BxRenderElement, ByVal aState As BxState) As Color() Implements IBxRenderer.GetColors
      Dim aColor() As Color = Nothing

      Select Case aElement

        Case BxRenderElement.ButtonBorder

          ' Priority is Disabled, Pressed, Hot, Focused. For example, Pressed Or Hot gets the
          ' pressed border, and Disabled Or Hot gets the disabled border.
          If (aState And BxState.Disabled) = BxState.Disabled Then
            aColor = ButtonBorderColorsDisabled
          ElseIf (aState And BxState.Pressed) = BxState.Pressed Then
            aColor = ButtonBorderColorsPressed
          ElseIf (aState And BxState.Hot) = BxState.Hot Then
            aColor = ButtonBorderColorsHot
          ElseIf (aState And BxState.Focused) = BxState.Focused Then
            aColor = ButtonBorderColorsFocused
          Else
            aColor = ButtonBorderColorsNormal
          End If

        Case BxRenderElement.ButtonBackground

          If (aState And BxState.Disabled) = BxState.Disabled Then
            aColor = ButtonBackgroundColorsDisabled
          ElseIf (aState And BxState.Pressed) = BxState.Pressed Then
            aColor = ButtonBackgroundColorsPressed
          ElseIf (aState And BxState.Hot) = BxState.Hot Then
            aColor = ButtonBackgroundColorsHot
          ElseIf (aState And BxState.Focused) = BxState.Focused Then
            ' A focused button shares the normal background palette, so only the border reflects
            ' focus.
            aColor = ButtonBackgroundColorsNormal
          Else
            aColor = ButtonBackgroundColorsNormal
          End If

        Case BxRenderElement.HeaderBackground

          ' A disabled header matches no branch, so aColor stays Nothing and the method returns
          ' Nothing.
          If (aState And BxState.Disabled) <> BxState.Disabled Then

            If (aState And BxState.Pressed) = BxState.Pressed Then
              aColor = HeaderGradientBackgroundColorPressed
            ElseIf (aState And BxState.Hot) = BxState.Hot Then
              aColor = HeaderGradientBackgroundColorHot
            Else
              aColor = HeaderGradientBackgroundColorNormal
            End If

          End If

        Case BxRenderElement.HeaderBorder

          If (aState And BxState.Disabled) <> BxState.Disabled Then

            If (aState And BxState.Pressed) = BxState.Pressed Then
              aColor = HeaderBorderColorPressed
            ElseIf (aState And BxState.Hot) = BxState.Hot Then
              aColor = HeaderBorderColorHot
            Else
              aColor = HeaderBorderColorNormal
            End If

          End If

        Case BxRenderElement.ListItemBackgound

          ' Disabled forces the plain white palette. Each later step only assigns while aColor is
          ' still Nothing, so no other flag can override it.
          If (aState And BxState.Disabled) = BxState.Disabled Then aColor = ListElementBackgroundColorsNormal

          ' Selected outranks Pressed, Focused and Hot. Adding Inactive switches to the grey
          ' selected palette, so Selected Or Inactive Or Hot gives SelectedInactive.
          If IsNothing(aColor) AndAlso (aState And BxState.Selected) = BxState.Selected Then
            If (aState And BxState.Inactive) = BxState.Inactive Then
              aColor = ListElementBackgroundColorsSelectedInactive
            Else
              aColor = ListElementBackgroundColorsSelected
            End If
          End If

          If IsNothing(aColor) AndAlso (aState And BxState.Pressed) = BxState.Pressed Then aColor = ListElementBackgroundColorsPressed
          ' Focused is checked before Hot, so Focused Or Hot yields the focused palette.
          If IsNothing(aColor) AndAlso (aState And BxState.Focused) = BxState.Focused Then aColor = ListElementBackgroundColorsFocused
          If IsNothing(aColor) AndAlso (aState And BxState.Hot) = BxState.Hot Then aColor = ListElementBackgroundColorsHot

          If IsNothing(aColor) Then aColor = ListElementBackgroundColorsNormal

        Case Else

          ' Any other element gets a new seven-entry array of the system control colour on every
          ' call.
          Return New System.Drawing.Color() {System.Drawing.SystemColors.Control, System.Drawing.SystemColors.Control, System.Drawing.SystemColors.Control, System.Drawing.SystemColors.Control, System.Drawing.SystemColors.Control, System.Drawing.SystemColors.Control, System.Drawing.SystemColors.Control}

      End Select

      Return aColor

    End Function

    ''' <summary>
    ''' Picks a background style from the state flags in the order Disabled, Pressed, Hot, then None
    ''' or Focused. The first four cases paint through VistaRenderer's shared helpers.
    ''' </summary>
    Public Sub PaintButtonBackground(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal bounds As System.Drawing.Rectangle, ByVal aState As BxState) Implements IBxRenderer.PaintButtonBackground

      ' Zero width or height draws nothing.
      If bounds.Width = 0 OrElse bounds.Height = 0 Then Exit Sub

      If (aState And BxState.Disabled) = BxState.Disabled Then
        VistaRenderer.PaintCoolDisabledButtonBackground(e.Graphics, bounds)
      ElseIf (aState And BxState.Pressed) = BxState.Pressed Then
        VistaRenderer.PaintCoolGreenButtonBackground(e.Graphics, bounds)
      ElseIf (aState And BxState.Hot) = BxState.Hot Then
        VistaRenderer.PaintCoolButtonBackground(e.Graphics, bounds)
      ElseIf aState = BxState.None OrElse (aState And BxState.Focused) = BxState.Focused Then
        VistaRenderer.PaintCoolBlueButtonBackground(e.Graphics, bounds)
      Else
        ' Reached only for a non-empty state that carries none of Disabled, Pressed, Hot or
        ' Focused, for example Selected alone. In that case the image-tiling path below is used.
        Dim oldClip As Region = e.Graphics.Clip
        Dim curBackgroundImage As Image = Nothing
        ' Clipping to bounds trims the last tile, which usually extends past the right edge.
        e.Graphics.Clip = New Region(bounds)

        If (aState And BxState.Disabled) = BxState.Disabled Then
          VistaRenderer.GetRenderer().PaintButtonBackground(e, bounds, aState)
        ElseIf (aState And BxState.Pressed) = BxState.Pressed Then
          curBackgroundImage = My.Resources.button_background_yellow_hot
        ElseIf (aState And BxState.Hot) = BxState.Hot Then
          curBackgroundImage = My.Resources.button_background_yellow
        Else
          curBackgroundImage = My.Resources.button_background_blue
        End If

        If Not curBackgroundImage Is Nothing Then
          Dim i, k As Single
          k = bounds.Right
          ' Tiles the image left to right, one image width per step, and stretches each tile to
          ' the bounds height. For Left 10, Right 50 and an image 16 wide, tiles start at 10, 26
          ' and 42, and the last one is clipped at 50.
          For i = bounds.Left To k Step curBackgroundImage.Width
            e.Graphics.DrawImage(curBackgroundImage, i, bounds.Y, curBackgroundImage.Width, bounds.Height)
          Next i
        End If

        ' Restores the caller's clip so that later painting in the same event is not confined to
        ' bounds.
        e.Graphics.Clip = oldClip

      End If

    End Sub

    Public Sub PaintButtonBorder(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal bounds As System.Drawing.Rectangle, ByVal aState As BxState) Implements IBxRenderer.PaintButtonBorder
      ' Ignores aState: every button gets the same light grey rounded border with radius 4.
      Bridalio.Shared.Drawing.BxDrawingTool.DrawRoundedRectangle(e.Graphics, bounds, Color.FromArgb(200, 200, 200), 4)
    End Sub

    Public Sub PaintComboBoxArrow(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal theBounds As System.Drawing.Rectangle, ByVal aState As BxState) Implements IBxRenderer.PaintComboBoxArrow
      ' Combobox arrows are drawn entirely by the VistaRenderer instance.
      VistaRenderer.GetRenderer().PaintComboBoxArrow(e, theBounds, aState)
    End Sub

    Public Sub PaintComboboxItem(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal aText As String, ByVal theBounds As System.Drawing.Rectangle, ByVal aState As BxState, ByVal aTextOffset As Point) Implements IBxRenderer.PaintComboboxItem

      ' Pressed and hot items reuse the button background, passing only that single flag, so any
      ' other flags on the item do not affect it.
      If (aState And BxState.Pressed) = BxState.Pressed Then
        PaintButtonBackground(e, theBounds, BxState.Pressed)

        Dim theRect As Rectangle = theBounds
        theRect.Height -= 1
        theRect.Width -= 1
      ElseIf (aState And BxState.Hot) = BxState.Hot Then
        PaintButtonBackground(e, theBounds, BxState.Hot)

        Dim theRect As Rectangle = theBounds
        theRect.Width -= 2
        theRect.Height -= 2
      Else
        ' Items that are neither pressed nor hot get a flat cream fill.
        Using miBrush As New SolidBrush(System.Drawing.Color.FromArgb(252, 249, 243))
          e.Graphics.FillRectangle(miBrush, theBounds)
        End Using
      End If

      Dim curBounds As Rectangle = theBounds

      ' The offset moves the text origin and shrinks the size by the same amount, which keeps the
      ' right and bottom edges fixed. For example, an offset of (4,2) on 0,0,100,20 gives
      ' 4,2,96,18.
      If aTextOffset <> Point.Empty Then
        curBounds.X += aTextOffset.X
        curBounds.Width -= aTextOffset.X
        curBounds.Y += aTextOffset.Y
        curBounds.Height -= aTextOffset.Y
      End If

      ' Text uses the system menu font, centred vertically and cut with an ellipsis when too wide,
      ' over the background painted above.
      TextRenderer.DrawText(e.Graphics, aText, System.Drawing.SystemFonts.MenuFont, curBounds, SystemColors.WindowText, Color.Transparent, TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter)

    End Sub

    ''' <summary>
    ''' Shared, so it can be called without an instance. At 90 degrees the gradient runs from the
    ''' light top colour down to the darker bottom colour.
    ''' </summary>
    Public Shared Sub DrawToolStripBackgroundHorizontal(ByVal g As Graphics, ByVal bounds As Rectangle)
      Using backgroundBrush As New Drawing2D.LinearGradientBrush(bounds, Color.FromArgb(255, 252, 249, 243), Color.FromArgb(255, 236, 225, 201), 90.0F)
        g.FillRectangle(backgroundBrush, bounds)
      End Using

      Using borderPen As New Pen(Color.FromArgb(50, 0, 0, 0), 1)
        ' Draws a faint dark line along the bottom pixel row, at Y + Height − 1, so it stays
        ' inside bounds.
        g.DrawLine(borderPen, bounds.X, bounds.Y + bounds.Height - 1, bounds.X + bounds.Width, bounds.Y + bounds.Height - 1)
      End Using
    End Sub

#End Region

  End Class
End Namespace
