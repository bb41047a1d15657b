Imports System.Runtime.InteropServices

Namespace Windows.Forms


    ''' <summary>
    ''' One chip pin: a contact pad, a caption showing the pin number and a combobox holding the pin
    ''' mode text.
    ''' </summary>
    <ComVisible(True)>
    Public Class BxPLCCPin
        Inherits BxUIGroupControl

        Public Event TextChanged As EventHandler


        ' === Properties ===================================================================================

        Private myBorderSide As AnchorStyles
        Private myPinWidth As Integer

        Public Property BorderSide() As AnchorStyles
            Get
                Return myBorderSide
            End Get
            Set(ByVal value As AnchorStyles)
                ' A side change rebuilds every shape. The pin number is recovered by parsing the
                ' caption text, so that caption must stay an integer. The stored pin width is passed.
                If value <> myBorderSide Then
                    myBorderSide = value
                    SetupPin(Integer.Parse(Me.captionPad.Text), Me.Text, myPinWidth)
                End If
            End Set
        End Property

        Public Property Text() As String
            Get
                Return textPad.Text
            End Get
            Set(ByVal value As String)
                textPad.Text = value
            End Set
        End Property


        ' === Members ======================================================================================

#Region "Shape Identifiers"

        Private contactPad As BxUIRect
        Private captionPad As BxUIText
        Private WithEvents textPad As BXUIPinCombobox

#End Region


        ' === Constructors =================================================================================

        ''' <summary>
        ''' Creates a new instance of a PinGroup
        ''' </summary>
        ''' <param name="aHost">The owner BxHost object</param>
        ''' <param name="aOrigin">The origin in world coordinates</param>
        ''' <param name="aBorderSide">Determines the border side</param>
        ''' <param name="pinNumber">The pin number to be printed</param>
        ''' <param name="aText">The text of the associated Pin</param>
        Public Sub New(ByVal aHost As IBxUIHost, ByVal aOrigin As Point _
                , ByVal aBorderSide As AnchorStyles, ByVal pinNumber As Integer, ByVal aText As String, ByVal pinWith As Integer)
            MyBase.New(aHost, aOrigin)

            ' The field is assigned directly, not through the property, because the setter reads
            ' captionPad, which does not exist until SetupPin runs.
            myBorderSide = aBorderSide
            SetupPin(pinNumber, aText, pinWith)
        End Sub


        ' === Methods ======================================================================================

        Public Property CaptionColor() As Color
            Get
                Return Me.captionPad.ForeColor
            End Get
            Set(ByVal value As Color)
                Me.captionPad.ForeColor = value
            End Set
        End Property

        ' Setups the content of the pin
        Private Sub SetupPin(ByVal pinNum As Integer, ByVal pinText As String, ByVal pinwidth As Integer)
            ' All shapes are replaced, including the combobox. Because textPad is declared
            ' WithEvents, the TextChanged handler moves to the new instance.
            Items.Clear()
            myPinWidth = pinwidth

            ' create shapes
            Dim contactPadRect As New Rectangle(Origin, New Size(pinwidth, 12))
            Dim captionPadRect As New Rectangle(Origin, New Size(30, 14))
            Dim textPadRect As New Rectangle(Origin, New Size(150, 14))

            ' Gap between the contact pad and the caption or text.
            Dim offset As Integer = 5

            contactPad = Items.AddRect(contactPadRect)
            captionPad = Items.AddText(captionPadRect, CStr(pinNum))
            textPad = New BXUIPinCombobox(Host, textPadRect, pinText)


            ' variable boder sides
            Select Case myBorderSide
                Case AnchorStyles.Top
                    ' rotate by 90° and move in the middle
                    contactPad.RotationAngle = 270.0F

                    ' move captionPad
                    captionPad.Move(0, offset)

                    ' move textPAD
                    textPad.Move(0, -offset - contactPadRect.Width)
                    textPad.RotationAngle = 270.0F


                    ' draw pin-1 symbol
                    If pinNum = 1 Then
                        Dim p As Point = Origin
                        p.Y += 25
                        p.X = CInt(p.X + contactPadRect.Width / 2)

                        Items.AddCircle(p, 5).ForeColor = Color.Gray
                    End If

                Case AnchorStyles.Right
                    ' move captionPad
                    captionPad.Move(-offset - captionPadRect.Width, 0)
                    captionPad.Alignment = ContentAlignment.TopRight

                    ' move textPad
                    textPad.Move(offset + contactPadRect.Width, 0)

                Case AnchorStyles.Left
                    ' The pad is shifted left by its own width so it sticks out from the body edge
                    ' instead of overlapping it.
                    contactPad.Move(-contactPad.Bounds.Width, 0)

                    ' move captionPad
                    captionPad.Move(offset, 0)

                    ' move textPad
                    textPad.Move(-offset - contactPadRect.Width - textPadRect.Width, 0)
                    textPad.Alignment = ContentAlignment.TopRight

                Case AnchorStyles.Bottom
                    ' rotate by 90° and move in the middle
                    contactPad.RotationAngle = 90.0F

                    ' move captionPad
                    captionPad.Move(-2 - contactPadRect.Height, -offset - captionPadRect.Height)

                    ' move textPad
                    textPad.Move(-contactPadRect.Height, +offset + contactPadRect.Width + textPadRect.Width)
                    ' The text is rotated like the top side's, but it is shifted down by its own
                    ' width, so it reads away from the body.
                    textPad.RotationAngle = 270.0F
                    textPad.Alignment = ContentAlignment.TopRight

                ' For this combination, and for any other value, shapes stay at the origin with no
                ' rotation.
                Case (AnchorStyles.Bottom Or AnchorStyles.Top)
            End Select


            ' add to ExtElement as a collection
            Items.Add(textPad)
        End Sub

        ' === Events =======================================================================================

        Private Sub textPad_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles textPad.TextChanged
            ' Re-raised with the pin as sender, so a chip can listen to all of its pins with one
            ' handler.
            RaiseEvent TextChanged(Me, EventArgs.Empty)
        End Sub

    End Class

End Namespace
