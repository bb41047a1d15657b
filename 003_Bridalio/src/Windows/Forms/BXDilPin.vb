' Builds one labelled chip pin as a group of drawing items: a caption, a short rectangle for the
' pin line, and an editable pin-mode combobox. SetupPin throws away and recreates all three
' whenever Alignment or Caption changes, carrying over the current text, so the combobox instance
' is replaced each time. The WithEvents field rehooks the Edited handler to each new instance, and
' that event is relayed as TextChanged. Left alignment puts the caption left of Origin and the
' text right of the pin line; Right alignment mirrors this.
Namespace Windows.Forms

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BXDilPin
        Inherits BxUIGroup

        Public Const PinCaptionWidth As Integer = 30
        Public Const PinCaptionHeight As Integer = 14
        Public Const PinTextWidth As Integer = 150
        Public Const Padding As Integer = 5
        ''' <summary>
        ''' Pin line height is two pixels less than the caption: 14 - 2 = 12.
        ''' </summary>
        Public Const PinHeight As Integer = PinCaptionHeight - 2


        Public Event TextChanged As EventHandler

        Private myPinCaption As BxUIText
        Private WithEvents myPinTextCtrl As BxUITextComboboxEditCtrl
        Private myAlignment As HorizontalAlignment


        Public Property Alignment() As HorizontalAlignment
            Get
                Return myAlignment
            End Get
            Set(ByVal value As HorizontalAlignment)
                If myAlignment <> value Then
                    Me.myAlignment = value
                    ' Rebuilds only on a real change. SetupPin reads Text from the old combobox
                    ' before replacing it, so the chosen pin mode survives.
                    SetupPin(Me.Text)
                End If
            End Set
        End Property

        Private myCaption As String

        Public Property Caption() As String
            Get
                Return myCaption
            End Get
            Set(ByVal value As String)
                myCaption = value
                ' Unlike Alignment, this rebuilds even when the caption is unchanged.
                SetupPin(Me.Text)
            End Set
        End Property

        Private myPinWidth As Integer

        ''' <summary>
        ''' Applies to the caption item that exists now. SetupPin creates a new caption item, so
        ''' callers set this after Alignment and Caption, as CreateDIL in BxDIPChip does.
        ''' </summary>
        Public Property CaptionColor As Color
            Get
                Return myPinCaption.ForeColor
            End Get
            Set(ByVal value As Color)
                myPinCaption.ForeColor = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return Me.myPinTextCtrl.Text
            End Get
            Set(ByVal value As String)
                Me.myPinTextCtrl.Text = value
            End Set
        End Property

        Public Sub New(ByVal aUIHost As IBxUIHost, ByVal aLocation As Point, ByVal aAlignment As HorizontalAlignment, _
                       ByVal aPinCaption As String, ByVal pinWidth As Integer, ByVal aPinText As String)
            MyBase.New(aUIHost, aLocation)
            Me.myPinWidth = pinWidth
            Me.myCaption = aPinCaption
            Me.myAlignment = aAlignment
            ' Runs here first so that myPinTextCtrl exists before any property setter calls
            ' SetupPin(Me.Text).
            Me.SetupPin(aPinText)
        End Sub

        Private Sub SetupPin(ByVal txt As String)
            'Clear items
            Me.Items.Clear()

            Dim _posXUI, _posyUI As Integer
            With Origin
                _posXUI = .X
                _posyUI = .Y
            End With
            Dim rectPinText As Rectangle
            Dim rectPinCaption As Rectangle
            Dim Align As ContentAlignment


            ' Left example with Origin x 100 and pin width 10: the caption spans x 65..95, the pin
            ' line starts at x 100, and the text box runs from x 115 to 265.
            If myAlignment = HorizontalAlignment.Left Then
                ' initialize the UI elements
                rectPinCaption = New Rectangle(_posXUI - Padding - PinCaptionWidth, _posyUI, PinCaptionWidth, PinCaptionHeight)
                rectPinText = New Rectangle(_posXUI + Me.myPinWidth + Padding, _posyUI, PinTextWidth, PinCaptionHeight)
                Align = ContentAlignment.TopLeft
                ' text
                Me.myPinCaption = Me.Items.AddText(rectPinCaption, Me.Caption, ContentAlignment.TopRight)
                ' draw line for the pin
                Me.Items.AddRect(Origin, New Size(Me.myPinWidth, Me.PinHeight))
            ElseIf (myAlignment = HorizontalAlignment.Right) Then
                ' Mirror of the Left case: the caption starts 5 px right of Origin, the pin line
                ' ends at Origin, and the text box ends 5 px left of the pin line. With Origin x
                ' 100 and pin width 10, the text spans x -65..85.
                Dim rectId As New Rectangle(_posXUI + Padding, _posyUI, PinCaptionWidth, Me.PinHeight)
                rectPinText = New Rectangle(_posXUI - Me.myPinWidth - Padding - PinTextWidth, _posyUI, PinTextWidth, PinCaptionHeight)
                Align = ContentAlignment.TopRight
                myPinCaption = Me.Items.AddText(rectId, Caption, ContentAlignment.TopLeft)
                Me.Items.AddRect(New Point(_posXUI - Me.myPinWidth, _posyUI), New Size(Me.myPinWidth, Me.PinHeight))
            End If

            ' A fresh combobox is made on every call. For an alignment other than Left or Right
            ' neither branch ran, so it gets an empty Rectangle and no caption or pin line is
            ' drawn.
            Me.myPinTextCtrl = New BXUIPinCombobox(Host, rectPinText, txt)
            Me.myPinTextCtrl.Alignment = Align
            ' text ctrl
            Me.Items.Add(Me.myPinTextCtrl)
        End Sub

        ''' <summary>
        ''' Relays user edits from whichever combobox is current; the CancelEventArgs are not
        ''' inspected.
        ''' </summary>
        Private Sub myPinTextCtrl_Edited(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles myPinTextCtrl.Edited
            RaiseEvent TextChanged(Me, EventArgs.Empty)
        End Sub


    End Class

End Namespace
