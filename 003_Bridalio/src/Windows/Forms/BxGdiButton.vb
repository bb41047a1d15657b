' Draws an owner-painted push button that can show an image, a bold title above its text, and an
' optional 20-pixel drop-down segment on the right that opens a popup panel. LayoutBounds computes
' the geometry into cached rectangles. It runs on resize and when the image, alignments, image
' offset or drop-down visibility change, and OnPaint and the mouse handlers read only those
' rectangles. Two state objects carry flags such as Hot, Pressed, Focused and Disabled:
' ButtonState for the main face and DropDownButtonState for the drop-down segment. Their
' ObjectStateChanged handlers repaint, and the drop-down handler also opens or closes the popup.
' Clicks come from a mouse release over a pressed face or from PerformClick, and both raise
' ButtonClicked. Localized texts are pulled from the StringProvider, with which the constructor
' registers the control as a language observer.
Imports Bridalio.Windows.Forms.EPBrowser
Imports Bridalio.Localizer

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports Bridalio.Windows.Forms.Utils
Imports Bridalio.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing.Design

Namespace Windows.Forms
''' <summary>
''' ButtonClicked, not Click, is the designer's default event for this control.
''' </summary>
<DefaultEvent("ButtonClicked")>
<ComVisible(True)>
Public Class BxGdiButton
    Inherits UserControl
    Implements IBxControl
    Implements ILanguageObserver
    Implements IButtonControl

    ''' <summary>
    ''' Raised at the start of OnMouseDown, before any state changes; setting Cancel stops the press
    ''' from affecting either segment, so the drop-down does not open either.
    ''' </summary>
    Public Event CancelableMouseDown As EventHandler(Of BxGdiButtonMouseEvents)
    ''' <summary>
    ''' Raised first in OnMouseUp; a cancelled release clears Pressed and the pending-press marker
    ''' and never raises ButtonClicked.
    ''' </summary>
    Public Event CancelableMouseUp As EventHandler(Of BxGdiButtonMouseEvents)

    ''' <summary>
    ''' Raised after a completed mouse click on the main face and from PerformClick; a click on the
    ''' drop-down segment does not raise it.
    ''' </summary>
    Public Event ButtonClicked As EventHandler
    ''' <summary>
    ''' When True, this control raises Click only from its own ButtonClicked handler; when False,
    ''' PerformClick calls OnClick directly before raising ButtonClicked.
    ''' </summary>
    Private myRaiseClickedOnButtonClicked As Boolean
    ''' <summary>
    ''' Set when a left press lands on either segment and reset at the end of every mouse-up;
    ''' OnMouseUp raises ButtonClicked only while it is set.
    ''' </summary>
    Private mMouseDown As Boolean = False

    Public Property RaiseClickedOnButtonClicked As Boolean
        Get
            Return myRaiseClickedOnButtonClicked
        End Get
        Set(value As Boolean)
            If Not myRaiseClickedOnButtonClicked = value Then
                myRaiseClickedOnButtonClicked = value
            End If
        End Set
    End Property

    <Browsable(True)>
    Public Shadows Event TextChanged As EventHandler

    Public Event BeforeOpeningDropDown As EventHandler(Of System.ComponentModel.CancelEventArgs)
    Public Event AfterDropDownOpened As EventHandler

    ''' <summary>
    ''' Backing field of vr, the renderer OnPaint uses for backgrounds and the arrow; the Renderer
    ''' property replaces it.
    ''' </summary>
    Private myvr As IBxRenderer = ProgExpressRenderer.GetInstance

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property vr() As IBxRenderer
        Get
            Return myvr
        End Get
        Set(ByVal value As IBxRenderer)
            myvr = value
        End Set
    End Property

    ''' <summary>
    ''' Declared WithEvents so myDropDownPanel_PopupClosed receives PopupClosed; the instance is
    ''' created lazily by DropDownPanel.
    ''' </summary>
    Private WithEvents myDropDownPanel As BxPopupWindow


    ''' <summary>
    ''' Creates the popup on first access, so every read returns an instance.
    ''' </summary>
    Public ReadOnly Property DropDownPanel As BxPopupWindow
        Get
            If myDropDownPanel Is Nothing Then
                myDropDownPanel = New BxPopupWindow()
            End If
            Return myDropDownPanel
        End Get
    End Property

    ''' <summary>
    ''' Size of the text rectangle from the last LayoutBounds run, after image placement and the
    ''' 2-pixel inset.
    ''' </summary>
    Public ReadOnly Property TextFormatAreaSize As Size
        Get
            Return myButtonTextBounds.Size
        End Get
    End Property

    Private myFakeEnabled As Boolean


    ''' <summary>
    ''' Lets the control keep its enabled look while Enabled is False. The setter changes the
    ''' Disabled flags only while the control is really disabled: switching it on clears Disabled
    ''' from both segments, and switching it off restores it. While Enabled is True the flags are
    ''' left alone, because OnEnabledChanged already keeps Disabled clear then.
    ''' </summary>
    Public Property FakeEnabled As Boolean
        Get
            Return myFakeEnabled
        End Get
        Set(value As Boolean)
            If Not myFakeEnabled = value Then
                myFakeEnabled = value
                ' True when the control is currently disabled.
                Dim LOnEnabledChanged = Not Enabled
                Dim LIsDisabled = ButtonState.IsSet(BxState.Disabled)

                If (LOnEnabledChanged) Then

                    If LIsDisabled AndAlso FakeEnabled Then
                        ButtonState.RemoveState(BxState.Disabled)
                        DropDownButtonState.RemoveState(BxState.Disabled)
                    ElseIf Not LIsDisabled AndAlso Not FakeEnabled Then
                        ButtonState.AddState(BxState.Disabled)
                        DropDownButtonState.AddState(BxState.Disabled)
                    End If
                End If

            End If
        End Set
    End Property

    ''' <summary>
    ''' -1 means no localized text; the TextStringID setter calls the localizer only for other
    ''' values.
    ''' </summary>
    Private mStringID As Integer = -1
    ''' <summary>
    ''' -1 turns title localization off; LanguageChanged sets Title only when this is not -1.
    ''' </summary>
    Private myTitleStringID As Integer = -1

    ''' <summary>
    ''' Filled by LayoutBounds: the client area minus one pixel in each direction, the drop-down
    ''' segment, and the 7x3 arrow centred in that segment.
    ''' </summary>
    Private myOuterBounds As Rectangle
    Private myComboboxButtonBounds As Rectangle
    Private myDropDownArrowBounds As Rectangle
    Private myWithTitleColon As Boolean
    Private mWithColon As Boolean = False

    ''' <summary>
    ''' A new ID makes the StringProvider refresh this control, and the control then repaints;
    ''' resetting to -1 only stores the value and leaves the current text unchanged.
    ''' </summary>
    <Description("Wählt einen lokalisierten String")>
    <DisplayName("TextStringID")>
    <DefaultValue(-1)>
    <Editor(GetType(DesignerStringEditor), GetType(UITypeEditor))>
    Public Property TextStringID As Integer Implements IBxControl.TextStringID
        Get
            Return mStringID
        End Get
        Set(ByVal Value As Integer)
            If Not Value = mStringID Then
                mStringID = Value

                If Not Value = -1 Then

                    Bridalio.Localizer.StringProvider.UpdateControl(Me)
                    Invalidate()
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Any change re-runs LanguageChanged so Title is rebuilt from the new ID at once; setting -1
    ''' keeps the last title.
    ''' </summary>
    <Description("Wählt einen lokalisierten String für den Titel")>
    <DefaultValue(-1)>
    <Editor(GetType(DesignerStringEditor), GetType(UITypeEditor))>
    Public Property TitleStringID() As Integer
        Get
            Return myTitleStringID
        End Get
        Set(ByVal value As Integer)
            If Not value = myTitleStringID Then
                myTitleStringID = value
                LanguageChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Appends ":" to the localized title; the change applies immediately through LanguageChanged,
    ''' but only while TitleStringID is not -1.
    ''' </summary>
    <DefaultValue(False)>
    Public Property WithTitleColon() As Boolean
        Get
            Return myWithTitleColon
        End Get
        Set(ByVal value As Boolean)
            If Not myWithTitleColon = value Then
                myWithTitleColon = value
                LanguageChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only stores the flag, which WithColon reads back; nothing is laid out or repainted.
    ''' </summary>
    Public Property TextWithColon As Boolean Implements IBxControl.TextWithColon
        Get
            Return Me.mWithColon
        End Get
        Set(ByVal value As Boolean)
            Me.mWithColon = value
        End Set
    End Property


    Private myImageOffset As Point

    ''' <summary>
    ''' Moves the drawn image in OnPaint; for left-aligned images ApplyLeftImageOffset also moves
    ''' the text area by the X part, which is why the setter re-runs the layout.
    ''' </summary>
    <DefaultValue(GetType(Point), "0,0")>
    Public Property ImageOffset() As Point
        Get
            Return myImageOffset
        End Get
        Set(ByVal value As Point)
            If Not myImageOffset = value Then
                myImageOffset = value
                LayoutBounds()
                InvalidateSecure()
            End If

        End Set
    End Property


    Private myTextAreaPadding As Padding

    ''' <summary>
    ''' Used only when a Title is shown: positive sides shrink the text rectangle below the title,
    ''' while zero or negative sides are ignored. Setting it does not repaint.
    ''' </summary>
    Public Property TextAreaPadding As Padding
        Get
            Return myTextAreaPadding
        End Get
        Set(value As Padding)
            myTextAreaPadding = value
        End Set
    End Property


    ''' <summary>
    ''' Liefert den Identifier des lokalisierten Strings
    ''' </summary>
    ''' <returns>Den lokalisierten String</returns>
    Public Function GetStringID() As Integer Implements IBxControl.GetStringID

        Return Me.mStringID

    End Function

    ''' <summary>
    ''' Überprüft, ob der Text mit einem Doppelpunkt versehen werden soll
    ''' </summary>
    ''' <returns>True, wenn der Text mit einem Doppelpunkt versehen werdne soll</returns>
    Public Function WithColon() As Boolean Implements IBxControl.WithColon

        Return Me.mWithColon

    End Function

    ''' <summary>
    ''' Chooses the renderer stored in vr: Vista uses VistaRenderer.GetRenderer and ProgExpress uses
    ''' the ProgExpress instance; any value not handled by the Select is stored but keeps the
    ''' previous renderer.
    ''' </summary>
    Private myRenderer As BxRenderer = BxRenderer.ProgExpress
    <System.ComponentModel.DefaultValue(GetType(BxRenderer), "ProgExpress")>
    Public Property Renderer() As BxRenderer
        Get
            Return Me.myRenderer
        End Get
        Set(ByVal value As BxRenderer)
            If Not value = myRenderer Then
                Me.myRenderer = value
                Select Case Me.myRenderer
                    Case BxRenderer.Vista
                        Me.vr = VistaRenderer.GetRenderer()
                    Case BxRenderer.ProgExpress

                        vr = ProgExpressRenderer.GetInstance
                End Select
                Invalidate()
            End If
        End Set
    End Property

    Private myFakeDropDownButtonPressed As Boolean

    ''' <summary>
    ''' Makes the drop-down segment paint as pressed regardless of DropDownButtonState; it does not
    ''' open the popup.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <DefaultValue(False)>
    Public Property FakeDropDownButtonPressed As Boolean
        Get
            Return myFakeDropDownButtonPressed
        End Get
        Set(value As Boolean)
            If Not myFakeDropDownButtonPressed = value Then
                myFakeDropDownButtonPressed = value
                InvalidateSecure()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Shifts the text rectangle right by the size of the horizontal offset and narrows it by the
    ''' same amount, whatever its sign: X = 5 and X = -5 both move the text 5 pixels right and make
    ''' it 5 narrower. Only the left-aligned cases call this, because there the text sits right of
    ''' the image.
    ''' </summary>
    Private Sub ApplyLeftImageOffset()
        If Not myImageOffset = Point.Empty Then
            If myImageOffset.X > 0 Then
                myButtonTextBounds.Width -= myImageOffset.X
                myButtonTextBounds.X += myImageOffset.X
            ElseIf myImageOffset.X < 0 Then
                myButtonTextBounds.Width += myImageOffset.X
                myButtonTextBounds.X -= myImageOffset.X
            End If

        End If
    End Sub


    Private myButtonBounds As Rectangle
    Private myButtonTextBounds As Rectangle
    Private myImagebounds As Rectangle


    ''' <summary>
    ''' Recomputes every cached rectangle from ClientRectangle. Painting and hit testing reflect a
    ''' new size, image, alignment, offset or drop-down setting only after this has run.
    ''' </summary>
    Private Sub LayoutBounds()

        myOuterBounds = Me.ClientRectangle
        ' so das das Control etwas "dezenter" wird
        myOuterBounds.Width -= 1
        myOuterBounds.Height -= 1

        ' Example: a 100x30 client area gives a 99x29 outer rectangle, a drop-down segment at X 79
        ' that is 20 wide and 30 high, a main face 79 wide, and the arrow at (79+10-4, 15-3) =
        ' (85, 12).
        If ShowDropDownButton Then
            myComboboxButtonBounds = myOuterBounds
            myComboboxButtonBounds.Height = Me.ClientRectangle.Height
            myComboboxButtonBounds.Width = 20
            myComboboxButtonBounds.X = myOuterBounds.Width - 20

            myButtonBounds = myOuterBounds
            myButtonBounds.Width = myComboboxButtonBounds.X

            myDropDownArrowBounds = New Rectangle(myComboboxButtonBounds.X + (myComboboxButtonBounds.Width \ 2) - 4,
                                                  myComboboxButtonBounds.Y + (myComboboxButtonBounds.Height \ 2) - 3, 7, 3)
        Else
            myButtonBounds = myOuterBounds
            myComboboxButtonBounds = Rectangle.Empty
            myDropDownArrowBounds = Rectangle.Empty
        End If


        ' Each alignment places the image 2 pixels in from the chosen edges, or centres it, and
        ' gives the text the space beside, above or below it; MiddleCenter lets text and image
        ' share the whole face.
        If Not myImage Is Nothing Then
            myImagebounds = New Rectangle(Point.Empty, myImage.Size)
            Select Case myImageAlign
                Case ContentAlignment.TopLeft
                    myImagebounds.X = myButtonBounds.X + 2
                    myImagebounds.Y = myButtonBounds.Y + 2
                    myButtonTextBounds = myButtonBounds
                    myButtonTextBounds.X = myImagebounds.Right
                    ' Face width minus the image's right edge equals the space to the right of the
                    ' image, because the face starts at X 0.
                    myButtonTextBounds.Width = myButtonBounds.Width - myImagebounds.Right
                    ApplyLeftImageOffset()
                Case ContentAlignment.TopCenter
                    myImagebounds.X = myButtonBounds.X + (myButtonBounds.Width \ 2) - (myImagebounds.Width \ 2)
                    myImagebounds.Y = myButtonBounds.Y + 2
                    myButtonTextBounds = myButtonBounds
                    myButtonTextBounds.Y = myImagebounds.Bottom
                    myButtonTextBounds.Height = myButtonBounds.Bottom - myImagebounds.Bottom
                Case ContentAlignment.TopRight
                    myImagebounds.X = myButtonBounds.Right - myImagebounds.Width - 2
                    myImagebounds.Y = myButtonBounds.Y + 2
                    myButtonTextBounds = myButtonBounds
                    myButtonTextBounds.Width = myImagebounds.X - myButtonBounds.X
                Case ContentAlignment.MiddleCenter
                    myImagebounds.X = myButtonBounds.X + (myButtonBounds.Width \ 2) - (myImagebounds.Width \ 2)
                    myImagebounds.Y = myButtonBounds.Y + (myButtonBounds.Height \ 2) - (myImagebounds.Height \ 2)
                    myButtonTextBounds = myButtonBounds
                ' Example: a 16x16 image on a 79x29 face lands at (2, 14-8) = (2, 6), and the text
                ' starts at X 18 with width 61, before the offset and the inset are applied.
                Case ContentAlignment.MiddleLeft
                    myImagebounds.X = myButtonBounds.X + 2
                    myImagebounds.Y = myButtonBounds.Y + (myButtonBounds.Height \ 2) - (myImagebounds.Height \ 2)
                    myButtonTextBounds = myButtonBounds
                    myButtonTextBounds.X = myImagebounds.Right
                    myButtonTextBounds.Width = myButtonBounds.Width - myImagebounds.Right
                    ApplyLeftImageOffset()
                Case ContentAlignment.MiddleRight
                    myImagebounds.X = myButtonBounds.Right - myImagebounds.Width - 2
                    myImagebounds.Y = myButtonBounds.Y + (myButtonBounds.Height \ 2) - (myImagebounds.Height \ 2)
                    myButtonTextBounds = myButtonBounds
                    myButtonTextBounds.Width = myImagebounds.X - myButtonBounds.X
                Case ContentAlignment.BottomLeft
                    myImagebounds.X = myButtonBounds.X + 2
                    myImagebounds.Y = myButtonBounds.Bottom - 2 - myImagebounds.Height
                    myButtonTextBounds = myButtonBounds
                    myButtonTextBounds.X = myImagebounds.Right
                    myButtonTextBounds.Width = myButtonBounds.Width - myImagebounds.Right
                    ApplyLeftImageOffset()
                Case ContentAlignment.BottomCenter
                    myImagebounds.X = myButtonBounds.X + (myButtonBounds.Width \ 2) - (myImagebounds.Width \ 2)
                    myImagebounds.Y = myButtonBounds.Bottom - 2 - myImagebounds.Height


                    myButtonTextBounds = myButtonBounds
                    myButtonTextBounds.Height = myImagebounds.Top - myButtonBounds.Y
                Case ContentAlignment.BottomRight
                    myImagebounds.X = myButtonBounds.Right - myImagebounds.Width - 2
                    myImagebounds.Y = myButtonBounds.Bottom - 2 - myImagebounds.Height
                    myButtonTextBounds = myButtonBounds
                    myButtonTextBounds.Width = myImagebounds.X - myButtonBounds.X
            End Select
        Else
            ' Without an image the text gets the whole main face.
            myButtonTextBounds = myButtonBounds
        End If

        ' Leaves a 2-pixel margin on every side, which makes the rectangle 4 pixels narrower and 4
        ' lower.
        myButtonTextBounds.Inflate(-2, -2)

    End Sub

    ''' <summary>
    ''' Stops the method from re-entering while an invalidation is being issued.
    ''' </summary>
    Private myInvalidating As Boolean = False
    Private Sub InvalidateSecure()
        If Not myInvalidating Then
            myInvalidating = True
            ' With HideButtonBounds the face may paint nothing, so the parent's area under the
            ' control is invalidated too, which redraws the background before the control paints.
            If Me.HideButtonBounds AndAlso Me.Parent IsNot Nothing Then
                Me.Parent.Invalidate(Me.Bounds, True)
            Else
                Me.Invalidate()
            End If

            myInvalidating = False
        End If
    End Sub

    Private myImage As Image
    ''' <summary>
    ''' The setter compares by reference, so assigning the same Image instance again does not
    ''' re-layout or repaint.
    ''' </summary>
    Public Property Image() As Image
        Get
            Return myImage
        End Get
        Set(ByVal value As Image)
            If myImage IsNot value Then
                myImage = value
                LayoutBounds()
                InvalidateSecure()
            End If
        End Set
    End Property


    Private myImageAlign As ContentAlignment = ContentAlignment.MiddleLeft
    <System.ComponentModel.DefaultValue(GetType(ContentAlignment), "MiddleLeft")>
    Public Property ImageAlign() As ContentAlignment
        Get
            Return myImageAlign
        End Get
        Set(ByVal value As ContentAlignment)
            If Not value = Me.myImageAlign Then
                myImageAlign = value
                LayoutBounds()
                InvalidateSecure()
            End If
        End Set
    End Property

    Private myTextAlign As ContentAlignment = ContentAlignment.MiddleCenter
    <System.ComponentModel.DefaultValue(GetType(ContentAlignment), "MiddleCenter")>
    Public Property TextAlign() As ContentAlignment
        Get
            Return myTextAlign
        End Get
        Set(ByVal value As ContentAlignment)
            If Not value = myTextAlign Then
                myTextAlign = value
                LayoutBounds()
                InvalidateSecure()
            End If
        End Set
    End Property


    ''' <summary>
    ''' When True, OnPaint draws the segment backgrounds only while the face is Hot or
    ''' DropDownButtonState.Contains reports the Pressed/Hot flags.
    ''' </summary>
    Private myHideButtonBounds As Boolean
    <DefaultValue(False)>
    Public Property HideButtonBounds As Boolean
        Get
            Return myHideButtonBounds
        End Get
        Set(ByVal value As Boolean)
            If Not myHideButtonBounds = value Then
                myHideButtonBounds = value
                InvalidateSecure()
            End If
        End Set
    End Property

    Private myTitle As String

    ''' <summary>
    ''' A non-empty title switches OnPaint to two parts: the bold title at the top of the text area
    ''' and the normal text below it. LayoutBounds runs here only under AutoSize.
    ''' </summary>
    Public Property Title() As String
        Get
            Return myTitle
        End Get
        Set(ByVal value As String)
            ' VB string equality treats Nothing and "" as equal, so switching between them counts
            ' as no change.
            If Not value = myTitle Then
                myTitle = value
                If Me.AutoSize Then

                    LayoutBounds()


                End If
                InvalidateSecure()
            End If
        End Set
    End Property

    Private myShowDropDownButton As Boolean
    <System.ComponentModel.DefaultValue(False)>
    Public Property ShowDropDownButton() As Boolean
        Get
            Return myShowDropDownButton
        End Get
        Set(ByVal value As Boolean)
            If myShowDropDownButton <> value Then
                myShowDropDownButton = value
                LayoutBounds()
                InvalidateSecure()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Affects only the text under a Title; without a title the text always word-wraps.
    ''' </summary>
    Private myAllowWrap As Boolean = True

    <DefaultValue(True)>
    <Description("Gibt an, ob der Text des Buttons umgebrochen werden darf")>
    Property AllowWrap As Boolean
        Get
            Return myAllowWrap
        End Get
        Set(value As Boolean)
            myAllowWrap = value
        End Set
    End Property


    ''' <summary>
    ''' Used for the title unless Enabled is False, in which case GrayText is used; setting it does
    ''' not repaint.
    ''' </summary>
    Private myTitleColor As Color = SystemColors.WindowText
    Property TitleColor As Color
        Get
            Return myTitleColor
        End Get
        Set(value As Color)
            myTitleColor = value
        End Set
    End Property

    <Browsable(True)>
    <Category("Beschriftung"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public Shadows Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            If Not MyBase.Text = value Then
                MyBase.Text = value
                InvalidateSecure()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Height given to the popup each time it opens; its width always follows the control. Changing
    ''' the height while the popup is visible closes and reopens it so the new size applies.
    ''' </summary>
    Private myDropDownPanelHeight As Integer = 200

    <System.ComponentModel.DefaultValue(200)>
    Public Property DropDownPanelHeight As Integer
        Get
            Return myDropDownPanelHeight
        End Get
        Set(value As Integer)
            If myDropDownPanelHeight <> value Then
                Me.myDropDownPanelHeight = value
                If DropDownPanel IsNot Nothing AndAlso DropDownPanel.Visible Then
                    CloseDropDown()
                    OpenDropDown()
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Paints the segment backgrounds, then the arrow, the title and text, the focus rectangle and
    ''' the image, and last calls the base handler. Backgrounds and the arrow go through vr with the
    ''' current state flags.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim lButtonState = ButtonState.Value

        ' The cached face is one pixel short of the client edge; adding it back lets the
        ' background reach the edge before the trim below.
        Dim LFinalButtonBounds As Rectangle = myButtonBounds
        LFinalButtonBounds.Width += 1
        LFinalButtonBounds.Height += 1

        ' Backgrounds are skipped only when HideButtonBounds is set and neither the face nor the
        ' drop-down is in an active state, which gives a flat look until the pointer hovers.
        If Not myHideButtonBounds Or (lButtonState And BxState.Hot) = BxState.Hot Or DropDownButtonState.Contains(BxState.Pressed Or BxState.Hot) Then
            If ShowDropDownButton Then
                ' On a 100-wide control the face is painted 78 wide from X 0 and the segment
                ' starts at 79, which leaves a one-pixel gap between them.
                LFinalButtonBounds.Width -= 2
            Else
                LFinalButtonBounds.Width -= 1
            End If
            vr.PaintButtonBackground(e, LFinalButtonBounds, lButtonState)

            If ShowDropDownButton Then

                LFinalButtonBounds = myComboboxButtonBounds
                'aus optischen Gründen -1 in der Breite
                LFinalButtonBounds.Width -= 1


                If FakeDropDownButtonPressed Then
                    vr.PaintButtonBackground(e, LFinalButtonBounds, BxState.Pressed)
                Else
                    vr.PaintButtonBackground(e, LFinalButtonBounds, DropDownButtonState.Value)
                End If

            End If
        End If
        ' The arrow is drawn even when the backgrounds are hidden, so the drop-down segment stays
        ' visible.
        If ShowDropDownButton Then
            LFinalButtonBounds = myComboboxButtonBounds
            'aus optischen Gründen -1 in der Breite
            LFinalButtonBounds.Width -= 1
            vr.PaintComboBoxArrow(e, myDropDownArrowBounds, DropDownButtonState.Value)
        End If

        ' TextAlign only decides the horizontal flag here; vertical centring is added later, in
        ' the branch without a title.
        Dim textFlags = TextFormatFlags.WordEllipsis

        Select Case TextAlign
            Case ContentAlignment.MiddleCenter, ContentAlignment.TopCenter, ContentAlignment.BottomCenter
                textFlags = textFlags Or TextFormatFlags.HorizontalCenter
            Case ContentAlignment.BottomLeft, ContentAlignment.MiddleLeft, ContentAlignment.TopLeft
                textFlags = textFlags Or TextFormatFlags.Left
            Case ContentAlignment.BottomRight, ContentAlignment.MiddleRight, ContentAlignment.TopRight
                textFlags = textFlags Or TextFormatFlags.Right
        End Select

        ' The title is drawn bold at the top of the text area, and the text then goes below the
        ' measured title height.
        If Not String.IsNullOrEmpty(Title) Then
            Dim TitleColor As Color = Me.TitleColor
            Dim lForeColor = Me.ForeColor

            If Not Enabled Then
                TitleColor = SystemColors.GrayText
                lForeColor = SystemColors.GrayText
            End If


            Dim lHeight As Integer

            Using lFont = New Font(Me.Font, FontStyle.Bold)
                TextRenderer.DrawText(e.Graphics, Title, lFont, myButtonTextBounds, TitleColor, Color.Transparent, textFlags)
                ' The title is drawn without WordBreak, so the measured height of one line is how
                ' far the text below moves down.
                lHeight = TextRenderer.MeasureText(Title, lFont).Height

            End Using
            Dim LTextBounds As Rectangle = myButtonTextBounds
            LTextBounds.Height -= lHeight
            LTextBounds.Y += lHeight
            ' The height is reset to reach six pixels above the control's bottom. For example,
            ' text area Y 2 and a title 15 high give text at Y 17, and a 40-high control gives
            ' height 40-17-6 = 17.
            LTextBounds.Height = ClientRectangle.Height - LTextBounds.Y - 6

            If TextAreaPadding.Right > 0 Then
                LTextBounds.Width -= TextAreaPadding.Right
            End If
            If TextAreaPadding.Left > 0 Then
                LTextBounds.Width -= TextAreaPadding.Left
                LTextBounds.X += TextAreaPadding.Left
            End If

            If TextAreaPadding.Top > 0 Then
                LTextBounds.Y += TextAreaPadding.Top
                LTextBounds.Height -= TextAreaPadding.Top
            End If
            If TextAreaPadding.Bottom > 0 Then
                LTextBounds.Height -= TextAreaPadding.Bottom

            End If

            ' The text under the title is trimmed with ellipses, and wraps only when AllowWrap is
            ' set.
            Dim LFlags As TextFormatFlags = textFlags Or TextFormatFlags.EndEllipsis Or TextFormatFlags.PathEllipsis

            If AllowWrap Then
                LFlags = LFlags Or TextFormatFlags.WordBreak
            End If

            TextRenderer.DrawText(e.Graphics, Text, Me.Font, LTextBounds, lForeColor, Color.Transparent, LFlags)


        Else

            ' This branch greys the text according to the Disabled flag, so FakeEnabled keeps its
            ' normal colour; the title branch greys according to Enabled instead.
            Dim txtColor As Color = ForeColor

            If ButtonState.IsSet(BxState.Disabled) Then
                txtColor = SystemColors.GrayText
            End If


            ' Only the Middle alignments are centred vertically; Top and Bottom alignments both
            ' draw from the top of the text area.
            Select Case TextAlign
                Case ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft
                    textFlags = textFlags Or TextFormatFlags.VerticalCenter
                Case Else
            End Select

            TextRenderer.DrawText(e.Graphics, Text, Me.Font, myButtonTextBounds, txtColor, Color.Transparent, textFlags Or
                                  TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis Or TextFormatFlags.PathEllipsis)
        End If

        ' The dotted focus rectangle sits 2 pixels inside the main face only and never surrounds
        ' the drop-down segment.
        If Me.ShowFocusCues And Me.Focused Then
            Using lpen = New Pen(Color.Black)
                Dim LButtonRect As Rectangle = myButtonBounds
                LButtonRect.Inflate(-2, -2)
                lpen.DashStyle = Drawing2D.DashStyle.Dot
                e.Graphics.DrawRectangle(lpen, (LButtonRect))
            End Using
        End If


        ' The image is drawn after the text, at its cached bounds moved by ImageOffset; when
        ' disabled, a blended copy from VistaRenderer.ImageAlphaBlend is drawn and then disposed.
        If Not myImage Is Nothing Then
            Dim lImagebounds = myImagebounds
            lImagebounds.Offset(ImageOffset)

            If ButtonState.IsSet(BxState.Disabled) Then
                Using lBm = VistaRenderer.ImageAlphaBlend(myImage, 50)
                    e.Graphics.DrawImage(lBm, lImagebounds)
                End Using

            Else
                e.Graphics.DrawImage(myImage, lImagebounds)

            End If


        End If

        MyBase.OnPaint(e)
    End Sub


    ''' <summary>
    ''' Double buffering, user painting and transparent back colour support are turned on, and
    ''' Opaque is turned off, so the control can paint over its parent's background. The control
    ''' also registers as a language observer with the StringProvider.
    ''' </summary>
    Public Sub New()


        Me.SetStyle(
            ControlStyles.OptimizedDoubleBuffer Or ControlStyles.StandardDoubleClick Or ControlStyles.StandardClick Or
            ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or
            ControlStyles.SupportsTransparentBackColor, True)
        Me.SetStyle(ControlStyles.Opaque, False)
        InitializeComponent()

        Me.BackColor = Color.Transparent

        Bridalio.Localizer.StringProvider.AddLanguageObserver(Me)

    End Sub


    ''' <summary>
    ''' Set between mouse enter and leave; OnMouseMove ignores moves unless this is set or the mouse
    ''' is captured.
    ''' </summary>
    Private IsMouseEntered As Boolean

    ''' <summary>
    ''' Returning with the button still held (face already Hot and mouse captured) restores Pressed;
    ''' otherwise entering only marks the face Hot.
    ''' </summary>
    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        If ButtonState.IsSet(BxState.Hot) AndAlso Me.Capture Then
            ButtonState.AddState(BxState.Pressed)
        Else
            ButtonState.AddState(BxState.Hot)
        End If

        IsMouseEntered = True

    End Sub

    ''' <summary>
    ''' Leaving while pressed drops only Pressed and keeps Hot, so coming back with capture presses
    ''' the face again; otherwise both Hot flags are cleared.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        If ButtonState.IsSet(BxState.Pressed) Then
            ButtonState.RemoveState(BxState.Pressed)
        Else
            DropDownButtonState.RemoveState(BxState.Hot)
            ButtonState.RemoveState(BxState.Hot)
        End If
        IsMouseEntered = False
    End Sub

    ''' <summary>
    ''' A left press on the drop-down segment toggles its Pressed flag, which the drop-down state
    ''' handler turns into opening or closing the popup. A press on the face presses it and releases
    ''' the drop-down. A press outside both clears mMouseDown, while a cancelled or non-left press
    ''' leaves it unchanged.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)

        Dim args = New BxGdiButtonMouseEvents(e)
        RaiseEvent CancelableMouseDown(Me, args)

        If Not args.Cancel AndAlso ((e.Button And MouseButtons.Left) = MouseButtons.Left) Then
            If myComboboxButtonBounds.Contains(e.Location) Then
                DropDownButtonState.Toggle(BxState.Pressed)
                mMouseDown = True
            ElseIf myButtonBounds.Contains(e.Location) Then
                DropDownButtonState.RemoveState(BxState.Pressed)
                ButtonState.AddState(BxState.Pressed)
                mMouseDown = True
            Else
                mMouseDown = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves Hot between the two segments as the pointer crosses them. While the left button is
    ''' held after a segment press, Pressed comes back when the pointer returns over the face, and
    ''' leaving the client area drops it.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(e As System.Windows.Forms.MouseEventArgs)
        If Me.IsMouseEntered OrElse Me.Capture Then
            If myComboboxButtonBounds.Contains(e.Location) Then
                DropDownButtonState.AddState(BxState.Hot)
                ButtonState.RemoveState(BxState.Hot)
                ' With HideButtonBounds, hovering the drop-down segment also removes Focused from
                ' the face.
                If HideButtonBounds Then
                    ButtonState.RemoveState(BxState.Focused)
                End If
            ElseIf myButtonBounds.Contains(e.Location) Then
                DropDownButtonState.RemoveState(BxState.Hot)
                ButtonState.AddState(BxState.Hot)
            End If
            If Not Me.ClientRectangle.Contains(e.Location) Then
                ButtonState.RemoveState(BxState.Pressed)
            Else
                If (MouseButtons And MouseButtons.Left) = MouseButtons.Left AndAlso mMouseDown Then
                    If myButtonBounds.Contains(e.Location) Then
                        ButtonState.AddState(BxState.Pressed)
                    End If
                End If
            End If
            ' The base handler, and with it the MouseMove event, runs only under the same
            ' condition.
            MyBase.OnMouseMove(e)
        End If
    End Sub

    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        ButtonState.AddState(BxState.Focused)
    End Sub

    ''' <summary>
    ''' Releasing the drop-down here lets its state handler close the popup when focus moves to
    ''' another control.
    ''' </summary>
    Protected Overrides Sub OnLeave(e As EventArgs)
        MyBase.OnLeave(e)
        DropDownButtonState.RemoveState(BxState.Hot Or BxState.Pressed)
        ButtonState.RemoveState(BxState.Focused)

    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)

        ' On Linux or macOS losing focus also releases the drop-down; on other systems only
        ' Focused is removed here.
        If Bridalio.[Shared].Utitilities.BxOSInfo.IsLinuxOrMacOS() Then

            DropDownButtonState.RemoveState(BxState.Hot Or BxState.Pressed)
        End If

        ButtonState.RemoveState(BxState.Focused)

    End Sub

    ''' <summary>
    ''' Passes the flags straight to ButtonState; a change repaints through its ObjectStateChanged
    ''' handler.
    ''' </summary>
    Public Sub RemoveObjectState(aState As BxState)
        ButtonState.RemoveState(aState)
    End Sub


    Public Sub AddObjektState(aState As BxState)
        ButtonState.AddState(aState)
    End Sub

    ''' <summary>
    ''' ButtonClicked is raised only when the release is over the face, the face is still Pressed,
    ''' the left button was released and mMouseDown is set. Releasing outside the face drops Hot and
    ''' Pressed.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        Dim LArgs = New BxGdiButtonMouseEvents(e)
        RaiseEvent CancelableMouseUp(Me, LArgs)


        If LArgs.Cancel Then
            mMouseDown = False
            ButtonState.RemoveState(BxState.Pressed)
            Return

        Else

            If Not myButtonBounds.Contains(e.Location) Then
                ButtonState.RemoveState(BxState.Hot Or BxState.Pressed)
            Else
                If ButtonState.IsSet(BxState.Pressed) Then
                    ' The face is drawn released before the handlers run, and DoEvents handles
                    ' pending messages, including that paint, so other input can also be processed
                    ' before ButtonClicked.
                    ButtonState.RemoveState(BxState.Pressed)
                    ButtonState.RemoveState(BxState.Focused Or BxState.Hot)
                    InvalidateSecure()
                    System.Windows.Forms.Application.DoEvents()

                    ' Capture is held while ButtonClicked runs and released afterwards.
                    Me.Capture = True
                    If ((e.Button And MouseButtons.Left) = MouseButtons.Left) AndAlso mMouseDown Then


                        mMouseDown = False

                        RaiseEvent ButtonClicked(Me, EventArgs.Empty)

                    End If
                    Me.Capture = False
                End If
            End If


        End If

        ' Cleared on every path, so a later release without a fresh press cannot click.
        mMouseDown = False
    End Sub

    ''' <summary>
    ''' Enter and Space go through PerformClick, so keyboard clicks follow the same OnClick and
    ''' ButtonClicked rules.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If Me.Focused AndAlso (e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Space) Then
            PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Cached rectangles depend on the client size, so they are rebuilt before the redraw that
    ''' ResizeRedraw triggers.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        LayoutBounds()
    End Sub


    ''' <summary>
    ''' Does nothing if the popup is already open. Otherwise it fixes the popup size to the control
    ''' width and DropDownPanelHeight through the minimum and maximum, lets the overridable hook and
    ''' BeforeOpeningDropDown cancel, then shows the popup and raises AfterDropDownOpened.
    ''' </summary>
    Private Sub OpenDropDown()

        Dim lPopup As BxPopupWindow = DropDownPanel
        If Not lPopup.IsPopuped Then

            Dim LNewSize = New Size(Me.Width, myDropDownPanelHeight)
            lPopup.MinimumSize = LNewSize
            lPopup.MaximumSize = LNewSize
            lPopup.Size = LNewSize

            Dim args = New System.ComponentModel.CancelEventArgs(False)
            ' The hook runs before the event and receives the same args, so either can set Cancel.
            OnBeforeDropDownOpening(args)
            RaiseEvent BeforeOpeningDropDown(Me, args)
            ' Cancelling clears Pressed so the segment does not stay pressed without a popup.
            If args.Cancel Then
                DropDownButtonState.RemoveState(BxState.Pressed)

                Return
            End If


            Dim p = PointToScreen(New Point(0, Bounds.Height))
            Dim workingArea As Rectangle = Screen.GetWorkingArea(p)

            ' p is reset, so the check compares only the popup height with the working-area
            ' height. A popup taller than the working area goes to Y = -height; otherwise it goes
            ' one control height down, for example (0, 30) for a 30-high control.
            p = Point.Empty

            If p.Y + lPopup.Height > workingArea.Height Then
                p.Y -= lPopup.Height
            Else
                p.Y += Me.Height
            End If


            lPopup.ShowPopup(Me, p)


            RaiseEvent AfterDropDownOpened(Me, EventArgs.Empty)


        End If

    End Sub

    ''' <summary>
    ''' Empty hook for derived classes; setting args.Cancel here stops the popup from opening.
    ''' </summary>
    Protected Overridable Sub OnBeforeDropDownOpening(args As System.ComponentModel.CancelEventArgs)

    End Sub


    ''' <summary>
    ''' Closes only a visible popup, and detaches TopLevelLocationChanged from the parent form's
    ''' LocationChanged.
    ''' </summary>
    Friend Sub CloseDropDown()
        If Not DropDownPanel Is Nothing Then
            If DropDownPanel.Visible Then

                Me.DropDownPanel.ClosePopup()

                If Not ParentForm Is Nothing Then
                    RemoveHandler ParentForm.LocationChanged, AddressOf TopLevelLocationChanged
                End If


            End If
        End If

    End Sub

    ''' <summary>
    ''' Clears Pressed from the drop-down when the form moves; CloseDropDown detaches this handler.
    ''' </summary>
    Private Sub TopLevelLocationChanged(sender As Object, e As EventArgs)
        DropDownButtonState.RemoveState(BxState.Pressed)
    End Sub


    ''' <summary>
    ''' When the popup loses focus with the pointer over the drop-down segment, Pressed is kept, so
    ''' the coming mouse-down toggle closes the popup instead of clearing and reopening it.
    ''' </summary>
    Friend Sub OnDropDownLostFocus()
        Dim lctlCoordinates As Point = PointToClient(MousePosition)
        If myComboboxButtonBounds.Contains(lctlCoordinates) Then
            Return
        Else
            DropDownButtonState.RemoveState(BxState.Pressed)

        End If
    End Sub


    ''' <summary>
    ''' Enabling clears Disabled from both segments; disabling sets it only while FakeEnabled is
    ''' off, so a fake-enabled control keeps its normal look.
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        If Enabled Then
            ButtonState.RemoveState(BxState.Disabled)
            DropDownButtonState.RemoveState(BxState.Disabled)
        Else
            If Not FakeEnabled Then
                ButtonState.AddState(BxState.Disabled)
                DropDownButtonState.AddState(BxState.Disabled)
            End If
        End If
    End Sub

#Region "IBxControl"

    ''' <summary>
    ''' Refreshes the localized text through StringProvider.UpdateControl, then rebuilds Title from
    ''' TitleStringID, adding ":" when WithTitleColon is set; the Title setter then repaints. The
    ''' TitleStringID and WithTitleColon setters also call this directly.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
        Bridalio.Localizer.StringProvider.UpdateControl(Me)
        If Not myTitleStringID = -1 Then
            Title = Bridalio.Localizer.StringProvider.GetStringByID(myTitleStringID, False) & If(myWithTitleColon, ":", "")
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Only stored for IButtonControl; the click paths in this control never read it.
    ''' </summary>
    Private myDialogResult As DialogResult = System.Windows.Forms.DialogResult.None

    Public Property DialogResult() As DialogResult Implements IButtonControl.DialogResult
        Get
            Return myDialogResult
        End Get
        Set(ByVal value As DialogResult)
            myDialogResult = value
        End Set
    End Property


    ''' <summary>
    ''' Only stored; nothing in this control reads the value.
    ''' </summary>
    Private myNotifyDefault As Boolean

    Public Sub NotifyDefault(value As Boolean) Implements IButtonControl.NotifyDefault
        myNotifyDefault = value


    End Sub


    ''' <summary>
    ''' Pressed is shown first and then painted by DoEvents, and the 20 ms sleep keeps it visible
    ''' before the handlers run. DoEvents processes pending messages, so other input handlers can
    ''' run inside this call. With RaiseClickedOnButtonClicked set, OnClick runs only
    ''' through the ButtonClicked handler.
    ''' </summary>
    Public Sub PerformClick() Implements IButtonControl.PerformClick
        ButtonState.AddState(BxState.Pressed)
        System.Windows.Forms.Application.DoEvents()
        System.Threading.Thread.Sleep(20)
        If Not RaiseClickedOnButtonClicked Then
            OnClick(EventArgs.Empty)
        End If
        RaiseEvent ButtonClicked(Me, EventArgs.Empty)
        ButtonState.RemoveState(BxState.Pressed)
    End Sub


    ''' <summary>
    ''' Toggles the drop-down's Pressed flag, which the drop-down state handler turns into opening
    ''' or closing the popup.
    ''' </summary>
    Public Sub PerformDropDownClick()
        DropDownButtonState.Toggle(BxState.Pressed)
    End Sub

    ''' <summary>
    ''' Raises the shadowed TextChanged so subscribers to the designer-visible event are notified.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)
        RaiseEvent TextChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Any change of the face state repaints the control.
    ''' </summary>
    Private Sub State_ObjectStateChanged(sender As Object, e As EventArgs) Handles ButtonState.ObjectStateChanged
        InvalidateSecure()
    End Sub

    ''' <summary>
    ''' The drop-down state drives the popup: while Pressed is set it opens (OpenDropDown does
    ''' nothing if the popup is already up); otherwise an open popup is closed. The control repaints
    ''' in both cases.
    ''' </summary>
    Private Sub DropDownButtonState_ObjectStateChanged(sender As Object, e As EventArgs) Handles DropDownButtonState.ObjectStateChanged
        If DropDownButtonState.IsSet(BxState.Pressed) Then
            OpenDropDown()
        Else
            If DropDownPanel.IsPopuped Then
                Me.CloseDropDown()
            End If
        End If
        InvalidateSecure()
    End Sub

    ''' <summary>
    ''' If the popup closes while the left button is held over the drop-down segment, Pressed is
    ''' kept and the mouse handlers decide what happens; otherwise the segment is released.
    ''' </summary>
    Private Sub myDropDownPanel_PopupClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles myDropDownPanel.PopupClosed

        ' Sinn macht das nur, wenn die Maus noch gedrückt wird sonst ist keinr mehr da
        If (MouseButtons And MouseButtons.Left) = MouseButtons.Left Then
            Dim ControlCoordinates As Point = PointToClient(MousePosition)
            If myComboboxButtonBounds.Contains(ControlCoordinates) Then
                Return
            End If

        End If

        DropDownButtonState.RemoveState(BxState.Pressed)

    End Sub

    ''' <summary>
    ''' With RaiseClickedOnButtonClicked set, Click is raised from here after every ButtonClicked,
    ''' from mouse clicks as well as from PerformClick.
    ''' </summary>
    Private Sub BxGdiButton_ButtonClicked(sender As Object, e As EventArgs) Handles Me.ButtonClicked
        If RaiseClickedOnButtonClicked Then
            OnClick(e)
        End If
    End Sub
End Class
End Namespace
