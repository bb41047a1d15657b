' A generic owner-drawn combo box whose items are of type T. Each item's display text comes from
' its ToString. The control paints its own background, arrow, selected text and focus box through
' a shared renderer. In editable styles it hosts a textbox child that mirrors the selected item.
' Selection goes through SelectedIndex, which turns out-of-range values into -1 and raises
' SelectedIndexChanged, and the nested drop list listens to that event to move its highlight. Each
' OpenDropDown call creates a new drop list and follows the form's moves; closing disposes it and
' raises DropDownClosed. The BxState flags (Hot, Pressed, Disabled) decide repainting and opening
' or closing.
Imports System.ComponentModel
Imports System.Windows
Imports System.Drawing.Design
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Namespace Windows.Forms

    ''' <summary>
    ''' T is the item type. Drawing, autocomplete, type-ahead search and matching the textbox text
    ''' all use each item's ToString.
    ''' </summary>
    <ComVisible(True)> Public Class BxFastCombobox(Of T)

        ''' <summary>
        ''' In a generic class, a shared field exists once for each constructed type, so every
        ''' BxFastCombobox(Of T) with the same T uses this renderer for its background.
        ''' </summary>
        Private Shared theRenderer As VistaRenderer = VistaRenderer.GetRenderer

        Public Event DropDownClosed As EventHandler
        Public Event SelectedIndexChanged As EventHandler
        Public Event DropDownStyleChanged As EventHandler
        Public Event StateChanged As EventHandler
        Public Event ItemsChanged As EventHandler
        Public Event KeyDownInDropDownList As EventHandler(Of KeyEventArgs)
        ''' <summary>
        ''' This is Friend so other types in the assembly can raise the event on the combo box's
        ''' behalf, because an event can only be raised from inside its declaring class.
        ''' </summary>
        Friend Sub RaiseKeyDownInDropDownListEvent(ByVal e As KeyEventArgs)
            RaiseEvent KeyDownInDropDownList(Me, e)
        End Sub
        ''' <summary>
        ''' The drop list raises ReturnKeyDown and EscapeKeyDown through the Friend Raise methods,
        ''' after it has already closed itself.
        ''' </summary>
        Public Event ReturnKeyDown As EventHandler
        Public Event EscapeKeyDown As EventHandler
        ''' <summary>
        ''' Raised at the end of the textbox TextChanged handler, after the selected index has been
        ''' matched to the new text.
        ''' </summary>
        Public Event ComboboxTextChanged As EventHandler

        ''' <summary>
        ''' Width of the arrow button in pixels. OnResize places the button flush with the right
        ''' edge and gives the rest of the width to the content area.
        ''' </summary>
        Private myButtonWidth As Integer = 21
        Private myVisibleItemCount As Integer = 10

        Private myComboboxStyle As ComboBoxStyle = ComboBoxStyle.DropDownList

        Private myButtonBounds As Rectangle
        Private myContentBounds As Rectangle
        Private WithEvents myDropList As BxComboboxDropList
        Private myItems As BxComboboxItemCollection
        ''' <summary>
        ''' -1 means no selection. Every path that writes this field through the setters maps an
        ''' out-of-range value to -1.
        ''' </summary>
        Private mySelectedIndex As Integer = -1
        Private myStringFormat As StringFormat
        ''' <summary>
        ''' OnPopup adds this to the popup width and subtracts it from the popup X. With 20, the
        ''' list starts 20 pixels further left and is 20 pixels wider, so it grows leftwards.
        ''' </summary>
        Private myExtraWidth As Integer

        ''' <summary>
        ''' Created once, together with the control. It is only added to Controls when the style
        ''' changes away from DropDownList, so at the default style it is not a child.
        ''' </summary>
        Private WithEvents myTextbox As New BxFastComboboxTextbox(Of T)(Me)

        Private mAllowMouseWheelWithoutPopup As Boolean = True

        ''' <summary>
        ''' Height of one popup row in pixels. The popup height is this value times the number of
        ''' visible rows.
        ''' </summary>
        Private myItemHeight As Integer = 20


        Private myHorizontalAlignment As VisualStyles.HorizontalAlign = VisualStyles.HorizontalAlign.Left

        ''' <summary>
        ''' Used as a flag set: the code combines Pressed, Hot and Disabled with And, Or and Not,
        ''' and tests single bits.
        ''' </summary>
        Private myState As BxState



        ''' <summary>
        ''' Repräsentiert den aktuell gewählten Text in der Combobox 
        ''' </summary>
        Public Property Text As String
            Get
                ' Without a valid selection the getter returns an empty string in every style. So
                ' in editable styles the textbox content is only reported while an item is
                ' selected.
                If SelectedIndex = -1 OrElse SelectedIndex >= Items.Count Then
                    Return String.Empty
                ElseIf (myComboboxStyle = ComboBoxStyle.DropDownList) Then
                    Return Items(SelectedIndex).ToString
                Else

                    Return myTextbox.Text
                End If
            End Get
            Set(ByVal value As String)
                ' The setter writes only the textbox. Its TextChanged handler then matches the
                ' selection to the new text. The comparison avoids a TextChanged round trip when
                ' the value is unchanged.
                If value <> myTextbox.Text Then
                    myTextbox.Text = value
                End If
            End Set
        End Property

        <DefaultValue(0)> Public Property ExtraWith As Integer
            Get
                Return myExtraWidth
            End Get
            Set(ByVal value As Integer)
                myExtraWidth = value
            End Set
        End Property

        ''' <summary>
        ''' Steuert die Autoergänzungsfunktionalität der Combobox
        ''' </summary>
        Public Property AutoComplete As Boolean
            Get
                ' Only SuggestAppend counts as enabled. Any other mode set on the textbox by other
                ' code reads as False.
                Return myTextbox.AutoCompleteMode = AutoCompleteMode.SuggestAppend
            End Get
            Set(ByVal value As Boolean)
                If AutoComplete = value Then Exit Property

                If value Then
                    myTextbox.AutoCompleteMode = AutoCompleteMode.SuggestAppend
                    ' The custom source is a snapshot of Items taken when autocomplete is switched
                    ' on. Items added later are only offered after switching it off and on again.
                    myTextbox.AutoCompleteCustomSource = CreateAutoCompleteSource()
                    myTextbox.AutoCompleteSource = AutoCompleteSource.CustomSource
                Else
                    ' The mode is reset before the custom source is cleared, so the textbox never
                    ' has an active mode without a source.
                    myTextbox.AutoCompleteMode = AutoCompleteMode.None
                    myTextbox.AutoCompleteSource = AutoCompleteSource.None
                    myTextbox.AutoCompleteCustomSource = Nothing
                End If
            End Set
        End Property

        Public Property AllowMouseWheelWithoutPopup As Boolean
            Get
                Return mAllowMouseWheelWithoutPopup
            End Get
            Set(ByVal value As Boolean)
                mAllowMouseWheelWithoutPopup = value
            End Set
        End Property

        ''' <summary>
        ''' Erzeugt und gibt eine neue AutoComplete-Quelle zurück
        ''' </summary>
        ''' <returns>Eine initialisierte Autoergänzungs-Quelle </returns>
        ''' <remarks>Ist nach Möglichkeit nur als Schreibender Zugriff anzusprechen da unter Umständen bei 
        ''' wiederholtem Lesezugriff bei jedem Zugriff eine neue Collection erstellt wird.</remarks>
        Protected Overridable Function CreateAutoCompleteSource() As AutoCompleteStringCollection
            ' Adds one string per item, in collection order, using ToString.
            Dim mAutoCompleteSource As New AutoCompleteStringCollection
            For Each entry In Items

                mAutoCompleteSource.Add(entry.ToString)

            Next

            Return mAutoCompleteSource


        End Function

        <Browsable(False)> _
        Public Property SelectedIndex As Integer
            Get
                Return mySelectedIndex
            End Get
            Set(ByVal value As Integer)

                ' Clamp: with 3 items, 5 becomes -1 and -2 becomes -1. So setting any invalid
                ' index clears the selection instead of throwing.
                If value < 0 OrElse value >= Items.Count Then
                    value = -1
                End If

                ' Setting the current value raises nothing. Setting -1 when nothing is selected is
                ' silent.
                If value = mySelectedIndex Then Exit Property
                mySelectedIndex = value

                ' The internal update runs before the public event. Handlers then see the textbox
                ' text already updated and Pressed already cleared.
                OnSelectedIndexChanged()
                RaiseSelectedIndexChangedEvent()
            End Set

        End Property

        ''' <summary>
        ''' Same clamping as the SelectedIndex setter, but it never raises SelectedIndexChanged. For
        ''' that reason the drop list's handler does not move its highlight either.
        ''' </summary>
        Friend Sub SetSelectedIndexInternal(ByVal newValue As Integer)
            If newValue < 0 OrElse newValue >= Items.Count Then
                newValue = -1
            End If

            If newValue = mySelectedIndex Then Exit Sub
            mySelectedIndex = newValue

            OnSelectedIndexChanged()

        End Sub

        Public Property SelectedValue As T
            Get
                ' Returns Nothing when there is no valid selection. For a value-type T this is the
                ' type's default value, which can't be told apart from a real item equal to it.
                If SelectedIndex <> -1 AndAlso Items.Count > 0 AndAlso SelectedIndex < Items.Count Then
                    Return Items(SelectedIndex)
                Else
                    Return Nothing
                End If

            End Get
            Set(ByVal value As T)

                ' IndexOf uses the collection's default equality and returns the first match. A
                ' value not in the list gives -1, which clears the selection.
                SelectedIndex = Items.IndexOf(value)

            End Set

        End Property

        ''' <summary>
        ''' Content serialization lets the designer write the items themselves. The editor attribute
        ''' offers the string-list editor in the property grid.
        ''' </summary>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
        <Editor("System.Windows.Forms.Design.ListControlStringCollectionEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(UITypeEditor))> _
        Public ReadOnly Property Items As BxComboboxItemCollection
            Get
                Return myItems
            End Get
        End Property

        <DefaultValue(10)> _
        Public Property VisibleItemCount As Integer
            Get
                Return myVisibleItemCount
            End Get
            Set(ByVal value As Integer)
                ' Values are clamped to 1..40: 0 is stored as 1 and 50 as 40.
                If myVisibleItemCount = value Then Exit Property
                myVisibleItemCount = Math.Max(1, Math.Min(value, 40))
            End Set
        End Property

        <DefaultValue(20)> _
        Public Property ItemHeight As Integer
            Get
                Return Me.myItemHeight
            End Get
            Set(ByVal value As Integer)
                If value = Me.myItemHeight Then Exit Property
                ' Values are clamped to 5..250: 3 is stored as 5 and 300 as 250. There is no
                ' Invalidate, so an open list only uses the new height when it is next built.
                Me.myItemHeight = Math.Max(5, Math.Min(value, 250))

            End Set
        End Property


        ''' <summary>
        ''' Steuert das Aussehen und die Funktionalität der Combobox 
        ''' </summary>
        <DefaultValue(GetType(ComboBoxStyle), "DropDownList"), [Description]("Steuert das Aussehen und die Funktionalität der Combobox")> _
        Public Property DropDownStyle As ComboBoxStyle
            Get
                Return myComboboxStyle
            End Get
            Set(ByVal value As ComboBoxStyle)
                ' Changing the style adds or removes the textbox child before DropDownStyleChanged
                ' is raised, so handlers see the new layout.
                If myComboboxStyle = value Then Exit Property
                myComboboxStyle = value
                myStyleChanged()
                RaiseEvent DropDownStyleChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property HorizontalAlignment As VisualStyles.HorizontalAlign
            Get
                Return myHorizontalAlignment
            End Get
            Set(ByVal value As VisualStyles.HorizontalAlign)
                ' Both OnPaint and DrawItem read this value. Nothing is invalidated here, so it
                ' takes effect at the next repaint.
                Me.myHorizontalAlignment = value
            End Set
        End Property

        <Browsable(False)> _
        Public Property State As BxState
            Get
                Return myState
            End Get
            Private Set(ByVal value As BxState)
                ' The private setter sends every transition through myStateChanged, which may open
                ' or close the list, before StateChanged is raised.
                If value = myState Then Exit Property
                Dim myOldState As BxState = myState
                myState = value

                myStateChanged(myOldState, myState)
                RaiseEvent StateChanged(Me, EventArgs.Empty)
            End Set
        End Property


        ''' <summary>
        ''' User painting with double buffering, a full repaint on resize, and Selectable so the
        ''' control can take focus and keyboard input.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            SetStyle(ControlStyles.UserPaint, True)
            SetStyle(ControlStyles.ResizeRedraw, True)
            SetStyle(ControlStyles.Selectable, True)


            ' Items is Nothing until myItems is assigned below. Members that read Items must not
            ' run before the constructor reaches that line.
            Me.InitializeComponent()
            ' The shared GenericDefault format is cloned so changing alignment, trimming and flags
            ' does not affect other users of it.
            myStringFormat = StringFormat.GenericDefault.Clone
            myStringFormat.LineAlignment = StringAlignment.Center
            myStringFormat.Trimming = StringTrimming.EllipsisCharacter
            myStringFormat.FormatFlags = StringFormatFlags.NoWrap
            myItems = New BxComboboxItemCollection(Me)
            ' Called once directly so the button, content and textbox bounds are set for the
            ' initial size before any resize happens.
            OnResize(EventArgs.Empty)

        End Sub
        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)

            ' With Width 120 and Height 24 the button is (99, 0, 21, 24) and the content area is
            ' 99 wide.
            myButtonBounds.X = Me.Width - myButtonWidth
            myButtonBounds.Y = 0
            myButtonBounds.Width = myButtonWidth
            myButtonBounds.Height = Me.Height


            myContentBounds = ClientRectangle
            myContentBounds.Width -= myButtonBounds.Width

            ' The textbox is inset 5 pixels on each side of the content area and centred
            ' vertically. With Height 24, textbox height 20, X 0 and content width 99, it gets (5,
            ' 2, 89, 20).
            myTextbox.Bounds = New Rectangle(myContentBounds.X + 5, Height \ 2 - myTextbox.Height \ 2, myContentBounds.Width - 10, myTextbox.Height)
        End Sub

        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            MyBase.OnPaintBackground(e)
            ' The base background is painted first, then the renderer draws the frame that matches
            ' the style and the current state flags.
            theRenderer.PaintComboboxBackground(e, ClientRectangle, myComboboxStyle, State)

        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)

            Dim myRenderer As VistaRenderer = VistaRenderer.GetRenderer
            Dim myTempButtonRect As Rectangle = myButtonBounds
            ' In DropDownList style the button area is shrunk by one pixel at top and bottom and
            ' moved one pixel left before the arrow is centred in it.
            If myComboboxStyle = ComboBoxStyle.DropDownList Then
                myTempButtonRect.Y += 1
                myTempButtonRect.Height -= 2
                myTempButtonRect.X -= 1
            End If

            Dim myArrowRectangle As New Rectangle(0, 0, 6, 4)
            ' A 6x4 arrow centred in the button. With a button at X 98, width 21: 98 + 10.5 - 3 =
            ' 105.5, and CInt rounds half to even, giving 106. With Y 1, height 22: 1 + 11 - 2 =
            ' 10.
            myArrowRectangle.X = CInt(myTempButtonRect.X + myTempButtonRect.Width / 2 - myArrowRectangle.Width / 2)
            myArrowRectangle.Y = CInt(myTempButtonRect.Y + myTempButtonRect.Height / 2 - myArrowRectangle.Height / 2)
            myRenderer.PaintComboBoxArrow(e, myArrowRectangle, State)

            Dim DropDownListCount As Integer = VisibleItemCount

            Dim SelIndex As Integer = SelectedIndex

            Dim ItemCount As Integer = Items.Count


            ' The text area is the content area inset 5 pixels on the left and 1 pixel at top and
            ' bottom.
            Dim myContentRect As Rectangle = Me.myContentBounds
            myContentRect.Y += 1
            myContentRect.X += 5
            myContentRect.Width -= 5
            myContentRect.Height -= 2

            ' The selected text is only drawn in DropDownList style. In the editable styles the
            ' textbox child shows it.
            If (SelectedIndex >= 0) AndAlso (SelectedIndex < ItemCount) Then
                If DropDownStyle = ComboBoxStyle.DropDownList Then
                    Dim myf As TextFormatFlags = TextFormatFlags.VerticalCenter
                    If HorizontalAlignment = VisualStyles.HorizontalAlign.Left Then
                        ' TextFormatFlags.Default is zero, so Left alignment adds no flag and
                        ' relies on TextRenderer drawing left-aligned by default.
                        myf = myf Or TextFormatFlags.Default
                    ElseIf HorizontalAlignment = VisualStyles.HorizontalAlign.Right Then
                        myf = myf Or TextFormatFlags.Right
                    ElseIf HorizontalAlignment = VisualStyles.HorizontalAlign.Center Then
                        myf = myf Or TextFormatFlags.HorizontalCenter
                    End If
                    TextRenderer.DrawText(e.Graphics, Items(SelectedIndex).ToString, Font, myContentRect, SystemColors.WindowText, myf)
                End If
            End If

            ' The dotted focus box is drawn only in DropDownList style, only when focus cues are
            ' on, and only while the control or one of its children has focus.
            If ShowFocusCues AndAlso ContainsFocus AndAlso DropDownStyle = ComboBoxStyle.DropDownList Then
                ' Starting from a text rectangle with Y 1 and height 22, Inflate(1, -3) gives Y 4,
                ' height 16 and adds one pixel on each side. The next two lines then give Y 3 and
                ' height 17.
                myContentRect.Inflate(1, -3)
                myContentRect.Y -= 1
                myContentRect.Height += 1
                Using blackpen As New Pen(Brushes.Black)
                    blackpen.DashStyle = DashStyle.Dot
                    e.Graphics.DrawRectangle(blackpen, myContentRect)
                End Using
            End If

        End Sub


        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)

            ' For letter and digit keys the key code equals the upper-case character code. Because
            ' the search ignores case, pressing A finds items beginning with "a" or "A".
            SelectNextIndexThatStartsWith(Chr(e.KeyValue))

        End Sub

        ''' <summary>
        ''' The search starts after the current selection and wraps around, so repeated presses
        ''' cycle through the matches. With Apple, Avocado, Banana and Apple selected, A picks
        ''' Avocado. A second A finds nothing in 2..2, wraps, and picks Apple. With no selection the
        ''' search starts at 0.
        ''' </summary>
        Public Sub SelectNextIndexThatStartsWith(startstring As String)
            Dim index As Integer = Me.Items.IndexOfStartsWith(startstring, Me.SelectedIndex + 1)
            ' If nothing matches, the selection stays as it is.
            If index >= 0 Then
                SelectedIndex = index
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            ' Only movement over the button sets Hot here. Pressed is never overwritten by hover.
            If State <> BxState.Pressed AndAlso myButtonBounds.Contains(e.Location) Then
                State = BxState.Hot
            End If
        End Sub

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            MyBase.OnMouseEnter(e)
            ' Pressed is kept across enter and leave, so moving the pointer does not change the
            ' state while it is set.
            If State <> BxState.Pressed Then
                State = BxState.Hot
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)

            If State <> BxState.Pressed Then
                State = BxState.Normal
            End If
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            ' With no parent the wheel is ignored entirely, including the base handler.
            If Parent Is Nothing Then Exit Sub
            ' While the list is open the wheel scrolls it by one row. Otherwise each notch moves
            ' the selection by one.
            If Not myDropList Is Nothing AndAlso myDropList.IsPopuped Then
                myDropList.ExecuteOnMouseWheel(e)
            ElseIf AllowMouseWheelWithoutPopup AndAlso Items.Count > 0 Then
                If myDropList Is Nothing OrElse Not myDropList.IsPopuped Then


                    ' From no selection (-1), both directions select item 0: Max(0, -2) = 0 and
                    ' Min(Count - 1, 0) = 0. At either end the index stays, so no event is raised.
                    If e.Delta > 0 Then
                        SelectedIndex = Math.Max(0, mySelectedIndex - 1)
                    Else
                        SelectedIndex = Math.Min(Items.Count - 1, mySelectedIndex + 1)
                    End If
                End If
            End If
            Invalidate()
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)

        End Sub
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            ' With no items, a click neither opens nor closes the list.
            If Me.myItems.Count <= 0 Then
                Exit Sub
            End If
            ' In DropDownList style a click anywhere toggles the list. In editable styles only the
            ' button toggles it, so clicks in the text area go to the textbox.
            If (myComboboxStyle = ComboBoxStyle.DropDownList) OrElse myButtonBounds.Contains(e.Location) Then
                If myDropList IsNot Nothing AndAlso myDropList.IsPopuped Then
                    CloseDropDown()
                Else

                    OpenDropDown()
                End If

            End If
        End Sub

        Private Sub myStyleChanged()

            ' DropDown and Simple host the textbox as a child. DropDownList removes it and paints
            ' the text itself.
            If myComboboxStyle <> ComboBoxStyle.DropDownList Then
                Controls.Add(myTextbox)
            Else
                Controls.Remove(myTextbox)
            End If
            Invalidate()


        End Sub


        Private Sub myStateChanged(oldState As BxState, newstate As BxState)
            Invalidate()
            ' Only an exact change from Hot to Pressed opens the list. Because the state is a flag
            ' set, combined values such as Hot together with Disabled don't match.
            If (oldState = BxState.Hot) AndAlso (newstate = BxState.Pressed) Then
                OpenDropDown()
            ElseIf (oldState = BxState.Pressed) AndAlso (newstate <> BxState.Pressed) Then
                ' Leaving Pressed closes through InternalCloseDropDown, which does not touch
                ' State, so the close can't call back into this method.
                InternalCloseDropDown()
            End If
        End Sub

        Private Sub OnSelectedIndexChanged()
            ' Clearing Pressed goes through the State setter. When the old state was Pressed,
            ' myStateChanged closes the list.
            If State = BxState.Pressed Then
                State = BxState.Normal
            End If
            If SelectedIndex >= 0 Then
                ' The flag is set only while the textbox text is being written. When the index
                ' becomes -1 the textbox keeps its old text.
                myTextbox.InternalChangeFlag = True
                myTextbox.Text = Items(SelectedIndex).ToString
                myTextbox.InternalChangeFlag = False

            End If

            ' Invalidate(True) also repaints child controls, so the hosted textbox is redrawn with
            ' the new text.
            Invalidate(True)
        End Sub

        Private Sub TopLevelControlChangedLocation(sender As Object, e As EventArgs)
            If Me.Parent IsNot Nothing Then
                ' Location is relative to the parent, so the parent converts it to screen
                ' coordinates. At (10, 40) in a parent whose client origin is on screen at (300,
                ' 200), with Height 24, the list moves to (310, 264).
                Dim topleft As Point = Me.Parent.PointToScreen(Location)
                topleft.Y += Height
                myDropList.Location = topleft
            End If
        End Sub

        Public Sub OpenDropDown()
            ' Returns early while a list is open, so the LocationChanged handler is attached only
            ' once for each open list. InternalCloseDropDown detaches it again.
            If (myDropList IsNot Nothing) AndAlso myDropList.IsPopuped Then Exit Sub
            If Me.TopLevelControl IsNot Nothing Then
                AddHandler TopLevelControl.LocationChanged, AddressOf TopLevelControlChangedLocation
            End If
            myDropList = New BxComboboxDropList
            ' The owner is assigned before ShowPopup because the list's OnPopup throws without
            ' one. The assignment also connects the list's WithEvents handler to
            ' SelectedIndexChanged.
            myDropList.OwnerCombobox = Me
            myDropList.ShowPopup(Me, New Point(0, Me.Height))
            ' With LargeChange 1 the highest reachable scrollbar value equals Maximum. With 25
            ' items and 10 visible rows the maximum top row is 15, which shows rows 15 to 24.
            myDropList.VScrollBar1.Maximum = Math.Max(Me.Items.Count - Me.VisibleItemCount, 0)
            myDropList.VScrollBar1.LargeChange = 1
            myDropList.VScrollBar1.SmallChange = 1
            myDropList.VScrollBar1.Minimum = 0
            If Me.SelectedIndex > -1 Then
                ' Setting the highlight also scrolls the list so the selected item is visible.
                myDropList.SelectedDropDownIndex = Me.SelectedIndex
            End If
            ' The list takes focus so the keys go to its IsInputKey and OnKeyDown.
            myDropList.Focus()

        End Sub


        Public Sub CloseDropDown()
            ' CloseDropDown clears the Pressed flag and then closes the list directly, since
            ' opening does not set Pressed.
            If (State And BxState.Pressed) = BxState.Pressed Then
                State = State And Not BxState.Pressed
            End If
            InternalCloseDropDown()
        End Sub

        Protected Sub InternalCloseDropDown()
            ' Only an open list is closed, so DropDownClosed is raised once for each real close,
            ' and extra calls do nothing.
            If (myDropList IsNot Nothing) AndAlso myDropList.IsPopuped Then
                If Me.TopLevelControl IsNot Nothing Then
                    RemoveHandler TopLevelControl.LocationChanged, AddressOf TopLevelControlChangedLocation
                End If
                myDropList.ClosePopup()
                myDropList.Dispose()
                ' Clearing the owner disconnects the list's WithEvents handler, so the disposed
                ' list no longer reacts to selection changes.
                myDropList.OwnerCombobox = Nothing
                RaiseEvent DropDownClosed(Me, EventArgs.Empty)

            End If
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            ' Focus moving into the open list keeps the state. Any other loss of focus resets to
            ' Normal, and through myStateChanged that closes the list if it was Pressed.
            If (myDropList IsNot Nothing) AndAlso Not myDropList.Focused Then
                State = BxState.Normal
            End If
        End Sub


        Protected Overrides Sub OnLeave(e As EventArgs)
            MyBase.OnLeave(e)
            ' The field is written directly, skipping the setter, so neither myStateChanged nor
            ' StateChanged runs and the list is not closed here.
            Me.myState = Me.myState And Not BxState.Pressed
            Invalidate()

        End Sub

        Protected Overrides Sub OnEnter(e As EventArgs)
            MyBase.OnEnter(e)
            ' Repaints so the focus box appears. OnLeave does the same so it disappears.
            Invalidate()

        End Sub

        Public Sub SelectPreviousItem()
            If SelectedIndex > 0 Then
                SelectedIndex -= 1
            End If
        End Sub

        Public Sub SelectNextItem()
            ' With no selection, SelectNextItem picks item 0. SelectPreviousItem does nothing at
            ' index 0 or below.
            If SelectedIndex < Items.Count - 1 Then
                SelectedIndex += 1
            End If
        End Sub

        ''' <summary>
        ''' The drop list calls this for every visible row. hot is the list's highlight and selected
        ''' is the owner's SelectedIndex. When both are true, the hot colours are used. Overridable
        ''' so derived controls can draw items differently.
        ''' </summary>
        Protected Overridable Sub DrawItem(ByVal item As Object, ByVal bounds As Rectangle, ByVal e As PaintEventArgs, ByVal hot As Boolean, ByVal selected As Boolean)

            Dim textbounds As Rectangle = bounds
            textbounds.X += 5
            textbounds.Width -= 5
            textbounds.Height -= 2
            textbounds.Y += 1

            Dim itemrenderer As VistaRenderer = VistaRenderer.GetRenderer
            ' The highlight fill is inset 2 pixels on the left and 1 on top, leaving the separator
            ' line and the left border visible.
            Dim backgroundBounds As New Rectangle(bounds.X + 2, bounds.Y + 1, bounds.Width - 2, bounds.Height - 1)
            If hot Then
                itemrenderer.PaintListItemBackground(e, backgroundBounds, _
                       Color.FromArgb(50, &HE5, &HC3, &H65), Color.FromArgb(&HE5, &HC3, &H65), Color.White, Color.FromArgb(255, 236, 181))
            ElseIf selected Then
                itemrenderer.PaintListItemBackground(e, backgroundBounds, _
                     Color.FromArgb(50, &H84, &HAC, &HDD), Color.FromArgb(&H84, &HC0, &HDD), Color.White, Color.FromArgb(208, 229, 255))
            End If

            Dim ForeColor As Color = Color.Black
            ' Tested as a bit, so Disabled wins over any other flag that is also set.
            If (State And BxState.Disabled) = BxState.Disabled Then
                ForeColor = SystemColors.GrayText
            End If
            Dim ff As TextFormatFlags = TextFormatFlags.VerticalCenter
            If HorizontalAlignment = VisualStyles.HorizontalAlign.Left Then
                ff = ff Or TextFormatFlags.Default
            ElseIf HorizontalAlignment = VisualStyles.HorizontalAlign.Right Then
                ff = ff Or TextFormatFlags.Right
            ElseIf HorizontalAlignment = VisualStyles.HorizontalAlign.Center Then
                ff = ff Or TextFormatFlags.HorizontalCenter
            End If

            TextRenderer.DrawText(e.Graphics, item.ToString, Me.Font, textbounds, ForeColor, ff)

            Using bottomborderpen As New Pen(Color.FromArgb(240, 240, 240))
                ' Draws a light line along the row's top edge, from bounds.X to bounds.Right at
                ' bounds.Y.
                e.Graphics.DrawLine(bottomborderpen, bounds.X, bounds.Y, bounds.Right, bounds.Top)
            End Using
        End Sub

        Private Function GetVisibleItemCount() As Integer
            ' With 3 items and VisibleItemCount 10 the list shows 3 rows, and OnPopup makes it 3 *
            ' ItemHeight tall.
            Return Math.Min(Items.Count, VisibleItemCount)
        End Function


        ''' <summary>
        ''' Private, but the nested item collection may call it because nested types can use their
        ''' container's private members.
        ''' </summary>
        Private Sub OnItemsChanged(e As EventArgs)
            RaiseEvent ItemsChanged(Me, e)
        End Sub

        Private Sub myTextbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myTextbox.TextChanged
            ' Only in DropDown style with a selection: if the typed text no longer equals the
            ' selected item, the first item whose text matches exactly, with case, becomes the
            ' index. No SelectedIndexChanged is raised. With Red, Green and Red selected, typing
            ' Green moves the index to 1.
            If DropDownStyle = ComboBoxStyle.DropDown AndAlso mySelectedIndex >= 0 Then
                If Text <> Items(SelectedIndex).ToString Then
                    For i As Integer = 0 To Items.Count - 1
                        If Items(i).ToString = myTextbox.Text Then
                            mySelectedIndex = i
                            RaiseEvent ComboboxTextChanged(Me, EventArgs.Empty)
                            Exit Sub
                        End If
                    Next
                End If
            End If
            ' A selection at index 0 or above is set to -1 when the text no longer matches its
            ' item, ignoring case. This also raises no SelectedIndexChanged.
            If SelectedIndex >= 0 Then
                If Not Text.Equals(Items(SelectedIndex).ToString, StringComparison.OrdinalIgnoreCase) Then
                    mySelectedIndex = -1
                End If
            End If
            RaiseEvent ComboboxTextChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            MyBase.OnEnabledChanged(e)
            If Enabled Then
                ' Only the Disabled bit changes. Hot or Pressed stay as they are, and the State
                ' setter repaints.
                State = State And Not BxState.Disabled
            Else
                State = State Or BxState.Disabled
            End If
        End Sub

        Protected Overrides Sub OnParentChanged(e As EventArgs)
            MyBase.OnParentChanged(e)
            ' When the control is taken from its parent, the textbox is detached and the list is
            ' closed. With no open list the close does nothing.
            If Parent Is Nothing Then
                myTextbox.Parent = Nothing
                CloseDropDown()
            End If
        End Sub
        Private Sub myDropList_PopupClosed(sender As Object, e As EventArgs) Handles myDropList.PopupClosed
            ' Written to the field directly, so closing the popup does not run myStateChanged
            ' again.
            myState = myState And Not BxState.Pressed
        End Sub

        Friend Sub RaiseReturnKeyDown()
            RaiseEvent ReturnKeyDown(Me, EventArgs.Empty)
        End Sub

        Friend Sub RaiseEscapeKeyDown()
            RaiseEvent EscapeKeyDown(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Up and Down are treated as input keys and change the selection while the key is being
        ''' classified. Alt+Down opens the list. All other keys keep the base behaviour.
        ''' </summary>
        Protected Overrides Function IsInputKey(keyData As System.Windows.Forms.Keys) As Boolean

            If keyData = Keys.Down Then
                SelectNextItem()
                Return True
            ElseIf keyData = Keys.Up Then
                SelectPreviousItem()
                Return True
            ElseIf keyData = (Keys.Down Or Keys.Alt) Then
                OpenDropDown()
                Return True
            Else
                Return MyBase.IsInputKey(keyData)
            End If

        End Function

        ''' <summary>
        ''' Protected so derived controls can raise SelectedIndexChanged.
        ''' </summary>
        Protected Sub RaiseSelectedIndexChangedEvent()
            RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' The popup list. TopItem is the scrollbar value. SelectedDropDownIndex is the highlighted
        ''' row, kept apart from the owner's selection until a click or a key commits it. Rows are
        ''' painted through the owner's DrawItem.
        ''' </summary>
        Private Class BxComboboxDropList

            Public Event TopItemChanged As EventHandler
            Private WithEvents myComboBox As BxFastCombobox(Of T)
            ''' <summary>
            ''' -1 means no row is highlighted.
            ''' </summary>
            Private mySelectedDropDownIndex As Integer = -1


            Public Sub New()
                SetStyle(ControlStyles.AllPaintingInWmPaint, True)
                SetStyle(ControlStyles.UserPaint, True)
                SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
                SetStyle(ControlStyles.Selectable, True)

                InitializeComponent()
            End Sub

            Protected Overrides Sub OnPopupClosed()
            End Sub

            Protected Overrides Sub OnLostFocus(e As EventArgs)
                MyBase.OnLostFocus(e)


            End Sub

            Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
                MyBase.OnPaint(e)
                ' The scrollbar is made visible once the items outnumber the visible rows. The
                ' rows then leave room for its width.
                If myComboBox.Items.Count > myComboBox.VisibleItemCount Then
                    VScrollBar1.Visible = True
                End If
                Dim DropDownListCount As Integer = myComboBox.GetVisibleItemCount

                Dim rowBounds As Rectangle
                rowBounds.X = 0
                rowBounds.Width = Width
                rowBounds.Height = myComboBox.ItemHeight
                rowBounds.Y = 0
                Dim p As Point = PointToClient(MousePosition)
                If VScrollBar1.Visible Then
                    rowBounds.Width = Width - VScrollBar1.Width
                End If

                ' Keeps the first painted row at 0 or above.
                TopItem = Math.Max(0, TopItem)

                ' Paints GetVisibleItemCount rows from TopItem down. With 25 items, 10 rows and
                ' TopItem 15 it paints items 15 to 24.
                For i As Integer = TopItem To TopItem + DropDownListCount - 1

                    myComboBox.DrawItem(myComboBox.Items(i), rowBounds, e, (i = SelectedDropDownIndex), i = myComboBox.SelectedIndex)
                    rowBounds.Y += myComboBox.ItemHeight
                Next
                Using borderpen As New Pen(Color.FromArgb(230, 230, 230))
                    e.Graphics.DrawLine(borderpen, 0, 0, 0, Height)
                End Using
            End Sub

            Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
                MyBase.OnMouseMove(e)
                Dim DropDownListCount As Integer = myComboBox.GetVisibleItemCount
                Dim rowBounds As Rectangle
                rowBounds.Width = Width
                rowBounds.Height = myComboBox.ItemHeight
                ' Hit test: a row rectangle starts at (0, 0) and moves down one ItemHeight per
                ' row. With ItemHeight 20, mouse Y 45 and TopItem 3, row 2 matches and item 5 is
                ' highlighted.
                For i As Integer = 0 To DropDownListCount - 1


                    If rowBounds.Contains(e.Location) Then

                        SelectedDropDownIndex = i + TopItem

                        Exit For


                    End If

                    rowBounds.Y += rowBounds.Height


                Next i

            End Sub

            Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
                MyBase.OnMouseClick(e)
                Dim index As Integer = e.Location.Y \ myComboBox.ItemHeight
                ' Commits through the public SelectedIndex, so SelectedIndexChanged is raised. A
                ' highlight of -1 passes the clamp unchanged and clears the selection.
                myComboBox.SelectedIndex = SelectedDropDownIndex
                myComboBox.InternalCloseDropDown()

            End Sub

            Protected Overrides Sub OnPopup()
                ' The owner must be assigned before the popup is shown.
                If myComboBox Is Nothing Then
                    Throw New NotSupportedException("host combobox is nothing")
                End If
                ' Without a parent, no size or position is computed.
                If myComboBox.Parent IsNot Nothing Then
                    Dim visibleItemCount As Integer = myComboBox.GetVisibleItemCount()

                    Dim comboParent As Control = myComboBox.Parent
                    ' Beim Popup lediglich die Maximum-Width der aktuellen Einträge setzen
                    Dim myMaximumWidth As Single
                    Using myGFX As Graphics = Me.CreateGraphics
                        For Each entry In myComboBox.Items

                            Dim mysize As SizeF = myGFX.MeasureString(entry.ToString, Me.Font)
                            ' The widest item text plus the scrollbar width plus 10 pixels is kept
                            ' as the wanted width.
                            If myMaximumWidth < mysize.Width + VScrollBar1.Width + 10 Then
                                myMaximumWidth = mysize.Width + VScrollBar1.Width + 10

                            End If


                        Next
                    End Using
                    Dim popupLocation As Point = comboParent.PointToScreen(myComboBox.Location)
                    popupLocation.Y += myComboBox.Height
                    popupLocation.X -= myComboBox.ExtraWith
                    ' Width is the larger of the combo width and the wanted width capped at 500,
                    ' plus ExtraWith. With a combo 120 wide and a widest text of 180, a 17-pixel
                    ' scrollbar gives 207. A text of 600 is capped at 500.
                    Me.Width = CInt(Math.Max(myComboBox.Width, Math.Min(myMaximumWidth, 500))) + myComboBox.ExtraWith

                    Me.Height = myComboBox.ItemHeight * visibleItemCount
                    Me.Location = popupLocation
                    ' Setting MinimumSize to the computed size keeps the popup from shrinking
                    ' below it.
                    Me.MinimumSize = New Size(Width, Height)
                    Me.Invalidate()
                End If
            End Sub

            Public Property SelectedDropDownIndex As Integer
                Get
                    Return Me.mySelectedDropDownIndex
                End Get
                Set(value As Integer)
                    If mySelectedDropDownIndex = value Then Exit Property
                    mySelectedDropDownIndex = value
                    ' Scrolls the highlight into view. With 10 visible rows and TopItem 0, setting
                    ' 12 gives TopItem 3 (rows 3 to 12), and setting 1 afterwards gives TopItem 1.
                    ' Setting -1 tries TopItem -1, which the TopItem setter ignores.
                    If mySelectedDropDownIndex < TopItem Then
                        TopItem = mySelectedDropDownIndex
                    ElseIf mySelectedDropDownIndex > TopItem + (myComboBox.VisibleItemCount - 1) Then
                        TopItem = mySelectedDropDownIndex - (myComboBox.VisibleItemCount - 1)
                    End If
                    Invalidate()
                End Set
            End Property

            Public Property TopItem As Integer
                Get
                    Return VScrollBar1.Value
                End Get
                Set(value As Integer)

                    ' Negative and unchanged values are ignored. Values above the scrollbar
                    ' Maximum make ScrollBar.Value throw ArgumentOutOfRangeException, so callers
                    ' must stay within 0..Maximum.
                    If (value > -1) AndAlso (VScrollBar1.Value <> value) Then
                        VScrollBar1.Value = value
                        Invalidate()
                        RaiseEvent TopItemChanged(Me, EventArgs.Empty)
                    End If
                End Set
            End Property

            Private Sub VScrollBar1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.MouseEnter
                ' Pointing at the scrollbar removes the row highlight.
                SelectedDropDownIndex = -1

            End Sub

            Private Sub VScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged
                ' The scrollbar value has already changed when this runs, so the TopItem setter
                ' sees an equal value and does nothing. Scrolling by the user therefore repaints
                ' but does not raise TopItemChanged.
                TopItem = VScrollBar1.Value
                Invalidate()
            End Sub

            Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
                ExecuteOnMouseWheel(e)
                Dim myp As Point = PointToClient(MousePosition)

                ' After scrolling, the hit test runs again at the current pointer position, so the
                ' highlight follows the row now under the mouse.
                OnMouseMove(New MouseEventArgs(MouseButtons, 0, myp.X, myp.Y, 0))
            End Sub

            ''' <summary>
            ''' Friend so the owner can pass on wheel input. Each call scrolls one row, whatever the
            ''' size of the delta, and only while the scrollbar is visible.
            ''' </summary>
            Friend Sub ExecuteOnMouseWheel(ByVal e As MouseEventArgs)
                If e.Delta > 0 Then
                    If VScrollBar1.Visible AndAlso VScrollBar1.Value > 0 Then
                        VScrollBar1.Value -= 1

                    End If
                Else
                    If VScrollBar1.Visible AndAlso VScrollBar1.Value < VScrollBar1.Maximum Then
                        VScrollBar1.Value += 1
                    End If
                End If
            End Sub

            Protected Overridable Sub OnArrowKeyUp()
                ' Moves the owner's selection from the highlight, not from the owner's index. The
                ' owner's SelectedIndexChanged then moves the highlight. From -1, Up and Down both
                ' select 0.
                myComboBox.SelectedIndex = Math.Max(mySelectedDropDownIndex - 1, 0)
            End Sub

            Protected Overridable Sub OnArrowKeyDown()
                myComboBox.SelectedIndex = Math.Min(mySelectedDropDownIndex + 1, myComboBox.Items.Count - 1)
            End Sub


            Protected Overrides Function IsInputKey(keyData As System.Windows.Forms.Keys) As Boolean

                If keyData = Keys.Down Then
                    OnArrowKeyDown()
                    Return True
                ElseIf keyData = Keys.Up Then
                    OnArrowKeyUp()
                    Return True
                ElseIf keyData = Keys.Alt Then
                    ' Home, End, PageUp, PageDown, Enter and Escape act here and then return
                    ' False. Up and Down act and return True.
                    Return False
                ElseIf keyData = Keys.Home Then
                    myComboBox.SelectedIndex = 0
                    Return False
                ElseIf keyData = Keys.[End] Then
                    ' With no items, Count - 1 is -1, which the SelectedIndex setter keeps as no
                    ' selection.
                    myComboBox.SelectedIndex = myComboBox.Items.Count - 1
                    Return False
                ElseIf keyData = Keys.PageUp Then
                    ' Pages move by VisibleItemCount. With 10 rows, 23 becomes 13 and 5 becomes 0.
                    ' With no selection, PageDown picks Min(Count - 1, 9).
                    myComboBox.SelectedIndex = Math.Max(0, myComboBox.SelectedIndex - myComboBox.VisibleItemCount)
                    Return False
                ElseIf keyData = Keys.PageDown Then
                    myComboBox.SelectedIndex = Math.Min(myComboBox.Items.Count - 1, myComboBox.SelectedIndex + myComboBox.VisibleItemCount)
                    Return False
                ElseIf keyData = Keys.Enter Then
                    ' The owner reference is copied first because InternalCloseDropDown clears
                    ' OwnerCombobox on this list, which leaves myComboBox as Nothing for the raise
                    ' call that follows.
                    Dim hostCombobox As BxFastCombobox(Of T) = myComboBox
                    hostCombobox.InternalCloseDropDown()
                    hostCombobox.RaiseReturnKeyDown()
                    Return False
                ElseIf keyData = Keys.Escape Then
                    Dim hostCombobox As BxFastCombobox(Of T) = myComboBox
                    hostCombobox.InternalCloseDropDown()
                    hostCombobox.RaiseEscapeKeyDown()
                    Return False
                Else
                    Return MyBase.IsInputKey(keyData)
                End If
            End Function

            Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
                MyBase.OnKeyDown(e)
                ' Same type-ahead as the owner's OnKeyDown. Matching selects in the owner, and its
                ' event moves this list's highlight.
                myComboBox.SelectNextIndexThatStartsWith(Chr(e.KeyValue))
            End Sub

            Private Sub myComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles myComboBox.SelectedIndexChanged
                ' Keeps the highlight on the owner's selection and, through the highlight setter,
                ' scrolls it into view.
                SelectedDropDownIndex = myComboBox.SelectedIndex
            End Sub

            Public Property OwnerCombobox As BxFastCombobox(Of T)
                Get
                    Return myComboBox
                End Get
                Set(value As BxFastCombobox(Of T))
                    ' Assigning the same owner again is ignored. Any other assignment reconnects
                    ' the WithEvents handler to the new owner.
                    If Object.ReferenceEquals(value, myComboBox) Then Exit Property
                    myComboBox = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' The item list, which reports inserts, removals and clears to the owner so ItemsChanged
        ''' is raised.
        ''' </summary>
        Public Class BxComboboxItemCollection
            Inherits System.Collections.ObjectModel.Collection(Of T)

            Private myCombobox As BxFastCombobox(Of T)

            ''' <summary>
            ''' While True, InsertItem does not report each item, so AddRange sends one notification
            ''' in total.
            ''' </summary>
            Private AddingRange As Boolean

            ''' <summary>
            ''' Protected Friend, so outside code cannot create a collection tied to another owner.
            ''' </summary>
            Protected Friend Sub New(owner As BxFastCombobox(Of T))
                myCombobox = owner
            End Sub

            Protected Overrides Sub InsertItem(index As Integer, item As T)
                MyBase.InsertItem(index, item)
                If Not AddingRange Then
                    myCombobox.OnItemsChanged(EventArgs.Empty)
                End If
            End Sub

            Protected Overrides Sub ClearItems()
                MyBase.ClearItems()
                myCombobox.OnItemsChanged(EventArgs.Empty)
            End Sub

            Protected Overrides Sub RemoveItem(index As Integer)
                MyBase.RemoveItem(index)
                myCombobox.OnItemsChanged(EventArgs.Empty)
            End Sub

            Public Sub AddRange(lst As IList(Of T))
                ' MyBase.Add still goes through InsertItem, which is why the flag is needed. An
                ' empty list still raises ItemsChanged once.
                AddingRange = True
                For Each entry In lst
                    MyBase.Add(entry)
                Next
                AddingRange = False
                myCombobox.OnItemsChanged(EventArgs.Empty)
            End Sub

            ''' <summary>
            ''' Returns the item with the longest common prefix with value, ignoring case, and keeps
            ''' the first item on ties. For "bra" with Blue, Brass and Bread the matches are 1, 3
            ''' and 2 characters, so it returns 1. An empty value gives -1.
            ''' </summary>
            Public Function IndexOfStartsWith(ByVal value As String) As Integer
                Dim bestMatchIndex As Integer = -1
                Dim bestMatchLength As Integer = 0
                value = value.ToLower
                For i As Integer = 0 To Count - 1
                    Dim matchedchars As Integer = 0
                    Dim tempString = Me(i).ToString.ToLower
                    Dim reached As Boolean = True
                    While reached
                        If (matchedchars >= value.Length) OrElse (matchedchars >= tempString.Length) Then
                            reached = False
                        ElseIf Not (value(matchedchars).Equals(tempString(matchedchars))) Then
                            reached = False
                        Else
                            matchedchars += 1
                        End If
                    End While
                    If matchedchars > bestMatchLength Then

                        bestMatchIndex = i
                        bestMatchLength = matchedchars


                    End If
                Next
                Return bestMatchIndex

            End Function

            ''' <summary>
            ''' Finds the first item from startIndex on whose text starts with start, ignoring case,
            ''' then wraps to 0..startIndex - 1. startIndex must stay within 0..Count;
            ''' SelectNextIndexThatStartsWith passes SelectedIndex + 1. An empty start matches every
            ''' item.
            ''' </summary>
            Public Function IndexOfStartsWith(ByVal start As String, startIndex As Integer) As Integer

                For i As Integer = startIndex To Count - 1
                    If Me(i).ToString.StartsWith(start, StringComparison.OrdinalIgnoreCase) Then
                        Return i
                    End If
                Next
                For i As Integer = 0 To startIndex - 1
                    If Me(i).ToString.StartsWith(start, StringComparison.OrdinalIgnoreCase) Then
                        Return i
                    End If
                Next
                Return -1

            End Function

        End Class

    End Class
End Namespace
