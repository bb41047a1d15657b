' Implements the address column: its header caption, width, number format and per-line address
' text. UIAddress computes CharSpace in GetPreferredSize, and both LineFormat and UIAddressLine
' padding depend on that value, so layout must run before lines render meaningful widths. Changing
' NumberBase or leading-zero display triggers repaints that rebuild the lines. AddressDropDown is
' a borderless popup placed directly under the address header.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class AddressDropDown
	Inherits Form

	Public Sub New(ByVal uiAddress As UIAddress)

		Me.SetStyle(ControlStyles.ResizeRedraw, True)

		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Dim editor As BxHexeditor = uiAddress.Hexeditor
		' The popup is placed in screen coordinates at the address column's top-left, moved down
		' by the headline height, and matches the header width.
		Dim clientCoordsOfCaret As Point = (editor.PointToScreen(uiAddress.Bounds.Location))
		clientCoordsOfCaret.Y += (uiAddress.Hexeditor.HeadlineHeightInPixel)
		Me.StartPosition = FormStartPosition.Manual
		Me.Location = clientCoordsOfCaret
		Me.MinimumSize = New System.Drawing.Size(1, 1)
		Me.Width = uiAddress.Header.Bounds.Width
		Me.Height = 120
		Me.Opacity = 1
		Me.BackColor = Color.White
		Me.SuspendLayout()
		Me.Name = "AddressDropDown"
		Me.ResumeLayout(False)

	End Sub


	Public Sub New()

	End Sub
	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
		MyBase.OnPaint(e)
		Dim frame As Rectangle = ClientRectangle
		' Width and height are reduced by one so the right and bottom edges of the gray frame fall
		' inside the client area.
		frame.Width -= 1 : frame.Height -= 1
		e.Graphics.DrawRectangle(Pens.Gray, frame)
	End Sub
End Class

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UIAddressDefaultCaptionFactory
	Inherits UICaptionFactory


	Private AddressView As UIAddress

	Public Overloads Overrides Function BuildCaption() As String
		Dim result As String = " "
		If AddressView.Hexeditor.ShowOffsetInsteadOfAddresses Then
			result &= Bridalio.Localizer.StringProvider.Strings.HexEditor.Offset
		Else
			result &= Bridalio.Localizer.StringProvider.Strings.Chip.Common.Address
		End If
		Return result
	End Function

	Public Sub New(ByVal owner As UIAddress)
		If owner Is Nothing Then
			Throw New ArgumentNullException("owner")
		Else
			AddressView = owner
		End If
	End Sub

End Class


<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UIAddress
	Inherits BxHexeditorUIColumn

	Friend extra_space_for_Icon As Integer = 1
	Private myCharSpace As Integer

	Public ReadOnly Property LineFormat() As String
		Get
			' The format is "X" for hex and "D" for decimal, with CharSpace appended when leading
			' zeros are shown; "X8", for example, zero-pads to 8 digits. Before GetPreferredSize
			' has run, myCharSpace is 0.
			Dim result As String = "X"
			If NumberBase = Bridalio.Shared.BxTypes.BxNumberBase.Decimal Then
				result = "D"
			End If
			If Me.ShowLeadingZeros Then
				result &= myCharSpace.ToString
			End If
			Return result
		End Get
	End Property

	Public ReadOnly Property CharSpace() As Integer
		Get
			Return myCharSpace
		End Get
	End Property

	Private myShowLeadingZeros As Boolean = True
	Public Property ShowLeadingZeros() As Boolean
		Get
			Return myShowLeadingZeros
		End Get
		Set(ByVal value As Boolean)
			If myShowLeadingZeros <> value Then
				myShowLeadingZeros = value
				InvalidateAddresses()
			End If
		End Set
	End Property
	Private Sub InvalidateAddresses()
		Me.Hexeditor.LeftEditor.UpdateCaption()
		Me.Hexeditor.RightEditor.UpdateCaption()
		Me.Hexeditor.Invalidate()
	End Sub
	Private myNumberbase As Bridalio.Shared.BxTypes.BxNumberBase = Bridalio.Shared.BxTypes.BxNumberBase.Hexadecimal
	Public Property NumberBase() As Bridalio.Shared.BxTypes.BxNumberBase
		Get
			Return myNumberbase
		End Get
		Set(ByVal value As Bridalio.Shared.BxTypes.BxNumberBase)
			If myNumberbase <> value Then
				' Only Decimal and Hexadecimal are stored. Any other value leaves the base
				' unchanged, though a full invalidate still follows.
				Select Case value
					Case Bridalio.Shared.BxTypes.BxNumberBase.Decimal
						myNumberbase = value
					Case Bridalio.Shared.BxTypes.BxNumberBase.Hexadecimal
						myNumberbase = value
				End Select
				Me.Hexeditor.CompleteInvalidate()
			End If
		End Set
	End Property

	Public Sub New(ByVal theHexeditor As BxHexeditor)
		MyBase.New(theHexeditor)
		SetCaptionFactory(New UIAddressDefaultCaptionFactory(Me))
	End Sub

	Public Overrides Function GetPreferredSize(ByVal sugestedSize As System.Drawing.Size) As System.Drawing.Size
		Dim result As Size = sugestedSize
		' The address of the last line's start sets the digit count, with a minimum of 8. For
		' example, &H123456789 needs 9 digits, so with one icon column the width is 9+2+1 = 12
		' characters.
		Dim lastAddress As Int64 = Math.Max(0L, (Hexeditor.Document.LineCount - 1) * Hexeditor.BytesPerLine)
		Dim lastAddressText As String
		If Me.NumberBase = Bridalio.Shared.BxTypes.BxNumberBase.Hexadecimal Then
			lastAddressText = lastAddress.ToString("X")
		Else
			lastAddressText = lastAddress.ToString("D")
		End If
		myCharSpace = Math.Max(lastAddressText.Length, 8)
		result.Width = m_Hexeditor.CharSize.Width * (CharSpace + 2 + Me.extra_space_for_Icon)
		Return result
	End Function


	Protected Overrides Function CreateLinePrototype() As UILine
		Return New UIAddressLine(Me)
	End Function
	Protected Overrides Sub PaintCaptionForeground(ByVal e As System.Windows.Forms.PaintEventArgs)
		' Pressed and hot states both paint the button background in the Hot style.
		If (State And BxState.Pressed) = BxState.Pressed Then
			Dim caption As Rectangle = HeadLineBounds
			caption.Inflate(-1, -1)
			caption.Height -= 1
			ProgExpressRenderer.GetInstance().PaintButtonBackground(e, caption, BxState.Hot)
		ElseIf (State And BxState.Hot) = BxState.Hot Then
			Dim caption As Rectangle = HeadLineBounds
			caption.Inflate(-1, -1)
			caption.Height -= 1
			ProgExpressRenderer.GetInstance().PaintButtonBackground(e, caption, BxState.Hot)
		End If
		Dim theAddress As UIAddress = Me
		Using brush As New SolidBrush(Color.FromArgb(80, Hexeditor.ForeColor))
			Dim markerLocation As Point = New Point(Bounds.X + Hexeditor.CharSize.Width \ 2, Bounds.Top + Hexeditor.HeadlineHeightInPixel \ 2 - Hexeditor.CharSize.Height \ 2)
			markerLocation.Y -= 2
			Dim baseMarker As String
			If theAddress.NumberBase = Bridalio.Shared.BxTypes.BxNumberBase.Hexadecimal Then
				baseMarker = "H"
			Else
				baseMarker = "D"
			End If

			Dim underscoreSize As SizeF = e.Graphics.MeasureString("_", Hexeditor.Font)

			' A faded H or D marks the number base. The header text follows in black, offset by
			' the width of an underscore.
			e.Graphics.DrawString(baseMarker, Hexeditor.Font, brush, markerLocation.X, markerLocation.Y, StringFormat.GenericTypographic)
			brush.Color = Color.Black
			e.Graphics.DrawString(Header.Text, Hexeditor.Font, brush, markerLocation.X + underscoreSize.Width, markerLocation.Y, StringFormat.GenericTypographic)
		End Using
	End Sub

End Class
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UIAddressLine
	Inherits UILine

	Private AddressView As UIAddress

	Public Overrides Function Clone() As UILine
		Return New UIAddressLine(AddressView)
	End Function
	''' <summary>
	''' Colours digits from the right in alternating groups of 2 (hex) or 3 (decimal). For hex
	''' "0001F4A0": "A0" uses colour 1, "F4" colour 2, "01" colour 1 and "00" colour 2. Padding
	''' characters are coloured as well.
	''' </summary>
	Private Sub ColorChars()
		Dim index As Integer = 0
		Dim charsPerGroup As Integer = 2
		If Me.AddressView.NumberBase = Bridalio.Shared.BxTypes.BxNumberBase.Decimal Then
			charsPerGroup = 3
		End If
		Dim colSet1 As Color = AddressView.Hexeditor.AddressColor1
		Dim colSet2 As Color = AddressView.Hexeditor.AddressColor2
		For i As Integer = Chars.Count - 1 To 0 Step -1
			index += 1
			If index <= charsPerGroup Then
				Chars(i).ForeColor = colSet1
			Else
				Chars(i).ForeColor = colSet2
				If index = charsPerGroup * 2 Then
					index = 0
				End If
			End If
		Next
	End Sub

	Public Overrides Sub Invalidate()
		Dim shownAddress As Int64
		If AddressView.Hexeditor.ShowOffsetInsteadOfAddresses Then
			shownAddress = Math.Max(Me.LineOffset, 0L)
		Else
			shownAddress = Math.Max(Me.LineAddress, 0L)
		End If
		' Lines at or past the document end are cleared, so no addresses appear below the data.
		' Negative offsets and addresses are shown as 0.
		If Math.Max(Me.LineOffset, 0L) < Me.ParentView.Hexeditor.Document.ByteCount Then
			Dim addr As String = shownAddress.ToString(AddressView.LineFormat)
			' The text is right-aligned to CharSpace plus the icon columns, and the line is
			' chopped to that length.
			addr = RSet(addr, AddressView.CharSpace + AddressView.extra_space_for_Icon)
			Me.SetString(0, addr, AddressView.Hexeditor.AddressColor1, AddressView.Hexeditor.ColorSettings.BackcolorOfEditor)
			Me.ChopLineAt(addr.Length)
			ColorChars()
		Else
			Chars.Clear()
		End If
	End Sub

	Public Sub New(ByVal owner As UIAddress)
		MyBase.New(owner)
		AddressView = owner
	End Sub
End Class
End Namespace
