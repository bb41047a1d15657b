' Draws a dual-in-line chip: an 80-pixel-wide body, 20 pixels tall per pin per side, with a notch
' arc on the top edge. One BXDilPin is placed per pin, numbered down the left side and back up the
' right. Changing VerticalPinCount, which counts pins per side, runs CreateDIL through
' OnVerticalPinCountChanged, rebuilding items and size. With AllowPinResize set, dragging the
' bottom edge adds or removes pins while Paint draws feedback bands. Pin text holds pin-mode
' names, which the mode methods map to IDs through BxPinMode and the rotate and mirror methods
' permute.
Namespace Windows.Forms

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxDIPChip
        Inherits BxChip

        ''' <summary>
        ''' Passed to BxChip and to each pin as its pin width; the constructor's aPinWidth argument
        ''' is not used.
        ''' </summary>
        Public Const DipPinWidth As Integer = -1

        Public Sub New(ByVal aHost As IBxUIHost, ByVal aPosition As Point, ByVal aPinCount As Integer, ByVal aPinWidth As Integer)
            MyBase.New(aHost, aPosition, DipPinWidth)
            ' Pins come in pairs, one per side, so an odd count is rejected. For example, 16 pins
            ' give VerticalPinCount 8, which builds the chip.
            If aPinCount Mod 2 <> 0 Then
                Throw New ArgumentException("DIL Pincount has to be eval", "aPinCount")
            End If
            Me.VerticalPinCount = aPinCount \ 2
        End Sub
        ''' <summary>
        ''' Enables dragging the bottom edge to change the pin count.
        ''' </summary>
        Private myAllowResize As Boolean
        Public Property AllowPinResize() As Boolean
            Get
                Return myAllowResize
            End Get
            Set(ByVal value As Boolean)
                myAllowResize = value
            End Set
        End Property
        ''' <summary>
        ''' Only ever added to. Pins beyond PinCount stay here, off the item list, so their text
        ''' returns if the chip grows again.
        ''' </summary>
        Private myPins As New List(Of BXDilPin)
        ''' <summary>
        ''' Set for the length of CreateDIL. Re-entry throws, and Pin_TextChanged ignores edits
        ''' while it is set.
        ''' </summary>
        Private createingDipChip As Boolean = False

        Private Sub CreateDIL()


            If createingDipChip Then Throw New NotSupportedException

            createingDipChip = True

            Dim pinColor() As Color = {Color.Black, Color.Green}
            Dim numPins As Integer = Me.PinCount
            Dim pinsPerSite As Integer = numPins \ 2
            ' clear items
            Me.Items.Clear()

            Dim dipWidth As Integer = 80
            ' For 16 pins: 8 per side, so the height is 160.
            Dim dipHeight As Integer = 20 * pinsPerSite
            Dim dipSize As New Size(dipWidth, dipHeight)
            ' pinpos holds Origin with X and Y swapped, so below pinpos.Y is horizontal and
            ' pinpos.X is vertical; Paint and OnHost_MouseMove use the same layout.
            Dim pinpos As New Point(Origin.Y, Origin.X)


            Me.Items.AddRect(pinpos.Y, pinpos.X, dipWidth, dipHeight)
            ' Draws a 20x20 arc centred on the top edge's midpoint: x offset 80/2 - 10 = 30, y
            ' offset -10.
            Me.Items.AddArc(pinpos.Y + (dipWidth / 2) - 10, pinpos.X - 10, 20, 20, 0, 180)


            With pinpos
                ' The first pin sits 4 pixels below the top edge.
                .X += 4
                Dim rectPinID As New Rectangle(.Y + 5, .X, 30, 12)
                Dim rectPinCaption As New Rectangle(.Y - 115, .X, 100, 14)
                Dim p As BXDilPin
                ' Creates only the missing pins, hooking each so edits mark the chip modified; new
                ' pins start with GlobalNotConnectedPinText.
                While Me.myPins.Count < numPins
                    p = New BXDilPin(Nothing, Point.Empty, System.Windows.Forms.HorizontalAlignment.Left, "##", -1, BxChip.GlobalNotConnectedPinText)
                    AddHandler p.TextChanged, AddressOf Pin_TextChanged
                    Me.myPins.Add(p)
                End While

                Dim PinID As Integer = 1
                ' Left side, top to bottom: pins 1..n sit at Origin x, 20 pixels apart,
                ' right-aligned so their text boxes extend left outside the body.
                For i As Integer = 1 To pinsPerSite
                    p = Me.myPins(PinID - 1)
                    p.Origin = New Point(pinpos.Y, pinpos.X)
                    ' Alignment and Caption each rebuild the pin, so CaptionColor is set after
                    ' them.
                    p.Alignment = System.Windows.Forms.HorizontalAlignment.Right
                    p.Caption = PinID.ToString()
                    ' Odd pin numbers are green and even ones black.
                    p.CaptionColor = pinColor(PinID Mod 2)
                    Me.Items.Add(p)
                    .X += 20
                    PinID += 1
                Next

                ' Moves to the right edge; pinpos.X now sits one step below the last left pin.
                .Y += dipSize.Width


                ' Right side, bottom to top: for 8 pins, pins 5..8 land at y offsets 64, 44, 24,
                ' 4, opposite pins 4..1.
                For i As Integer = 1 To pinsPerSite

                    .X -= 20
                    p = Me.myPins(PinID - 1)
                    p.Origin = New Point(pinpos.Y, pinpos.X)
                    p.Alignment = System.Windows.Forms.HorizontalAlignment.Left
                    p.Caption = PinID.ToString()
                    p.CaptionColor = pinColor(PinID Mod 2)

                    Me.Items.Add(p)

                    PinID += 1
                Next

            End With
            ' May raise Resized; the build flag is cleared only after it.
            Me.SetSize(dipSize)
            createingDipChip = False
        End Sub

        ' for resizing
        Private inResizeDipArea, isResizing As Boolean
        Private oldCursor As Cursor

        Private mySplitLine_yPos As Integer
        Public Overrides Sub Paint(ByVal pe As PaintEventArgs)
            MyBase.Paint(pe)

            Dim pinpos As New Point(Origin.Y, Origin.X)
            If isResizing Then
                ' Bands reach 1250 pixels beyond each side of the body, and _st_Y is the body's
                ' bottom edge.
                Dim _minSplitPos As Integer = pinpos.Y - 1250
                Dim _maxSplitPos As Integer = pinpos.Y + Size.Width + 1250
                Dim _st_Y As Integer = pinpos.X + Size.Height
                ' The red band above the edge grows stronger as the split line rises. dst_y is
                ' clamped to -20 and alpha = |min(dst_y,0)|/20*120 + 20, so 10 pixels above gives
                ' 80 and 20 or more gives 140; at or below the edge it stays 20.
                Dim dst_y As Integer = Math.Max(Me.mySplitLine_yPos - _st_Y, -20)
                Dim alpha As Integer = (Math.Abs(Math.Min(dst_y, 0)) / 20) * 120 + 20

                Dim band As New Rectangle(_minSplitPos, _st_Y - 20, _maxSplitPos - _minSplitPos, 20)
                Using b As New System.Drawing.Drawing2D.LinearGradientBrush(band, Color.FromArgb(alpha, Color.Red), Color.Transparent, 90)
                    pe.Graphics.FillRectangle(b, band)
                End Using
                ' A solid red line marks the removal threshold once the split line is more than 2
                ' pixels above the edge.
                If dst_y < -2 Then
                    Using p As New Pen(Color.FromArgb(150, Color.Red))
                        p.Width = 1
                        pe.Graphics.DrawLine(p, _minSplitPos, _st_Y - 20, _maxSplitPos, _st_Y - 20)
                    End Using
                End If
                ' The green band below mirrors the red one, measured downward, and marks where
                ' pins get added.
                dst_y = Math.Max(_st_Y - Me.mySplitLine_yPos, -20)
                alpha = (Math.Abs(Math.Min(dst_y, 0)) / 20) * 120 + 20
                band.Offset(0, 20)
                Using b As New System.Drawing.Drawing2D.LinearGradientBrush(band, Color.FromArgb(alpha, Color.Green), Color.Transparent, -90)
                    pe.Graphics.FillRectangle(b, band)
                End Using
                If dst_y < -2 Then
                    Using p As New Pen(Color.FromArgb(150, Color.Green))
                        p.Width = 1
                        pe.Graphics.DrawLine(p, _minSplitPos, _st_Y + 20, _maxSplitPos, _st_Y + 20)
                    End Using
                End If


                ' The split line itself follows the mouse and reaches 250 pixels past the bands.
                Using p As New Pen(Color.FromArgb(200, 30, 170, 255))
                    p.Width = 2
                    pe.Graphics.DrawLine(p, _minSplitPos - 250, Me.mySplitLine_yPos, _maxSplitPos + 250, Me.mySplitLine_yPos)
                End Using
            End If

        End Sub


        Protected Overrides Sub OnHost_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            ' Does nothing unless resizing is allowed, including cursor changes.
            If Me.AllowPinResize = False Then Exit Sub
            Dim pinpos As New Point(Origin.Y, Origin.X)
            If Me.isResizing Then
                Me.mySplitLine_yPos = e.Y
                ' More than 20 pixels above the bottom edge removes pins, and more than 20 below
                ' adds them. Each change runs CreateDIL and SetSize, so the next move is compared
                ' with the new bottom edge.
                If (Me.mySplitLine_yPos < (pinpos.X + Me.Size.Height) - 20) Then
                    If (Me.VerticalPinCount > 0) Then
                        ' Two per side, so each step changes the count by four pins and the height
                        ' by 40 pixels.
                        Me.VerticalPinCount -= 2
                    End If
                ElseIf (Me.mySplitLine_yPos > (pinpos.X + Size.Height) + 20) Then
                    Me.VerticalPinCount += 2
                End If
                Me.Host.Invalidate()
            Else
                ' Hit strip 6 pixels tall, straddling the bottom edge across the body width.
                Dim _SplitRect As New Rectangle(New Point(pinpos.Y, pinpos.X + Me.Size.Height - 3), New Size(Me.Size.Width, 6))
                If _SplitRect.Contains(e.Location) Then
                    ' The cursor is set once on entry and restored once on leaving, not on every
                    ' move.
                    If Me.inResizeDipArea = False Then
                        Me.inResizeDipArea = True
                        Me.Host.SetCursor(System.Windows.Forms.Cursors.HSplit)
                    End If
                ElseIf Me.inResizeDipArea Then
                    Me.inResizeDipArea = False
                    If Not isResizing Then
                        Me.Host.RestoreCursor()
                    End If
                End If
            End If
        End Sub

        Protected Overrides Sub OnHost_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnHost_MouseDown(sender, e)
            ' A drag starts only when the button is pressed inside the hit strip.
            If Me.myAllowResize AndAlso Me.inResizeDipArea Then
                Me.isResizing = True
                Me.mySplitLine_yPos = e.Location.Y
                Me.Host.Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnHost_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnHost_MouseUp(sender, e)
            Me.isResizing = False
            Me.Host.Invalidate()
            ' Keeps the split cursor if the mouse is still over the strip.
            If Not Me.inResizeDipArea Then
                Me.Host.RestoreCursor()
            End If
        End Sub


        ''' <summary>
        ''' Shifts text toward lower pin numbers with wrap-around: A B C D becomes B C D A.
        ''' </summary>
        Public Overrides Sub RotatePinsRight()
            Dim t As String = myPins(0).Text
            For i As Integer = 0 To Me.PinCount - 2
                myPins(i).Text = myPins(i + 1).Text
            Next
            myPins(Me.PinCount - 1).Text = t

            Host.Invalidate()
        End Sub


        ''' <summary>
        ''' Opposite direction: A B C D becomes D A B C.
        ''' </summary>
        Public Overrides Sub RotatePinsLeft()
            Dim t As String = myPins(Me.PinCount - 1).Text
            For i As Integer = Me.PinCount - 1 To 1 Step -1
                myPins(i).Text = myPins(i - 1).Text
            Next
            myPins(0).Text = t
            Host.Invalidate()
        End Sub

        Public Overrides Sub MirrorPins()
            ' Swaps pin i with pin PinCount-1-i; for 8 pins that pairs 1 with 8, 2 with 7, 3 with
            ' 6 and 4 with 5, reversing the order of names.
            For i As Integer = 0 To Me.PinCount / 2 - 1
                Dim t As String = myPins(i).Text
                myPins(i).Text = myPins(PinCount - 1 - i).Text
                myPins(PinCount - 1 - i).Text = t
            Next
            Host.Invalidate()
        End Sub

        Public Overrides Sub SetPinMode(ByVal pinNumber As Integer, ByVal pinModeID As Integer)
            ' Pin numbers are 1-based, and numbers above PinCount are ignored.
            If pinNumber <= Me.PinCount Then
                Me.myPins(pinNumber - 1).Text = BxPinMode.GetInstance.GetName(pinModeID)
            End If
        End Sub

        Public Overrides Function GetPinModes() As Integer()

            Dim lst As New List(Of Integer)
            For i As Integer = 1 To Me.PinCount
                lst.Add(Me.GetMode(i))
            Next
            Return lst.ToArray
        End Function

        Public Overrides Function GetMode(ByVal pinNumber As Integer) As Integer
            ' Throws KeyNotFoundException when the pin text is not a pin-mode name.
            Return BxPinMode.GetInstance.GetID(Me.myPins(pinNumber - 1).Text)
        End Function


        Private Sub Pin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Ignores events raised while CreateDIL is rebuilding.
            If createingDipChip Then Exit Sub
            Me.Modified = True
        End Sub
        Protected Overrides Sub OnVerticalPinCountChanged()
            MyBase.OnVerticalPinCountChanged()
            Me.CreateDIL()
        End Sub
        Public Overrides ReadOnly Property PinCount() As Integer
            Get
                ' VerticalPinCount counts pins per side, so the total is twice that.
                Return MyBase.VerticalPinCount * 2
            End Get
        End Property
    End Class

End Namespace
