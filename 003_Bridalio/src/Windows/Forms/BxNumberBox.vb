' Provides a custom-painted text box for entering a whole number in base 2, 8, 10 or 16, with a
' base button that switches the base and an optional second button to its right. NumberText is the
' only store of the number: Value and LongValue parse it in the current base through
' GetCurrentAbsNumber, and SetCurrentAbsNumber writes a magnitude back formatted in that base,
' with an optional leading minus. Every change to NumberText runs ValidateNumber, which may assign
' a clamped value and so re-enter the setter once, and then ForceInvalidate repaints the digits at
' once. Keyboard, mouse and clipboard handlers edit the text around myCaretIndex, mySelectionStart
' and a signed selection length, then raise ValueChangedByUser and ValueChanged. A base switch
' goes through DoChangeBase, which converts the text between bases between a blocking fade-out and
' fade-in of ForeColor.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Bridalio.Localizer
Imports System.Threading
Imports Bridalio.Shared.Drawing
Imports System.Drawing.Drawing2D

Namespace Windows.Forms
    ''' <summary>
    ''' Dieses Control dient als Textbox für Zahlen, die frei in ihrer Basis eingeben werden können.
    ''' </summary>
    <ComVisible(True)>
    <Designer(GetType(BxNumberBoxDesigner))>
    Public Class BxNumberBox : Inherits UserControl

        ''' <summary>
        ''' Raised by SetCurrentAbsNumber, so programmatic sets raise it too, and by every editing
        ''' handler; ValueChangedByUser is raised only from the key, wheel and clipboard paths.
        ''' </summary>
        Public Event ValueChanged As EventHandler
        Public Event ValueChangedByUser As EventHandler
        ''' <summary>
        ''' Raised from OnKeyDown for Enter; the text is not changed or validated at that point.
        ''' </summary>
        Public Event ReturnKeyDown As EventHandler
        Public Event SelectionChanged As EventHandler

        ''' <summary>
        ''' Layout rectangles in client coordinates: the base button starts at x 0, the optional
        ''' second button follows it, and myTextInnerBounds is where digits are drawn, clipped and
        ''' hit-tested.
        ''' </summary>
        Private myBaseButtonBounds As Rectangle
        Private myMouseButtonBounds As Rectangle
        Private myTextInnerBounds As Rectangle
        ''' <summary>
        ''' Adjusted by editing and layout code; the painting code draws digits and selection from
        ''' myTextInnerBounds instead.
        ''' </summary>
        Private myTextOuterBounds As RectangleF
        ''' <summary>
        ''' Shared renderer instance used only to paint the two button backgrounds.
        ''' </summary>
        Private myRenderer As ProgExpressRenderer = ProgExpressRenderer.GetInstance() 'BxRenderer

        ''' <summary>
        ''' Stays Transparent except during ShowErrorFlash; OnPaint tints the text area whenever its
        ''' alpha is above 0.
        ''' </summary>
        Private myErrorColor As Color = Color.Transparent

        ''' <summary>
        ''' Label drawn centred on the base button; DoChangeBase replaces it on each switch, and the
        ''' initial "HEX" matches myNumberBase 16.
        ''' </summary>
        Private myBaseButtonText As String = "HEX"

        ''' <summary>
        ''' Insertion position from 0 to NumberText.Length; several handlers write this field
        ''' directly to move the insertion point without the redraw that the CaretIndex setter
        ''' performs.
        ''' </summary>
        Private myCaretIndex As Integer = 0
        Private myCaret As BxCaret
        Private myCharSize As SizeF
        ''' <summary>
        ''' Flag set of the bases the user may switch to; all four by default.
        ''' </summary>
        Private myAllowedNumberBases As BxAllowedNumberBase = BxAllowedNumberBase.Binary Or BxAllowedNumberBase.Octal Or BxAllowedNumberBase.Decimal Or BxAllowedNumberBase.Hexadecimal
        ''' <summary>
        ''' Radix passed to Convert.ToUInt64 and used to check typed digits, e.g. a typed 9 is
        ''' rejected while this is 8.
        ''' </summary>
        Private myNumberBase As Integer = 16
        Private myShowMouseButton As Boolean = False

        ''' <summary>
        ''' Limits are kept as a magnitude plus a sign flag so the full ULong range can be used; the
        ''' defaults give the range -2147483648 to 2147483647.
        ''' </summary>
        Private myAbsoluteMaximumValue As ULong = 2147483647
        Private myAbsoluteMinimumValue As ULong = 2147483648UL
        Private myMinimumValueIsNegative As Boolean = True
        Private myAllowMinus As Boolean = True
        ''' <summary>
        ''' Decides whether hex letters are produced as "A" to "F" or "a" to "f" when typed or
        ''' formatted.
        ''' </summary>
        Private myUpperCase As Boolean = True

        ''' <summary>
        ''' Anchor of the selection; the selection runs from here by a signed length, to the right
        ''' if positive and to the left if negative.
        ''' </summary>
        Private mySelectionStart As Integer

        <Category("Data"), DefaultValue(GetType(BxAllowedNumberBase), "Binary, Octal, Decimal, Hexadecimal"), Editor(GetType(BxAllowedNumberBaseTypeEditor), GetType(System.Drawing.Design.UITypeEditor))>
        Public Property AllowedBases As BxAllowedNumberBase
            Get
                Return myAllowedNumberBases
            End Get
            Set(value As BxAllowedNumberBase)
                ' When the current base leaves the allowed set, a fallback is chosen in the order
                ' Decimal, Hexadecimal, Binary, Octal. Example: current Hexadecimal, new value
                ' Binary Or Octal gives Binary. If the new set is None, no branch matches and the
                ' base stays.
                If myAllowedNumberBases <> value Then
                    myAllowedNumberBases = value
                    If (myAllowedNumberBases And CurrentBase) = 0 Then
                        If (myAllowedNumberBases And BxAllowedNumberBase.Decimal) = BxAllowedNumberBase.Decimal Then
                            ' Going through CurrentBase converts the text and runs both fades,
                            ' just as a user switch does.
                            CurrentBase = BxAllowedNumberBase.Decimal
                        ElseIf (myAllowedNumberBases And BxAllowedNumberBase.Hexadecimal) = BxAllowedNumberBase.Hexadecimal Then
                            CurrentBase = BxAllowedNumberBase.Hexadecimal
                        ElseIf (myAllowedNumberBases And BxAllowedNumberBase.Binary) = BxAllowedNumberBase.Binary Then
                            CurrentBase = BxAllowedNumberBase.Binary
                        ElseIf (myAllowedNumberBases And BxAllowedNumberBase.Octal) = BxAllowedNumberBase.Octal Then
                            CurrentBase = BxAllowedNumberBase.Octal
                        End If
                    End If
                End If
            End Set
        End Property

        <Category("Data"), DefaultValue(GetType(BxAllowedNumberBase), "Hexadecimal"), Editor(GetType(BxSelectedNumberBaseTypeEditor), GetType(System.Drawing.Design.UITypeEditor))>
        Public Property CurrentBase As BxAllowedNumberBase
            Get
                ' Maps the radix back to its flag; None is returned only for a radix other than 2,
                ' 8, 10 or 16.
                Dim aResult As BxAllowedNumberBase = BxAllowedNumberBase.None
                If NumberBase = 2 Then
                    aResult = BxAllowedNumberBase.Binary
                ElseIf NumberBase = 8 Then
                    aResult = BxAllowedNumberBase.Octal
                ElseIf NumberBase = 10 Then
                    aResult = BxAllowedNumberBase.Decimal
                ElseIf NumberBase = 16 Then
                    aResult = BxAllowedNumberBase.Hexadecimal
                End If
                Return aResult
            End Get
            Set(value As BxAllowedNumberBase)
                ' The check passes for None and for combined flags as long as they are allowed,
                ' but then no Case matches and nothing changes. For example, Binary Or Octal with
                ' both allowed is a no-op.
                If (AllowedBases And value) = value Then
                    Dim aOldBase As Integer = myNumberBase
                    Select Case value
                        Case BxAllowedNumberBase.Binary
                            NumberBase = 2
                        Case BxAllowedNumberBase.Octal
                            NumberBase = 8
                        Case BxAllowedNumberBase.Decimal
                            NumberBase = 10
                        Case BxAllowedNumberBase.Hexadecimal
                            NumberBase = 16
                    End Select
                    ' DoChangeBase faded the text out only if the radix really changed, so the
                    ' fade-in is limited to that case.
                    If myNumberBase <> aOldBase Then
                        FadeText(True)
                    End If
                End If
            End Set
        End Property

        Private Property NumberBase As Integer
            Get
                Return myNumberBase
            End Get
            Set(value As Integer)
                ' The old radix is passed along so the current text can still be parsed in the
                ' base it was typed in.
                If value <> myNumberBase Then
                    Dim aOldBase As Integer = myNumberBase
                    myNumberBase = value
                    DoChangeBase(aOldBase, myNumberBase)
                End If
            End Set
        End Property

        <Category("Appearance"), DefaultValue(False)>
        Public Property ShowMouseButton As Boolean
            Get
                Return myShowMouseButton
            End Get
            Set(value As Boolean)
                If myShowMouseButton <> value Then
                    myShowMouseButton = value
                    ' The second button's width changes where the text area starts, so the layout
                    ' is rebuilt before repainting.
                    InitializeSizes()
                    Invalidate()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Absoluter Max-Wert
        ''' </summary>
        <Category("Data")>
        <DisplayName("Maximum (abs)")>
        <CLSCompliant(False)>
        <DefaultValue(GetType(ULong), "2147483647")>
        <Browsable(True)>
        <Description("Gibt die maximal erlaubte Zahl an. Erlaubt sind Werte von 0 bis 18.446.744.073.709.551.615")>
        Public Property Maximum As ULong
            Get
                Return myAbsoluteMaximumValue
            End Get
            Set(value As ULong)
                If myAbsoluteMaximumValue <> value Then
                    myAbsoluteMaximumValue = value
                    ' Lowering the maximum below the current value rewrites the text to the new
                    ' maximum right away and flashes the text area.
                    ValidateNumber()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Gibt die aktuelle Zahl als absolute Zahl zurück
        ''' </summary>
        <CLSCompliant(False)>
        <Browsable(False)>
        Public Property Value As ULong
            Get
                ' Returns only the magnitude; the sign must be read separately from
                ' MinusSignIsSet.
                Return GetCurrentAbsNumber()
            End Get
            Set(value As ULong)
                ' Always writes a non-negative text, so setting Value removes any minus sign.
                SetCurrentAbsNumber(value, False)
            End Set
        End Property

        ''' <summary>
        ''' Gibt die aktuelle Zahl als Long-Wert widder 
        ''' </summary>
        <Category("Data")>
        <DefaultValue(GetType(Long), "0")>
        Public Property LongValue As Long
            Get
                Dim result As Long
                Try
                    ' Converting a ULong to Long is checked, so magnitudes above Long.MaxValue
                    ' raise OverflowException and the getter returns 0. Example: text "-1F" in hex
                    ' gives Value 31 and a result of -31.
                    result = CType(Value, Long)
                    If MinusSignIsSet Then
                        result *= -1
                    End If
                Catch ex As Exception
                    result = 0
                End Try
                Return result
            End Get
            Set(value As Long)
                Try
                    ' Math.Abs(Long.MinValue) overflows, and SetCurrentAbsNumber throws when a
                    ' negative value is set while AllowMinus is False; both cases end up in the
                    ' catch, which sets the text to 0.
                    SetCurrentAbsNumber(Math.Abs(value), value < 0)
                Catch ex As Exception
                    SetCurrentAbsNumber(0, False)
                End Try
            End Set
        End Property

        <CLSCompliant(False)>
        <Browsable(False)>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property IntegerValue As Integer
            Get
                ' The Long to Integer conversion is checked, so a value outside the Integer range
                ' raises OverflowException here.
                Return CType(LongValue, Integer)
            End Get
            Set(value As Integer)
                LongValue = value
            End Set
        End Property

        ''' <summary>
        ''' Gibt den abs. Min-Wert zurück oder legt diesen fest.
        ''' </summary>
        <Category("Data")>
        <DisplayName("Minimum (abs.)")>
        <CLSCompliant(False)>
        <DefaultValue(GetType(ULong), "2147483648")>
        <Description("Minimum als absolute Zahl, damit der Zahlenbereich von ULong voll genutzt werden kann.")>
        Public Property AbsolutMinimum As ULong
            Get
                Return myAbsoluteMinimumValue
            End Get
            Set(value As ULong)
                If myAbsoluteMinimumValue <> value Then
                    myAbsoluteMinimumValue = value
                    ' Revalidates so a negative text beyond the new minimum is replaced
                    ' immediately.
                    ValidateNumber()
                End If
            End Set
        End Property

        <Category("Data")>
        <DefaultValue(True)>
        Public Property MinimumIsNegative As Boolean
            Get
                Return myMinimumValueIsNegative
            End Get
            Set(value As Boolean)
                If myMinimumValueIsNegative <> value Then
                    myMinimumValueIsNegative = value
                    ValidateNumber()
                End If
            End Set
        End Property

        <Browsable(False)>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Minimum As Long
            Get
                ' Combines magnitude and sign flag; with the defaults this gives -2147483648.
                Dim result As Long = CType(AbsolutMinimum, Long)
                If MinimumIsNegative Then
                    result *= -1
                End If
                Return result
            End Get
            Set(value As Long)
                ' Both parts are stored directly, so unlike the other limit setters the current
                ' text is not revalidated until its next change.
                If value <> (Minimum) Then
                    myMinimumValueIsNegative = value < 0
                    myAbsoluteMinimumValue = Math.Abs(value)
                End If
            End Set
        End Property

        <Browsable(False)>
        Public ReadOnly Property MinusSignIsSet As Boolean
            Get
                ' The sign is nothing more than a leading "-" in the text, so "-0" counts as
                ' negative here.
                Return NumberText.StartsWith("-")
            End Get
        End Property

        <Category("Data")>
        <DisplayName("Minimum (Negativ)")>
        <Description("Dieses Flag auf True setzen, wenn die Angabe des Minumums eine negative Zahl ist.")>
        <DefaultValue(True)>
        Public Property AllowMinus As Boolean
            Get
                Return myAllowMinus
            End Get
            Set(value As Boolean)
                If AllowMinus <> value Then
                    ' Since the value differs, a set flag means it is being turned off; the
                    ' leading minus is removed first, and that assignment revalidates the text as
                    ' positive.
                    If myAllowMinus Then
                        If NumberText.StartsWith("-") Then
                            NumberText = NumberText.Substring(1)
                        End If
                    End If
                    myAllowMinus = value
                End If
            End Set
        End Property

        <DefaultValue(True), Category("Appearance")>
        Public Property UpperCase As Boolean
            Get
                Return myUpperCase
            End Get
            Set(value As Boolean)
                ' Existing text is not reformatted; the flag affects only digits typed, pasted or
                ' formatted afterwards.
                myUpperCase = value
            End Set
        End Property

        <Browsable(False)>
        Public Property SelectionStart As Integer
            Get
                Return mySelectionStart
            End Get
            Set(value As Integer)
                ' Public path: redraws the text area and raises SelectionChanged. Internal code
                ' writes mySelectionStart directly and raises the event itself.
                If value <> mySelectionStart Then
                    mySelectionStart = value
                    Invalidate(myTextInnerBounds)
                    RaiseEvent SelectionChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Signed selection length that pairs with mySelectionStart; negative means the selection
        ''' extends to the left of the anchor.
        ''' </summary>
        Dim testmySelectionLength As Integer
        <Browsable(False)>
        Public Property SelectionLength As Integer
            Get
                Return testmySelectionLength
            End Get
            Set(value As Integer)
                If testmySelectionLength <> value Then
                    ' A length that would reach past index 0 is shortened to end at 0. Example:
                    ' start 2 and value -5 give aMax -3, so the stored length becomes -2.
                    Dim aMax As Integer = mySelectionStart + value
                    If aMax < 0 Then
                        value += Math.Abs(aMax)
                    End If
                    testmySelectionLength = value
                    Invalidate(myTextInnerBounds)
                    RaiseEvent SelectionChanged(Me, EventArgs.Empty)
                End If

            End Set
        End Property

        ''' <summary>
        ''' Internal setter with no redraw and no event. The field is already updated before the
        ''' range checks throw, so callers that catch the exception keep the new length.
        ''' </summary>
        Private Sub setSelectionLength(value As Integer)
            testmySelectionLength = value

            ' Erststart bei 5 eingabe wird selection length -1 obwohl selection start 5 ist.
            Dim aMax As Integer = SelectionStart + SelectionLength
            If aMax < (0) Then
                Throw New NotSupportedException("invalid selection length error")
            End If

            If aMax > NumberText.Length Then
                Throw New ArgumentOutOfRangeException("caret index is bigger than the text length.")
            End If
        End Sub

        <Browsable(False)>
        Public ReadOnly Property FirstSelectedIndex As Integer
            Get
                ' -1 means nothing is selected. For a negative length the selection lies to the
                ' left of the anchor: start 5 and length -2 give indexes 3 and 4.
                If SelectionLength = 0 Then
                    Return -1
                ElseIf SelectionLength > 0 Then
                    Return mySelectionStart
                Else
                    Return mySelectionStart + SelectionLength
                End If
            End Get
        End Property

        <Browsable(False)>
        Public ReadOnly Property LastSelectedIndex As Integer
            Get
                ' Inclusive end index: start 2 and length 3 give 4; start 5 and length -2 give 4.
                If SelectionLength = 0 Then
                    Return -1
                ElseIf SelectionLength > 0 Then
                    Return mySelectionStart + SelectionLength - 1
                Else
                    Return mySelectionStart - 1
                End If
            End Get
        End Property

        ''' <summary>
        ''' A monospace font, so every character takes myCharSize.Width and caret position, hit
        ''' testing and highlighting can all be computed as index times width.
        ''' </summary>
        Private myNumberFont As New Font(FontFamily.GenericMonospace, 8.25, FontStyle.Regular, GraphicsUnit.Point)
        <Category("Appearance")>
        <DisplayName("Font of Number")>
        <DefaultValue(GetType(Font), "Courier New, 8.25pt, style=Regular")>
        Public Property NumberFont As Font
            Get
                Return myNumberFont
            End Get
            Set(value As Font)
                myNumberFont = value
                ' A new font changes the character size and with it the control height and text
                ' layout.
                UpdateFontSizeDependencies()
            End Set
        End Property

        Private Sub UpdateFontSizeDependencies()
            ' CreateGraphics needs a window handle, so nothing is measured before the handle
            ' exists; OnLoad and OnResize call this again later.
            If Me.IsHandleCreated Then
                Using aGraphics As Graphics = CreateGraphics()
                    ' Measures one digit with typographic formatting, without the extra padding
                    ' GDI+ adds, so its width is the exact character advance used everywhere else.
                    myCharSize = aGraphics.MeasureString("0", myNumberFont, SizeF.Empty, StringFormat.GenericTypographic)

                    ' Control height is the character height plus 7, rounded up; for example 12.5
                    ' gives 20.
                    Dim aHeight As Integer = CType(Math.Ceiling(myCharSize.Height + 7), Integer)
                    If ShowMouseButton Then
                        myTextOuterBounds.X = myMouseButtonBounds.Right + 1
                    Else
                        myTextOuterBounds.X = myBaseButtonBounds.Right + 1
                    End If

                    myTextOuterBounds.Width = (Me.Width - myTextOuterBounds.X)
                    myTextOuterBounds.Height = aHeight

                    Me.Height = aHeight

                    ' The text area is inset 4 px on each side of the outer rectangle, which
                    ' starts 1 px right of the last visible button; with the 38 px base button
                    ' alone, digits start at x 43.
                    myTextInnerBounds.X = CInt(myTextOuterBounds.Left + 4)
                    myTextInnerBounds.Width = CInt(myTextOuterBounds.Width - 8)
                    myTextInnerBounds.Height = CInt(myCharSize.Height)
                    ' Centres one line of text vertically; with height 20 and character height
                    ' 12.5 the top is 10 - 13 = -3 after rounding.
                    myTextInnerBounds.Y = aHeight \ 2 - CInt(myCharSize.Height / 2)

                    myBaseButtonBounds.Height = aHeight - 1
                    myMouseButtonBounds.Height = aHeight

                    ' Minimum and maximum size share the computed height, so the control can be
                    ' resized only in width.
                    MinimumSize = New Size(100, aHeight)
                    MaximumSize = New Size(5000, aHeight)

                End Using
            End If
        End Sub

        Private Property CaretIndex As Integer
            Get
                Return myCaretIndex
            End Get
            Set(value As Integer)
                If value <> myCaretIndex Then
                    ' Clamps into 0..NumberText.Length; for a 4-character text, a value of 7
                    ' becomes 4.
                    myCaretIndex = Math.Max(0, Math.Min(NumberText.Length, value))

                    myTextOuterBounds.Width = (myCharSize.Width * NumberText.Length)

                    ' Caret x is the text start plus index times character width; with width 7 and
                    ' index 3, that is 21 px right of myTextInnerBounds.X.
                    Dim aX As Single = myCharSize.Width * myCaretIndex
                    Dim aOuterLeft As Single = myTextInnerBounds.X
                    Dim aOuterRight As Single = myTextInnerBounds.Right


                    Dim aCaretX As Single = myTextInnerBounds.X + aX

                    ' The caret object is first created in OnEnter, so before the first focus only
                    ' the index changes.
                    If myCaret IsNot Nothing Then
                        myCaret.X = CInt(aCaretX)
                    End If

                    Invalidate()
                End If
            End Set
        End Property

        Dim myState As BxState
        <Browsable(False)>
        Public Property State As BxState
            Get
                Return myState
            End Get
            Private Set(value As BxState)
                ' BxState is combined as flags (Focused, Hot, Pressed, Disabled); painting reads
                ' them, so any change triggers a repaint.
                If myState <> value Then
                    myState = value
                    Invalidate()
                End If
            End Set
        End Property

        Dim myNumberText As String = String.Empty
        <Browsable(False)>
        Public Property NumberText As String
            Get
                Return myNumberText
            End Get
            Set(value As String)
                ' Input is trimmed first. An unchanged text skips validation and painting; a
                ' changed one is validated, which may replace it with a clamped value through a
                ' nested assignment, and is then painted at once.
                value = value.Trim()
                If NumberText <> value Then
                    myNumberText = value
                    ValidateNumber()
                    ForceInvalidate()
                End If
            End Set
        End Property

        Dim myBaseButtonState As BxState
        <Browsable(False)>
        Public Property BaseButtonState As BxState
            Get
                Return myBaseButtonState
            End Get
            Private Set(value As BxState)
                ' Pressed and Hot flags of the base button, given to the renderer when its
                ' background is painted.
                If (myBaseButtonState <> value) Then
                    myBaseButtonState = value
                    Invalidate()
                End If
            End Set
        End Property

        Dim myMouseButtonState As BxState
        <Browsable(False)>
        Public Property MouseButtonState As BxState
            Get
                Return myMouseButtonState
            End Get
            Private Set(value As BxState)
                If myMouseButtonState <> value Then
                    myMouseButtonState = value
                    Invalidate()
                End If
            End Set
        End Property


        Public Sub New()
            ' User painting with double buffering avoids flicker; ResizeRedraw repaints the whole
            ' control when it is resized.
            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            SetStyle(ControlStyles.UserPaint, True)
            SetStyle(ControlStyles.ResizeRedraw, True)  ' Refresh on resize.

            InitializeComponent()
            ' Runs before a handle exists, so the height-dependent part of the layout is filled in
            ' later by OnLoad.
            InitializeSizes()

            BackColor = SystemColors.Window
            ForeColor = SystemColors.WindowText

            ' Renderer festlegen
            Dim aTS As New BxToolStripRenderer
            aTS.Theme = BxSoftware.ProgExpress
            EditContextMenuStrip.Renderer = aTS

        End Sub

        ''' <summary>
        ''' Initialisiert die Größen
        ''' </summary>
        Private Sub InitializeSizes()
            myBaseButtonBounds.X = 0
            myBaseButtonBounds.Y = 0
            ' Fixed 38 px base button; with the second button shown, it sits 2 px to the right at
            ' x 40 and is 18 px wide.
            myBaseButtonBounds.Width = 38

            myMouseButtonBounds.X = myBaseButtonBounds.Right + 2
            myMouseButtonBounds.Y = myBaseButtonBounds.Y
            myMouseButtonBounds.Height = myBaseButtonBounds.Height

            If ShowMouseButton Then
                myMouseButtonBounds.Width = 18
                myTextInnerBounds.X = myMouseButtonBounds.Right + 2
            Else
                myMouseButtonBounds.Width = 0
                ' These values are provisional: once a handle exists, UpdateFontSizeDependencies
                ' moves the text area to 4 px past the outer rectangle.
                myTextInnerBounds.X = myBaseButtonBounds.Right
            End If

            myTextInnerBounds.Y = myBaseButtonBounds.Y
            myTextInnerBounds.Height = myBaseButtonBounds.Height
            ' Fills the remaining width, leaving 2 px at the right for the border.
            myTextInnerBounds.Width = Width - 2 - myTextInnerBounds.X

            myTextOuterBounds.X = myTextInnerBounds.X + 4

            UpdateFontSizeDependencies() ' initialize height
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            ' The handle now exists, so measuring and the final height can happen here.
            UpdateFontSizeDependencies() ' reinitialize everything with final handle
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            ' Width changes alter the text area, so sizes are recomputed; this also forces the
            ' height back to the font-based value.
            UpdateFontSizeDependencies()
        End Sub

        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            MyBase.OnPaintBackground(e)

            Dim myBounds As Rectangle = ClientRectangle
            ' Shrinking by one pixel keeps the right and bottom edges of the rounded border inside
            ' the client area.
            myBounds.Width -= 1
            myBounds.Height -= 1
            Dim aTextState As BxState = State

            If (State And BxState.Normal) = 0 Then
                aTextState = aTextState And Not BxState.Hot
            End If

            Dim aTextBounds As Rectangle = myBaseButtonBounds

            ' The base button background is painted with its own state, so hot and pressed
            ' feedback is independent of the text area.
            myRenderer.PaintButtonBackground(e, aTextBounds, myBaseButtonState)
            If ShowMouseButton Then
                myRenderer.PaintButtonBackground(e, myMouseButtonBounds, myMouseButtonState)
            End If

            ' Border colour precedence: disabled grey overrides a pressed base button, which
            ' overrides a hot control, which overrides the neutral grey.
            Dim aBorder As Color = Color.FromArgb(200, 200, 200)
            If (BaseButtonState And BxState.Pressed) = BxState.Pressed Then
                aBorder = Color.FromArgb(154, 208, 122)
            ElseIf (State And BxState.Hot) = BxState.Hot Then
                aBorder = Color.FromArgb(229, 195, 101)
            End If

            If Not Enabled Then
                aBorder = Color.FromArgb(173, 178, 181)
            End If


            Using aPen As New Pen(aBorder)
                ' Vertical separator along the right edge of each visible button, from y 1 to
                ' Height - 2 so it stays inside the rounded border.
                e.Graphics.DrawLine(aPen, myBaseButtonBounds.Right - 1, 1, myBaseButtonBounds.Right - 1, Height - 2)
                If ShowMouseButton Then
                    e.Graphics.DrawLine(aPen, myMouseButtonBounds.Right - 1, 1, myMouseButtonBounds.Right - 1, Height - 2)
                End If
            End Using


            Using aBrush As New SolidBrush(BackColor)
                ' The text area is filled with BackColor here; OnPaint then draws the error tint
                ' and the digits over it.
                e.Graphics.FillRectangle(aBrush, myTextInnerBounds)
            End Using

            Dim myRadius As Integer = 4
            ' The rounded border is drawn last so the separators and text fill do not cover it.
            BxDrawingTool.DrawRoundedRectangle(e.Graphics, myBounds, aBorder, myRadius)
        End Sub


        Private Sub PaintText(e As PaintEventArgs)
            ' The existing clip is saved and restored so that digits clipped to the text area do
            ' not spill over the border, while later painting keeps the original clip.
            Dim aClip As Region = e.Graphics.Clip
            Dim aStartPosition As Integer = FirstSelectedIndex
            Dim aEndPosition As Integer = LastSelectedIndex
            e.Graphics.Clip = New Region(myTextInnerBounds)
            Dim aPosition As PointF

            If Not String.IsNullOrEmpty(NumberText) Then
                aPosition.X = myTextInnerBounds.X
                aPosition.Y = myTextInnerBounds.Y - 2
                ' Characters are drawn one at a time at index times character width, so they line
                ' up exactly with the caret and with GetCharIndexAtLocation.
                For i As Integer = 0 To NumberText.Length - 1
                    ' Disabled grey wins over selection; the highlight is drawn only while focused
                    ' and only when a selection exists, since FirstSelectedIndex is -1 otherwise.
                    If (State And BxState.Disabled) = BxState.Disabled Then
                        e.Graphics.DrawString(NumberText(i), myNumberFont, SystemBrushes.GrayText, aPosition, StringFormat.GenericTypographic)
                    ElseIf Focused AndAlso aStartPosition >= 0 AndAlso (i >= aStartPosition AndAlso i <= aEndPosition) Then
                        e.Graphics.FillRectangle(SystemBrushes.Highlight, New RectangleF(aPosition, myCharSize))
                        e.Graphics.DrawString(NumberText(i), myNumberFont, SystemBrushes.HighlightText, aPosition, StringFormat.GenericTypographic)
                    Else
                        Using aBrush As New SolidBrush(ForeColor)
                            e.Graphics.DrawString(NumberText(i), myNumberFont, aBrush, aPosition, StringFormat.GenericTypographic)
                        End Using
                    End If

                    aPosition.X += myCharSize.Width
                Next
            End If
            e.Graphics.Clip = aClip
        End Sub


        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            ' The error tint is painted before the text so the digits stay readable during a
            ' flash.
            If myErrorColor.A > 0 Then
                Using aBrush As New SolidBrush(myErrorColor)
                    e.Graphics.FillRectangle(aBrush, myTextInnerBounds)
                End Using
            End If

            Dim aTextBounds As RectangleF = CType(myBaseButtonBounds, RectangleF)

            ' The base label is centred both ways inside the base button rectangle.
            Dim aFormat As New StringFormat
            aFormat.Alignment = StringAlignment.Center
            aFormat.LineAlignment = StringAlignment.Center

            Using aFont As New Font(SystemFonts.MenuFont, FontStyle.Regular)
                If Enabled Then

                    e.Graphics.DrawString(myBaseButtonText, aFont, SystemBrushes.ControlText, aTextBounds, aFormat)
                Else
                    e.Graphics.DrawString(myBaseButtonText, aFont, SystemBrushes.GrayText, aTextBounds, aFormat)
                End If

            End Using


            If ShowMouseButton Then
                ' The second button shows one glyph from a symbol font, moved 2 px down to centre
                ' it visually.
                Using aMouseFont As New Font("Wingdings", 11, FontStyle.Regular, GraphicsUnit.Point)
                aTextBounds = myMouseButtonBounds
                aTextBounds.Y += 2 ' Nach unten verschieben

                If Enabled Then
                    e.Graphics.DrawString("8", aMouseFont, SystemBrushes.ControlText, aTextBounds, aFormat)
                Else
                    e.Graphics.DrawString("8", aMouseFont, SystemBrushes.GrayText, aTextBounds, aFormat)
                End If
                End Using
            End If

            ' Digits and selection are painted after the buttons; base painting comes last so
            ' Paint handlers draw on top.
            PaintText(e)

            MyBase.OnPaint(e)
        End Sub


        Protected Overrides Sub OnEnter(e As EventArgs)
            MyBase.OnEnter(e)
            ' Sets the focus flag; the highlight in PaintText depends on focus, and the caret is
            ' created anew on every entry.
            State = State Or BxState.Focused
            If myCaret IsNot Nothing Then
                myCaret.Hide()
                ' A re-created caret keeps the last x position so it reappears where it was before
                ' focus left.
                myCaret = New BxCaret(Me, New Rectangle(myCaret.X, myCaret.Location.Y, 1, CInt(myCharSize.Height)))
            Else
                ' The first caret starts at the left of the text, vertically centred in the text
                ' area and as tall as one character.
                Dim aCaretY As Integer = CInt(myTextInnerBounds.Y + myTextInnerBounds.Height / 2 - myCharSize.Height / 2)
                myCaret = New BxCaret(Me, New Rectangle(myTextInnerBounds.X, aCaretY, 1, CInt(myCharSize.Height)))
            End If
            myCaret.Show()
        End Sub

        Protected Overrides Sub OnLeave(e As EventArgs)
            MyBase.OnLeave(e)
            State = State And Not BxState.Focused
            ' Empty text is not kept after focus leaves; it becomes 0 or Minimum. With the default
            ' limits, it becomes 0.
            If String.IsNullOrEmpty(NumberText) Then
                ' When AllowMinus is False, Minimum is used even if it is negative. For example,
                ' Minimum -3 makes SetCurrentAbsNumber throw inside the LongValue setter, which
                ' then sets 0.
                If AllowMinus AndAlso Minimum <= 0 Then
                    Value = 0
                Else
                    LongValue = Minimum
                End If
            End If
            myCaret.Hide()
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            MyBase.OnMouseEnter(e)
            State = State Or BxState.Hot
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            ' Hot tracking is cleared for both buttons and the control, since no further move
            ' events come after the pointer leaves.
            BaseButtonState = BaseButtonState And Not BxState.Hot
            MouseButtonState = MouseButtonState And Not BxState.Hot
            State = State And Not BxState.Hot

        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            ' Only the left button counts. Hit testing goes in order base button, second button,
            ' text area, and clicks elsewhere only set the Pressed state.
            If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
                If myBaseButtonBounds.Contains(e.Location) Then
                    BaseButtonState = BaseButtonState Or BxState.Pressed
                ElseIf myMouseButtonBounds.Contains(e.Location) Then
                    MouseButtonState = MouseButtonState Or BxState.Pressed
                ElseIf myTextInnerBounds.Contains(e.Location) Then

                    Dim aNewIndex As Integer = GetCharIndexAtLocation(e.Location)
                    ' A click in the text collapses the selection at the clicked insertion index,
                    ' which becomes the anchor for a following drag in OnMouseMove.
                    mySelectionStart = aNewIndex
                    setSelectionLength(0)
                    ' The CaretIndex setter repaints only when the index changes, so clicking at
                    ' the current index needs an explicit repaint to clear an old highlight.
                    If aNewIndex <> myCaretIndex Then
                        CaretIndex = aNewIndex
                    Else
                        Invalidate()
                    End If
                    RaiseEvent SelectionChanged(Me, EventArgs.Empty)
                End If
                State = State Or BxState.Pressed
            End If
        End Sub

        Private Sub ForceInvalidate()
            ' Paints the whole control into an off-screen bitmap with the normal background and
            ' paint routines, then copies only the text-area part to the screen. Text changes
            ' therefore show at once instead of waiting for the next paint message.
            Using aBuffer As New Bitmap(ClientRectangle.Width, ClientRectangle.Height)
                Using aBufferGraphics As Graphics = Graphics.FromImage(aBuffer)
                    Using aEventArgs As New PaintEventArgs(aBufferGraphics, ClientRectangle)
                        OnPaintBackground(aEventArgs)
                        OnPaint(aEventArgs)
                    End Using
                End Using
                Using aGraphics As Graphics = CreateGraphics()
                    aGraphics.Clip = New Region(myTextInnerBounds)
                    Using aEventArgs As New PaintEventArgs(aGraphics, myTextInnerBounds)
                        aGraphics.DrawImageUnscaled(aBuffer, 0, 0)
                    End Using
                End Using
            End Using
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            ' The base changes only if the press began on the base button, which set the Pressed
            ' flag, and is released inside it.
            If myBaseButtonBounds.Contains(e.Location) AndAlso (myBaseButtonState And BxState.Pressed) = BxState.Pressed Then
                ChangeBase_Pressed()
            End If
            BaseButtonState = BaseButtonState And Not BxState.Pressed
            MouseButtonState = MouseButtonState And Not BxState.Pressed
            State = State And Not BxState.Pressed
        End Sub

        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            MyBase.OnEnabledChanged(e)
            ' The Disabled flag is copied to all three states so that PaintText and the button
            ' renderer show the disabled look.
            If Enabled Then
                State = State And Not BxState.Disabled
                BaseButtonState = BaseButtonState And Not BxState.Disabled
                MouseButtonState = MouseButtonState And Not BxState.Disabled
            Else
                State = State Or BxState.Disabled
                BaseButtonState = BaseButtonState Or BxState.Disabled
                MouseButtonState = MouseButtonState Or BxState.Disabled
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            ' Hot tracking marks only the button under the pointer; the I-beam cursor appears only
            ' over the text area.
            If myBaseButtonBounds.Contains(e.Location) Then
                BaseButtonState = BaseButtonState Or BxState.Hot
                MouseButtonState = MouseButtonState And Not BxState.Hot
                Cursor = Cursors.Arrow
            ElseIf myMouseButtonBounds.Contains(e.Location) Then
                MouseButtonState = MouseButtonState Or BxState.Hot
                BaseButtonState = BaseButtonState And Not BxState.Hot
                Cursor = Cursors.Arrow
            ElseIf myTextInnerBounds.Contains(e.Location) Then
                Cursor = Cursors.IBeam
                BaseButtonState = BaseButtonState And Not BxState.Hot
                MouseButtonState = MouseButtonState And Not BxState.Hot
            Else
                Cursor = Cursors.Arrow
                BaseButtonState = BaseButtonState And Not BxState.Hot
                MouseButtonState = MouseButtonState And Not BxState.Hot
            End If

            ' Dragging with the left button extends the selection from the anchor to the character
            ' boundary under the pointer. Example: anchor 1 and pointer index 4 give length 3, so
            ' indexes 1 to 3 are selected.
            If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
                Dim aNewIndex As Integer = GetCharIndexAtLocation(e.Location)
                setSelectionLength(aNewIndex - mySelectionStart)
                CaretIndex = aNewIndex
            End If
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
                If myTextInnerBounds.Contains(e.Location) Then
                    ' A double click in the text selects all digits; double clicks on the buttons
                    ' are ignored.
                    SelectAll()
                End If
            End If
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean

            ' These combinations are built from Keys members: Space Or LButton Or MButton is 32 +
            ' 1 + 4 = 37, the code of Keys.Left, so CtrlLeft is Ctrl+Left. In the same way
            ' CtrlRight is Ctrl+Right, ShiftHome is Shift+Home and ShiftEnd is Shift+End.
            Dim CtrlLeft As Keys = Keys.Space Or Keys.Control Or Keys.LButton Or Keys.MButton
            Dim CtrlRight As Keys = Keys.Space Or Keys.Control Or Keys.LButton Or Keys.MButton Or Keys.RButton
            Dim ShiftHome As Keys = Keys.Space Or Keys.Shift Or Keys.MButton
            Dim ShiftEnd As Keys = Keys.Space Or Keys.Shift Or Keys.LButton Or Keys.RButton

            ' Ctrl+B cycles the base the same way a click on the base button does.
            Dim ChangeBase As Keys = Keys.Control Or Keys.B
            Dim CutKeys As Keys = Keys.Control Or Keys.X
            Dim SelectAllKeys As Keys = Keys.Control Or Keys.A
            Dim CopyKeys As Keys = Keys.Control Or Keys.C
            Dim PasteKeys As Keys = Keys.Control Or Keys.V


            ' These two tests compare the key code and the Shift bit, so extra modifiers such as
            ' Control still match.
            If (keyData And Keys.KeyCode) = Keys.Right AndAlso (keyData And Keys.Shift) = Keys.Shift Then

                ShiftRightKeyCombo_Pressed()
                Return True
            ElseIf (keyData And Keys.KeyCode) = Keys.Left AndAlso (keyData And Keys.Shift) = Keys.Shift Then
                ShiftLeftKeyCombo_Pressed()
                Return True
            ElseIf keyData = Keys.Right Then
                RightKey_Pressed()
                Return True
            ElseIf keyData = Keys.Left Then
                LeftKey_Pressed()
                Return True
            ElseIf keyData = Keys.Up Then
                UpKey_Presssed()
                Return True
            ElseIf keyData = Keys.Down Then
                DownKey_Pressed()
                Return True
            ElseIf (keyData = Keys.Home) OrElse keyData = CtrlLeft Then
                HomeKey_Pressed()
                Return True
            ElseIf (keyData = Keys.End) OrElse keyData = CtrlRight Then
                EndKey_Pressed()
                Return True
            ElseIf (keyData = ShiftHome) Then
                ShiftHomeCombo_Pressed()
                Return True
            ElseIf (keyData = ShiftEnd) Then
                ShiftEndCombo_Pressed()
                Return True
            ElseIf (keyData = ChangeBase) Then
                ChangeBase_Pressed()
                Return True
            ElseIf (keyData = SelectAllKeys) Then
                SelectAll()
                Return True
            ElseIf (keyData = CutKeys) Then
                Cut()
                Return True
            ElseIf (keyData = CopyKeys) Then
                Copy()
                Return True
            ElseIf (keyData = PasteKeys) Then
                Paste()
                Return True
            ElseIf keyData = Keys.Delete Then
                ' Returning True consumes the key here, before normal key-down processing and
                ' before focus navigation can use the arrow keys.
                Delete()
                Return True
            Else
                ' Everything else, digits included, goes on to the base class and reaches
                ' OnKeyDown.
                Return MyBase.ProcessCmdKey(msg, keyData)
            End If


        End Function


        Private Sub ShowEntryError()
            ' Picks a base-specific message and flashes the text area red; a radix outside the
            ' four bases shows nothing.
            Select Case CurrentBase
                Case BxAllowedNumberBase.Binary
                    ShowErrorFlash(Strings.Messages.IllegalEntry, Strings.Numbers.Messages.UseOnlyBinary, ToolTipIcon.Error)
                Case BxAllowedNumberBase.Decimal
                    ShowErrorFlash(Strings.Messages.IllegalEntry, Strings.Numbers.Messages.UseOnlyDecimalLetters, ToolTipIcon.Error)
                Case BxAllowedNumberBase.Octal
                    ShowErrorFlash(Strings.Messages.IllegalEntry, Strings.Numbers.Messages.UseOnlyOctalNumbers, ToolTipIcon.Error)
                Case BxAllowedNumberBase.Hexadecimal
                    ShowErrorFlash(Strings.Messages.IllegalEntry, Strings.Numbers.Messages.UseOnlyHexNumbers, ToolTipIcon.Error)
            End Select

        End Sub


        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            ' ModifierKeys is read live, so a digit typed with Ctrl or Alt held falls through to
            ' the error branch.
            Dim NoModifierKeys As Boolean = ModifierKeys = Keys.None
            Dim JustShift As Boolean = ModifierKeys = Keys.Shift


            Dim aValue As Integer

            If (NoModifierKeys AndAlso ((e.KeyCode >= Keys.D0) AndAlso (e.KeyCode <= Keys.D9))) Then

                ' The key code difference gives the digit value; it must be less than the radix,
                ' so in octal 8 and 9 are rejected with a flash.
                aValue = e.KeyCode - Keys.D0

                If aValue < myNumberBase Then
                    AllowedNumberKey_Pressed(aValue)
                Else
                    ShowEntryError()
                End If
            ElseIf ((NoModifierKeys Or JustShift) AndAlso (myNumberBase = 16) AndAlso ((e.KeyCode >= Keys.A) AndAlso (e.KeyCode <= Keys.F))) Then

                aValue = 10 + (e.KeyCode - Keys.A)
                AllowedNumberKey_Pressed(aValue)
            ElseIf (NoModifierKeys AndAlso ((e.KeyCode >= Keys.NumPad0) AndAlso (e.KeyCode <= Keys.NumPad9))) Then

                aValue = e.KeyCode - Keys.NumPad0
                If aValue < myNumberBase Then
                    AllowedNumberKey_Pressed(aValue)
                Else
                    ShowEntryError()
                End If
            ElseIf NoModifierKeys AndAlso ((e.KeyCode = Keys.Subtract) OrElse (e.KeyCode = Keys.OemMinus)) Then
                MinusKey_Pressed()
            ElseIf (e.KeyCode = Keys.Back) Then
                BackspaceKey_Pressed()

            ElseIf (e.KeyCode = Keys.Delete) Then
                Delete()
            ElseIf (e.KeyCode = Keys.Enter) OrElse (e.KeyCode = Keys.Return) Then
                RaiseEvent ReturnKeyDown(Me, EventArgs.Empty)
            ElseIf (e.KeyCode = Keys.ControlKey) OrElse e.KeyCode = Keys.ShiftKey OrElse e.KeyCode = Keys.Apps Then
                ' ungeachtete Tasten strg & shift
            Else
                ShowEntryError()
            End If
        End Sub

        Private Function GetCharIndexAtLocation(pt As Point) As Integer
            ' Returns the insertion index whose boundary is nearest the pointer: boundaries lie at
            ' character centres, so points left of the first centre give 0 and points past the
            ' last give NumberText.Length.
            Dim aIndex As Integer = 0
            Dim aCenter As Single = myTextInnerBounds.X + myCharSize.Width / 2
            Dim aFound As Boolean
            If pt.X > aCenter Then
                While aIndex < NumberText.Length AndAlso Not aFound
                    ' Example: text at x 40 and characters 8 px wide put the first centre at 44.
                    ' For x 50, the window [44, 52) matches on the first pass and gives index 1;
                    ' for x 55, it matches on the second pass and gives 2.
                    If pt.X >= aCenter AndAlso pt.X < aCenter + myCharSize.Width Then
                        aFound = True
                    Else
                        aCenter += myCharSize.Width
                    End If
                    ' The index rises even on the matching pass, which is what turns the centre
                    ' window into the index after that character.
                    aIndex += 1
                End While
            End If

            Return aIndex
        End Function

        Private Sub FadeText(fadeIn As Boolean)
            ' Empty text has nothing to animate, so the alpha is set directly.
            If NumberText.Length = 0 Then
                If fadeIn Then
                    ForeColor = Color.FromArgb(255, ForeColor)
                Else
                    ForeColor = Color.FromArgb(0, ForeColor)
                End If
                Return
            End If

            ' The step grows by 12 each pass, so a fade-in runs through alpha 1, 14, 39, 76, 125,
            ' 186 and 255, which is 7 frames.
            Dim aIncrement As Integer = 1

            Dim val As Integer = 255
            Dim destVal As Integer

            If fadeIn Then
                destVal = 255
                val = 0
            Else
                val = 255
                destVal = 0
            End If

            While val <> destVal
                If fadeIn Then
                    val = Math.Min(255, val + aIncrement)
                Else
                    val = Math.Max(0, val - aIncrement)
                End If
                aIncrement += 12
                ' FromArgb with a base colour keeps its RGB and replaces only the alpha.
                ForeColor = Color.FromArgb(val, ForeColor)
                Invalidate(myTextInnerBounds)
                ' Sleeping and pumping messages on the UI thread lets each frame paint, but it
                ' also processes input during the fade; ChangeBase_Pressed guards against running
                ' again because of this.
                Thread.Sleep(10)
                Application.DoEvents()
            End While
        End Sub


        ''' <summary>
        ''' PRIVATE Nummer nach OCT ermitteln
        ''' </summary>
        Private Function ULongToOctalString(value As ULong) As String
            Dim aResult As String = String.Empty
            ' 23 octal digits cover 69 bits, more than the 64 of a ULong. Leading zeros are
            ' trimmed afterwards, so 8 gives "10" and ULong.MaxValue gives "1" followed by 21
            ' sevens.
            For i As Integer = 0 To 22
                Dim aValue As Integer = CInt((value And 7UL))
                value = value >> 3
                aResult = aValue.ToString() + aResult
            Next
            aResult = aResult.TrimStart("0"c)
            ' A value of 0 trims to an empty string and is shown as "0".
            If aResult.Length = 0 Then
                aResult = "0"
            End If
            Return aResult
        End Function


        ''' <summary>
        ''' Ermittelt den String, der als Hin-ter-grund-inhalt anzuzeigen ist, wenn in Binär-Modus gewechselt werden soll.
        ''' </summary>
        Private Function ULongToBinaryString(value As ULong) As String
            ' The value is split into two 32-bit halves, each widened to Long before
            ' Convert.ToString, so no half ever has its top bit read as a sign.
            Dim aLowDW As UInteger = CType(value And &HFFFFFFFFUL, UInteger)
            Dim aHighDW As UInteger = CType((value >> 32) And &HFFFFFFFFUL, UInteger)
            Dim aResult As String = String.Empty
            If aHighDW > 0 Then
                aResult = Convert.ToString(CType(aHighDW, Long), 2)
                Dim aLow As String = Convert.ToString(CType(aLowDW, Long), 2)
                ' The low half is padded to 32 digits only when a high half precedes it; 2^32 + 1
                ' gives "1", then 31 zeros, then "1".
                If aLow.Length < 32 Then
                    aLow = aLow.Insert(0, New String("0"c, 32 - aLow.Length))
                End If
                aResult += aLow
            Else

                aResult = Convert.ToString(CType(aLowDW, Long), 2)
            End If
            Return aResult
        End Function

        ''' <summary>
        ''' Ermittelt den String, der als Hin-ter-grund-inhalt anzuzeigen ist, wenn in Hex-Modus gewechselt werden soll.
        ''' </summary>
        Private Function ULongToHexString(value As ULong) As String
            ' Same half-word split as the binary conversion; the low half is padded to 8 hex
            ' digits, so &H1000000AB gives "1" plus "000000ab".
            Dim aLowDW As UInteger = CType(value And &HFFFFFFFFUL, UInteger)
            Dim aHighDW As UInteger = CType((value >> 32) And &HFFFFFFFFUL, UInteger)
            Dim aHigh As String = String.Empty
            Dim aLow As String = String.Empty
            Dim aResult As String = String.Empty
            If aHighDW > 0 Then
                aResult = Convert.ToString(CType(aHighDW, Long), 16)
                aLow = Convert.ToString(CType(aLowDW, Long), 16)
                If (aLow.Length < 8) Then
                    aLow = aLow.Insert(0, New String("0"c, 8 - aLow.Length))
                End If
                aResult += aLow
            Else
                aResult = Convert.ToString(CType(aLowDW, Long), 16)
            End If
            ' Convert.ToString returns lowercase hex digits, so uppercase is applied here when
            ' UpperCase is set.
            If UpperCase = True Then
                aResult = aResult.ToUpper()
            End If
            Return aResult
        End Function


        Private Sub DoChangeBase(oldBase As Integer, base As Integer)
            ' Fading out leaves ForeColor at alpha 0. ChangeBase_Pressed and the CurrentBase
            ' setter bring it back with FadeText(True) after the switch.
            FadeText(False)

            ' Sign and magnitude are taken from the text before conversion, with the magnitude
            ' parsed in the old radix; "-1F" in hex becomes 31 and then "-11111" in binary.
            Dim aIsNegative As Boolean = NumberText.StartsWith("-")

            Dim aWasBytes As ULong = GetCurrentAbsNumber(oldBase)

            Dim aResult As String = String.Empty
            Select Case base
                Case 2
                    ' The button label changes together with the text so both show the new base.
                    myBaseButtonText = "BIN"
                    aResult = ULongToBinaryString(aWasBytes)
                Case 8
                    myBaseButtonText = "OCT"
                    aResult = ULongToOctalString(aWasBytes)
                Case 10
                    myBaseButtonText = "DEC"
                    aResult = aWasBytes.ToString()
                Case 16
                    myBaseButtonText = "HEX"
                    aResult = ULongToHexString(aWasBytes)
                Case Else
                    Throw New NotSupportedException("Other Bases as 2,10,8,16 are not supported")
            End Select

            If aIsNegative Then
                aResult = "-" + aResult
            End If

            ' Assigning the converted text revalidates it against the limits and repaints the
            ' digits.
            NumberText = aResult

            ' After a base change, caret and selection move to the start, because old character
            ' positions mean nothing in the new digit string.
            myTextOuterBounds.X = myTextInnerBounds.X + 4
            CaretIndex = 0
            mySelectionStart = 0
            setSelectionLength(0)
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub BackspaceKey_Pressed()
            ' An Integer used as a condition is True for any non-zero value, so a selection in
            ' either direction is deleted instead of one character.
            If SelectionLength Then
                Delete()
            ElseIf CaretIndex > 0 Then
                ' The stored caret is clamped first so the character removed is the one just left
                ' of a valid insertion point; "1A3" with caret 2 becomes "13" with caret 1.
                myCaretIndex = Math.Min(NumberText.Length, myCaretIndex)
                NumberText = NumberText.Remove(CaretIndex - 1, 1)
                If myTextOuterBounds.X < myTextInnerBounds.X + 4 Then
                    myTextOuterBounds.X += myCharSize.Width
                    myTextOuterBounds.Width -= myCharSize.Width
                End If
                ' Going through the setter moves the visible caret and repaints.
                CaretIndex -= 1
                UpdateTooltipText()
                RaiseEvent ValueChangedByUser(Me, EventArgs.Empty)
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Public Sub Delete()
            Dim aIndex As Integer
            ' With a selection, the range from first to last selected index is removed and the
            ' caret collapses to its start; any exception from the removal or the selection checks
            ' is swallowed.
            If SelectionLength Then
                Try
                    aIndex = FirstSelectedIndex
                    NumberText = NumberText.Remove(FirstSelectedIndex, LastSelectedIndex - FirstSelectedIndex + 1)
                    mySelectionStart = aIndex
                    setSelectionLength(0)
                    CaretIndex = aIndex
                Catch ex As Exception
                End Try

            ElseIf CaretIndex < NumberText.Length Then
                ' Without a selection, the character right of the caret is removed; at the end of
                ' the text nothing is removed, yet validation and both events still follow.
                NumberText = NumberText.Remove(CaretIndex, 1)
                If (myTextOuterBounds.Left < myTextInnerBounds.X + 4) Then
                    myTextOuterBounds.X += myCharSize.Width
                    myTextOuterBounds.Width -= myCharSize.Width
                    Invalidate(myTextInnerBounds)
                End If
            End If
            ' Runs even when the text did not change, for example when Delete is pressed at the
            ' end of the text.
            ValidateNumber()
            UpdateTooltipText()
            RaiseEvent ValueChangedByUser(Me, EventArgs.Empty)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub ShiftLeftKeyCombo_Pressed()
            If myCaretIndex > 0 Then
                ' Without a selection, the anchor moves to the caret; each press then extends one
                ' place left. From caret 3, one press selects index 2 and a second selects 1 and
                ' 2.
                If SelectionLength = 0 Then
                    mySelectionStart = CaretIndex
                End If
                setSelectionLength(SelectionLength - 1)
                CaretIndex -= 1
            End If
        End Sub

        Private Sub ShiftRightKeyCombo_Pressed()
            If myCaretIndex < NumberText.Length Then
                ' Mirror of the left case: from caret 1 with no selection, one press selects index
                ' 1 and moves the caret to 2.
                If SelectionLength = 0 Then
                    mySelectionStart = CaretIndex
                End If
                setSelectionLength(SelectionLength + 1)
                CaretIndex += 1
            End If
        End Sub

        Private Sub LeftKey_Pressed()
            If myCaretIndex > 0 Then
                ' A plain arrow collapses any selection at the new caret position.
                mySelectionStart = CaretIndex - 1
                setSelectionLength(0)
                CaretIndex -= 1
                RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Private Sub RightKey_Pressed()
            If myCaretIndex < NumberText.Length Then
                mySelectionStart = CaretIndex + 1
                setSelectionLength(0)
                CaretIndex += 1
                RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Private Sub DownKey_Pressed()
            ' The value steps by one within the limits; both events are raised even when a limit
            ' stops the step.
            DecrementValue()
            RaiseEvent ValueChangedByUser(Me, EventArgs.Empty)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub UpKey_Presssed()
            IncrementValue()
            RaiseEvent ValueChangedByUser(Me, EventArgs.Empty)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub HomeKey_Pressed()
            ' Nothing changes if the caret is already at 0, and that includes any existing
            ' selection.
            If myCaretIndex <> 0 Then
                myTextOuterBounds.X = myTextInnerBounds.X + 4
                mySelectionStart = 0
                setSelectionLength(0)
                CaretIndex = 0
                RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Private Sub EndKey_Pressed()
            If myCaretIndex <> NumberText.Length Then
                mySelectionStart = NumberText.Length
                setSelectionLength(0)
                CaretIndex = NumberText.Length
                RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Private Sub ShiftHomeCombo_Pressed()
            If myCaretIndex <> 0 Then
                If SelectionLength = 0 Then
                    mySelectionStart = CaretIndex
                End If
                ' A length equal to minus the anchor extends the selection to index 0; anchor 4
                ' gives length -4 and selects indexes 0 to 3.
                setSelectionLength(-mySelectionStart)
                CaretIndex = 0
                RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Private Sub ShiftEndCombo_Pressed()
            If myCaretIndex <> NumberText.Length Then
                If SelectionLength = 0 Then
                    mySelectionStart = CaretIndex
                End If
                ' The length grows by the distance from caret to end. Example: anchor 4, length
                ' -2, caret 2, length 5 give -2 + 5 - 2 = 1, so only index 4 is selected.
                setSelectionLength(SelectionLength + NumberText.Length - myCaretIndex)
                CaretIndex = NumberText.Length
                RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Private Sub AllowedNumberKey_Pressed(aValue As Integer)

            ' Work is done on a copy so the new text is assigned once and validated only in its
            ' final form.
            Dim aText As String = NumberText

            If SelectionLength Then
                Try
                    Dim aIndex As Integer = FirstSelectedIndex
                    ' Math.Abs covers selections made to the left, whose length is negative.
                    aText = aText.Remove(FirstSelectedIndex, Math.Abs(SelectionLength))
                    mySelectionStart = aIndex
                    setSelectionLength(0)
                    CaretIndex = aIndex
                Catch ex As Exception
                End Try
            ElseIf AllowMinus AndAlso (CaretIndex = 0) AndAlso (NumberText.StartsWith("-")) Then
                myCaretIndex += 1
            End If
            ' Formats the digit value as one hex character, which for 0 to 9 is the same as
            ' decimal; 12 gives "C" or "c".
            Dim aNumberFormat As String = "x"
            If UpperCase = True Then
                aNumberFormat = "X"
            End If
            myCaretIndex = Math.Min(NumberText.Length, myCaretIndex)
            NumberText = aText.Insert(myCaretIndex, aValue.ToString(aNumberFormat))
            ' The caret moves past the new digit, and the final line clamps it again in case
            ' validation replaced the text with a shorter clamped value.
            CaretIndex += 1
            UpdateTooltipText()
            RaiseEvent ValueChangedByUser(Me, EventArgs.Empty)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
            CaretIndex = Math.Min(NumberText.Length, myCaretIndex)

        End Sub

        Private Sub ChangeBase_Pressed()
            ' The static flag blocks a second switch while FadeText pumps messages, for example
            ' another Ctrl+B or click during the fade.
            Static busy As Boolean
            If Not busy Then
                busy = True
                Try
                    ' Bases are cycled in the order 2, 8, 10, 16 and back to 2, skipping those not
                    ' allowed; with only Binary and Hexadecimal allowed, the button alternates
                    ' between them.
                    If myNumberBase = 2 Then
                        If (AllowedBases And BxAllowedNumberBase.Octal) = BxAllowedNumberBase.Octal Then
                            NumberBase = 8
                        ElseIf (AllowedBases And BxAllowedNumberBase.Decimal) = BxAllowedNumberBase.Decimal Then
                            NumberBase = 10
                        ElseIf (AllowedBases And BxAllowedNumberBase.Hexadecimal) = BxAllowedNumberBase.Hexadecimal Then
                            NumberBase = 16
                        End If
                    ElseIf myNumberBase = 8 Then
                        If (AllowedBases And BxAllowedNumberBase.Decimal) = BxAllowedNumberBase.Decimal Then
                            NumberBase = 10
                        ElseIf (AllowedBases And BxAllowedNumberBase.Hexadecimal) = BxAllowedNumberBase.Hexadecimal Then
                            NumberBase = 16
                        ElseIf (AllowedBases And BxAllowedNumberBase.Binary) = BxAllowedNumberBase.Binary Then
                            NumberBase = 2
                        End If
                    ElseIf myNumberBase = 10 Then
                        If (AllowedBases And BxAllowedNumberBase.Hexadecimal) = BxAllowedNumberBase.Hexadecimal Then
                            NumberBase = 16
                        ElseIf (AllowedBases And BxAllowedNumberBase.Binary) = BxAllowedNumberBase.Binary Then
                            NumberBase = 2
                        ElseIf (AllowedBases And BxAllowedNumberBase.Octal) = BxAllowedNumberBase.Octal Then
                            NumberBase = 8
                        End If
                    ElseIf myNumberBase = 16 Then
                        If (AllowedBases And BxAllowedNumberBase.Binary) = BxAllowedNumberBase.Binary Then
                            NumberBase = 2
                        ElseIf (AllowedBases And BxAllowedNumberBase.Octal) = BxAllowedNumberBase.Octal Then
                            NumberBase = 8
                        ElseIf (AllowedBases And BxAllowedNumberBase.Decimal) = BxAllowedNumberBase.Decimal Then
                            NumberBase = 10
                        End If
                    End If
                    ' Runs even when no other base is allowed and nothing changed, in which case
                    ' the text fades in again from alpha 0.
                    FadeText(True)
                Finally
                    busy = False
                End Try
            End If
        End Sub

        Public Sub SelectAll()
            mySelectionStart = 0
            setSelectionLength(NumberText.Length)
            ' When the caret is already at the end, the CaretIndex setter would not repaint, so
            ' the new highlight is drawn by an explicit Invalidate.
            If myCaretIndex = NumberText.Length Then
                Invalidate()
            Else
                CaretIndex = NumberText.Length
            End If
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub Cut()
            If SelectionLength Then
                ' Copies the selected characters in text order whichever way the selection was
                ' made, then removes them through Delete.
                Clipboard.SetText(NumberText.Substring(FirstSelectedIndex, Math.Abs(SelectionLength)))
                Delete()
            End If
        End Sub

        Public Sub Copy()
            If SelectionLength Then
                Clipboard.SetText(NumberText.Substring(FirstSelectedIndex, Math.Abs(SelectionLength)))
            End If
        End Sub

        Public Sub Paste()
            Dim aText As String = Clipboard.GetText()
            Dim aMinus As Boolean
            ' All leading minus signs are removed and remembered; a clipboard holding only "-"
            ' leaves nothing to paste.
            If aText.StartsWith("-") Then
                aMinus = True
                aText = aText.TrimStart("-"c)
            End If
            If Not String.IsNullOrEmpty(aText) Then
                Dim aAllowedChars As String
                Select Case NumberBase
                    Case 2
                        aAllowedChars = "01"
                    Case 8
                        aAllowedChars = "01234567"
                    Case 10
                        aAllowedChars = "0123456789"
                    Case 16
                        ' Both letter cases are accepted in base 16, and pasted letters are
                        ' inserted as they are, without applying UpperCase.
                        aAllowedChars = "0123456789ABCDEFabcdef"
                    Case Else
                        aAllowedChars = "0"
                End Select
                Dim aError As Boolean = False
                Dim aIndex As Integer
                ' The scan stops at the first character that is not a digit of the current base; a
                ' paste is done only if every character passed, so "12a" pasted in decimal does
                ' nothing.
                While aIndex < aText.Length AndAlso Not aError
                    If aAllowedChars.IndexOf(aText(aIndex)) = -1 Then
                        aError = True
                    Else
                        aIndex += 1
                    End If
                End While
                If aIndex = aText.Length Then
                    If SelectionLength Then
                        Delete()
                    End If
                    ' A pasted minus is used only when inserting at index 0 into a text with no
                    ' sign yet; an existing minus moves the insertion point behind it.
                    If AllowMinus AndAlso NumberText.StartsWith("-") AndAlso CaretIndex = 0 Then
                        myCaretIndex = 1
                    ElseIf AllowMinus AndAlso CaretIndex = 0 Then
                        If aMinus Then
                            NumberText = "-" + NumberText
                            myCaretIndex = 1
                        End If
                    End If
                    NumberText = NumberText.Insert(myCaretIndex, aText)
                    ValidateNumber()
                    ' The caret moves past the pasted digits; the setter clamps it if validation
                    ' shortened the text.
                    CaretIndex += aText.Length
                    UpdateTooltipText()
                    RaiseEvent ValueChangedByUser(Me, EventArgs.Empty)
                    RaiseEvent ValueChanged(Me, EventArgs.Empty)
                End If
            End If
        End Sub

        Private Sub MinusKey_Pressed()
            If AllowMinus Then
                If SelectionLength Then
                    Delete()
                End If
                ' Toggles the leading minus wherever the caret is, shifting the caret so it stays
                ' by the same digit: "12" with caret 2 becomes "-12" with caret 3.
                If NumberText.StartsWith("-") Then
                    NumberText = NumberText.Substring(1)
                    CaretIndex -= 1
                Else
                    ' The assignment revalidates, so with a non-negative minimum of 5, "-12" is
                    ' replaced by "5" at once.
                    NumberText = "-" + NumberText
                    CaretIndex += 1
                End If
                UpdateTooltipText()
                RaiseEvent ValueChangedByUser(Me, EventArgs.Empty)
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Private Function GetCurrentAbsNumber(Optional base As Integer = -1) As ULong
            ' The optional base lets DoChangeBase parse the text in the old radix after
            ' myNumberBase has already changed.
            Dim aResult As ULong = 0

            If base = -1 Then
                base = myNumberBase
            End If

            Dim aValue As String = NumberText
            aValue = aValue.TrimStart("-"c)
            ' Empty text or a lone minus is read as 0.
            If String.IsNullOrEmpty(aValue) Then
                aValue = "0"
            End If

            Try
                aResult = Convert.ToUInt64(aValue, base)
            Catch ex As OverflowException
                ' Only overflow is caught: a digit string too long for 64 bits becomes
                ' ULong.MaxValue, which ValidateNumber then clamps to Maximum.
                aResult = ULong.MaxValue
            End Try

            Return aResult

        End Function

        Private Sub UpdateTooltipText()
            Dim aValue As ULong = Value
            Dim aSigned As Boolean = MinusSignIsSet
            Dim aNegativ As String = String.Empty
            If aSigned Then
                aNegativ = "-"
            End If
            Dim aBuffer As String = String.Empty
            aBuffer = ULongToBinaryString(aValue)
            Dim aNibbleCount As Integer = 1
            ' Walking from the right, a "-" is put before every fourth digit, except at index 0,
            ' to group bits by four: "101101" becomes "10-1101" and "10110011" becomes
            ' "1011-0011".
            For i As Integer = aBuffer.Length - 1 To 0 Step -1
                If i > 0 AndAlso (aNibbleCount Mod 4) = 0 Then
                    aBuffer = aBuffer.Insert(i, "-")
                End If
                aNibbleCount += 1
            Next
            Dim aBinary As String = aNegativ + aBuffer
            Dim aOctal As String = aNegativ + ULongToOctalString(aValue)
            Dim aDecimal As String = aNegativ + aValue.ToString()
            Dim aHex As String = aNegativ + ULongToHexString(aValue)

            ' {0} is the line break and {1} to {4} the values, each shown after its localised
            ' label in {5} to {8}, giving four lines.
            Dim aToolTip As String = String.Format("{5}: {1}{0}{6}: {2}{0}{7}: {3}{0}{8}: {4}", vbCrLf, aBinary, aOctal, aDecimal, aHex, Strings.Numbers.Base.BinaryNumber, Strings.Numbers.Base.OctalNumber, Strings.Numbers.Base.DecimalNumber,
                                               Strings.Numbers.Base.HexadecimalNumber)
            ValueToolTip.SetToolTip(Me, aToolTip)
        End Sub

        <CLSCompliant(False)>
        Public Sub SetCurrentAbsNumber(aValue As ULong, minus As Boolean)
            ' A Boolean And; requesting a negative value while minus is not allowed throws
            ' ArgumentException.
            If minus And Not AllowMinus Then
                Throw New ArgumentException("Minus is set, but not allowed")
            End If
            Dim aPrefix As String = String.Empty
            ' Zero never gets a sign, so setting -0 shows "0".
            If minus AndAlso aValue <> 0 Then
                aPrefix = "-"
            End If
            Dim aBinary As String = aPrefix + ULongToBinaryString(aValue)
            Dim aOctal As String = aPrefix + ULongToOctalString(aValue)
            Dim aDecimal As String = aPrefix + aValue.ToString()
            Dim aHex As String = aPrefix + ULongToHexString(aValue)

            ' All four forms are built, and the one for the current radix is kept in aPrefix,
            ' which is reused as the result text.
            Select Case NumberBase
                Case 2
                    aPrefix = aBinary
                    Exit Select
                Case 8
                    aPrefix = aOctal
                    Exit Select
                Case 10
                    aPrefix = aDecimal
                    Exit Select
                Case 16
                    aPrefix = aHex
                    Exit Select
            End Select
            ' The assignment validates and repaints; when ValidateNumber is the caller, the nested
            ' validation sees an in-range value and stops. ValueChanged is raised even when the
            ' text was already equal.
            NumberText = aPrefix
            UpdateTooltipText()
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub


        Private Sub ValidateNumber()
            Dim aNumber As ULong = GetCurrentAbsNumber()
            If MinusSignIsSet Then
                ' A negative text is replaced by the minimum when its magnitude passes
                ' AbsolutMinimum or when the minimum is positive. With the defaults, "-80000001"
                ' in hex (2147483649) becomes "-80000000".
                If aNumber > AbsolutMinimum OrElse (Not MinimumIsNegative AndAlso AbsolutMinimum > 0) Then
                    ' With a minimum of 0 that is not negative, "-5" is replaced by "0".
                    SetCurrentAbsNumber(AbsolutMinimum, MinimumIsNegative)
                    ShowErrorFlash(Strings.Common.Information, Strings.Numbers.Messages.SetToMinimumValue, ToolTipIcon.Info)
                End If
            Else
                ' A positive text above Maximum is set to Maximum; a text over 64 bits was already
                ' read as ULong.MaxValue, so it lands here as well.
                If aNumber > Maximum Then
                    SetCurrentAbsNumber(Maximum, False)
                    ShowErrorFlash(Strings.Common.Information, Strings.Numbers.Messages.SetToMaximumValue, ToolTipIcon.Info)
                End If
                ' Only a non-negative minimum can be undercut by a positive text: with Minimum 10,
                ' typing "3" in decimal gives "10".
                If Not MinimumIsNegative AndAlso aNumber < AbsolutMinimum Then
                    SetCurrentAbsNumber(AbsolutMinimum, MinimumIsNegative)
                    ShowErrorFlash(Strings.Common.Information, Strings.Numbers.Messages.SetToMinimumValue, ToolTipIcon.Info)
                End If
            End If
        End Sub

        Private AllowErrorTooltip As Boolean = True


        Private Sub ShowErrorFlash(aTitle As String, aText As String, aIcon As ToolTipIcon)
            ' Tints the text area at alpha 100, pumps messages so the tint is painted, holds it
            ' for about 80 ms on the UI thread, then clears it.
            myErrorColor = Color.FromArgb(100, Color.Red)
            Invalidate(myTextInnerBounds)
            Application.DoEvents()
            Thread.Sleep(80)
            myErrorColor = Color.Transparent
            Invalidate(myTextInnerBounds)

        End Sub

        Private Sub DecrementValue()
            ' Goes through the public setters so SelectionChanged is raised; SelectAll at the end
            ' highlights the new value.
            SelectionStart = 0
            SelectionLength = 0
            CaretIndex = 0
            If Not MinusSignIsSet Then
                ' At 0, the value crosses to -1 only when Minimum is below zero; otherwise it
                ' stays at 0.
                If Value > 0 Then
                    Value -= 1UL
                ElseIf Value = 0 AndAlso Minimum < 0 Then
                    LongValue = -1
                End If
            Else
                ' For a negative text, the magnitude grows by one until it reaches AbsolutMinimum;
                ' with the defaults, "-3" becomes "-4".
                If Value < AbsolutMinimum Then
                    SetCurrentAbsNumber(Value + 1UL, True)
                End If
            End If
            SelectAll()
        End Sub

        Private Sub IncrementValue()
            SelectionStart = 0
            SelectionLength = 0
            CaretIndex = 0
            If Not MinusSignIsSet Then
                ' Counts up only while below Maximum, so at the maximum nothing changes.
                If Value < Maximum Then
                    Value += 1UL
                End If
            Else
                ' For a negative text the magnitude shrinks: "-1" becomes "0", "-0" becomes "1",
                ' and "-5" becomes "-4".
                If Value = 1 Then
                    LongValue = 0
                ElseIf Value = 0 Then
                    LongValue = 1
                Else
                    SetCurrentAbsNumber(Value - 1UL, True)
                End If
            End If
            SelectAll()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            ' Each wheel notification moves the value by one step, whatever the size of the delta;
            ' turning away from the user counts up.
            If e.Delta > 0 Then
                IncrementValue()
            Else
                DecrementValue()
            End If
            RaiseEvent ValueChangedByUser(Me, EventArgs.Empty)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Sets AllowErrorTooltip again and stops the timer, so each start gives a single tick.
        ''' </summary>
        Private Sub ErrorTooltipTimer_Tick(sender As Object, e As EventArgs) Handles ErrorTooltipTimer.Tick
            AllowErrorTooltip = True
            ErrorTooltipTimer.Stop()
        End Sub

        Private Sub CutBtn_Click(sender As Object, e As EventArgs) Handles CutBtn.Click
            Cut()
        End Sub

        Private Sub CopyBtn_Click(sender As Object, e As EventArgs) Handles CopyBtn.Click
            Copy()
        End Sub

        Private Sub PasteBtn_Click(sender As Object, e As EventArgs) Handles PasteBtn.Click
            Paste()
        End Sub

        Private Sub DeleteBtn_Click(sender As Object, e As EventArgs) Handles DeleteBtn.Click
            Delete()
        End Sub

        Private Sub EditContextMenuStrip_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles EditContextMenuStrip.Opening
            ' Cut, Copy and Delete are offered only while a selection exists in either direction;
            ' Paste only while the clipboard holds text.
            CutBtn.Enabled = Not SelectionLength = 0
            CopyBtn.Enabled = Not SelectionLength = 0
            PasteBtn.Enabled = Clipboard.ContainsText()
            DeleteBtn.Enabled = Not SelectionLength = 0
        End Sub
    End Class

End Namespace
