' Builds and shows a modal message box with localized buttons, an optional image and an optional
' check box, and returns the DialogResult of the button used. ShowDialog picks a plain or custom
' form by the shared MsgBoxStyle and adds buttons through GetButton. It then adds the image, the
' prompt text box and the check box, and sizes the form to the measured text. The other ShowDialog
' overloads and the error and info helpers map their arguments onto that main ShowDialog. Shared
' state carries over between calls: _lastButtonLeftPosition chains button placement within one
' dialog and is reset at its start, and CheckBoxResult keeps the check box state of the last
' dialog that showed one.
Imports System.Drawing
Imports System.Windows.Forms
Imports Bridalio.Localizer
Imports System.Runtime.InteropServices

Namespace Windows.Forms

    <ComVisible(True)> _
    Public Class BxMsgBox

        ''' <summary>
        ''' Chooses the form class in ShowDialog and the button renderer in GetButton.
        ''' </summary>
        Enum MsgBoxStyleEnum
            System
            Bridalio
        End Enum

        ''' <summary>
        ''' Shared by all dialogs; left unset it holds System, the first member, so the plain form
        ''' and the Vista renderer are used.
        ''' </summary>
        Public Shared MsgBoxStyle As MsgBoxStyleEnum
        ''' <summary>
        ''' When set, becomes the icon of every dialog's form.
        ''' </summary>
        Public Shared MsgBoxIcon As Drawing.Icon

        ''' <summary>
        ''' Written only after a dialog that had a check box closes; otherwise it keeps the earlier
        ''' value.
        ''' </summary>
        Private Shared _mCheckBoxResult As Boolean
        ''' <summary>
        ''' X of the most recently placed button in the current dialog; GetButton puts each next
        ''' button 6 pixels to its left.
        ''' </summary>
        Private Shared _lastButtonLeftPosition As Integer

        ''' <summary>
        ''' Read after ShowDialog returns to learn whether the check box was ticked.
        ''' </summary>
        Public Shared ReadOnly Property CheckBoxResult() As Boolean
            Get
                Return _mCheckBoxResult
            End Get
        End Property

        ''' <summary>
        ''' Builds the form, lays it out and shows it modally; the result comes from the clicked
        ''' button via ButtonClicked, or from AcceptButton and CancelButton for Enter and Esc.
        ''' prompt is turned into text with ToString, so it must not be Nothing; a title of Nothing
        ''' falls back to the product name. The form is disposed before returning.
        ''' </summary>
        Public Shared Function ShowDialog(ByVal prompt As Object, _
                                   Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK, _
                                   Optional ByVal image As Image = Nothing, _
                                   Optional ByVal defaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1, _
                                   Optional ByVal checkBoxText As Object = Nothing, _
                                   Optional ByVal title As Object = Nothing, _
                                   Optional ByVal owner As Form = Nothing) As DialogResult

            Dim f As BxForm = Nothing
            Dim p As PictureBox = Nothing
            Dim t As TextBox = New TextBox
            Dim ckb As CheckBox = Nothing
            Dim cc, bo, bi As BxGdiButton
            cc = Nothing
            bo = Nothing
            bi = Nothing

            ' The plain form hides from the taskbar and shows no icon; the custom form keeps its
            ' own settings for these.
            Select Case MsgBoxStyle
                Case MsgBoxStyleEnum.System
                    f = New BxForm
                    f.ShowInTaskbar = False
                    f.ShowIcon = False
                    Exit Select
                Case MsgBoxStyleEnum.Bridalio
                    f = New BxCustomForm
                    Exit Select
            End Select

            f.MinimizeBox = False
            f.MaximizeBox = False
            f.FormBorderStyle = FormBorderStyle.FixedDialog
            f.StartPosition = FormStartPosition.CenterParent
            f.BackColor = Color.FromArgb(252, 249, 243)
            If MsgBoxIcon IsNot Nothing Then
                f.Icon = MsgBoxIcon
            End If
            If title Is Nothing Then
                title = Application.ProductName
            End If
            f.Text = title.ToString
            ' KeyPreview lets the form see J, Y and N in Form_KeyDown before the focused button
            ' does.
            AddHandler f.KeyDown, AddressOf Form_KeyDown
            f.KeyPreview = True

            ' Reset so the first button of this dialog goes to the right edge instead of left of
            ' the last button of an earlier dialog; Integer Nothing is 0, the value GetButton
            ' tests for.
            _lastButtonLeftPosition = Nothing
            Dim numOfButtons As Int32
            ' Buttons are created right to left: bi is always the rightmost, bo the one left of it
            ' and cc the leftmost, so in OKCancel Cancel sits right and OK left. numOfButtons
            ' feeds the default-button mapping below.
            Select Case buttons
                Case MessageBoxButtons.AbortRetryIgnore
                    'Abort, Retry, Ignore
                    bi = GetButton(f, DialogResult.Ignore)
                    bo = GetButton(f, DialogResult.Retry)
                    cc = GetButton(f, DialogResult.Abort)
                    f.CancelButton = cc
                    f.AcceptButton = bo
                    numOfButtons = 3
                    Exit Select
                Case MessageBoxButtons.OK
                    'OK
                    bi = GetButton(f, DialogResult.OK)
                    f.CancelButton = bi
                    f.AcceptButton = bi
                    numOfButtons = 1
                    Exit Select
                Case MessageBoxButtons.OKCancel
                    'OK, Cancel
                    bi = GetButton(f, DialogResult.Cancel)
                    bo = GetButton(f, DialogResult.OK)
                    f.CancelButton = bi
                    f.AcceptButton = bo
                    numOfButtons = 2
                    Exit Select
                Case MessageBoxButtons.RetryCancel
                    'Retry, Cancel
                    bi = GetButton(f, DialogResult.Cancel)
                    bo = GetButton(f, DialogResult.Retry)
                    f.CancelButton = bi
                    f.AcceptButton = bo
                    numOfButtons = 2
                    Exit Select
                Case MessageBoxButtons.YesNo
                    'Yes, No
                    bi = GetButton(f, DialogResult.No)
                    bo = GetButton(f, DialogResult.Yes)
                    f.CancelButton = bi
                    f.AcceptButton = bo
                    numOfButtons = 2
                    Exit Select
                Case MessageBoxButtons.YesNoCancel
                    'Yes, No, Cancel
                    bi = GetButton(f, DialogResult.Cancel)
                    bo = GetButton(f, DialogResult.No)
                    cc = GetButton(f, DialogResult.Yes)
                    f.CancelButton = bi
                    f.AcceptButton = cc
                    numOfButtons = 3
                    Exit Select
            End Select

            ' The image goes at (25,25) in its own size; the text box is then placed 6 pixels to
            ' its right.
            If image IsNot Nothing Then
                p = New PictureBox
                p.Image = image
                p.Location = New Point(25, 25)
                p.Size = image.Size
                f.Controls.Add(p)
            End If

            Dim checkBoxHeight As Integer
            If checkBoxText IsNot Nothing Then
                ckb = New CheckBox
                ' Placed against the bottom left using the form's current height; Bottom anchoring
                ' keeps it there when ClientSize is changed below.
                ckb.Location = New Point(12, f.ClientRectangle.Height - ckb.Height - 12)
                ckb.AutoSize = True
                ckb.Text = checkBoxText.ToString
                ckb.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
                ' Lets the provisional text box height leave room above the check box.
                checkBoxHeight += ckb.Height
                f.Controls.Add(ckb)
            End If

            ' Set Location of Text Box
            If image Is Nothing Then
                t.Location = New Point(12, 12)
            Else
                t.Location = New Point(p.Location.X + p.Width + 6, p.Location.Y)
            End If
            ' bi is set by each of the six button cases, so its Top marks where the buttons start;
            ' the box spans from its left edge to a 12-pixel right margin and down to above the
            ' buttons and check box. This size is provisional and follows the final ClientSize
            ' through the anchors set below.
            t.Size = New Size(f.ClientSize.Width - t.Left - 12, bi.Top - 6 - checkBoxHeight - 12)

            t.BorderStyle = BorderStyle.None
            t.Multiline = True
            t.ReadOnly = True
            t.TabStop = False
            t.BackColor = f.BackColor
            t.Text = prompt.ToString


            f.Controls.Add(t)

            ' Anchoring to all sides after the box is added makes it stretch when ClientSize is
            ' set later.
            t.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right

            ' calculate width
            Dim textSize As SizeF
            Dim width, boundsWidth As Int32
            ' Lines splits the prompt at line breaks, so the width is that of the longest line
            ' measured without wrapping.
            Dim strs As String() = t.Lines
            For i As Integer = 0 To strs.Length - 1
                textSize = MeasureString(strs(i), t.Font.Name, t.Font.Size)
                width = textSize.ToSize().Width
                boundsWidth = Math.Max(boundsWidth, width)
            Next

            ' determin width necessary via text box width + title text width
            Dim necessaryWidth As Int32 = boundsWidth
            ' The caption needs room too; 50 pixels are added to its measured width, so a caption
            ' 220 wide asks for 270.
            If title IsNot Nothing Then
                textSize = MeasureString(title.ToString, t.Font.Name, t.Font.Size)
                necessaryWidth = Math.Max( _
                    necessaryWidth, _
                    textSize.ToSize.Width + 50)
            End If


            ' ---------- BUTTONS ---------

            ' force minimum size to button width

            Dim mButtonWidth As Int32 = 6
            ' Sums the widths of the buttons present, each with a 6-pixel gap, plus the check box
            ' width; two 104-pixel buttons give 6 + 110 + 110 = 226.
            If cc IsNot Nothing Then mButtonWidth += cc.Width + 6
            If bo IsNot Nothing Then mButtonWidth += bo.Width + 6
            If bi IsNot Nothing Then mButtonWidth += bi.Width + 6
            If ckb IsNot Nothing Then mButtonWidth += ckb.Width

            ' Never below 175. The form width is then the larger of this and the text width capped
            ' at 1000, plus 12-pixel margins on both sides: 226 against a 300-pixel text gives
            ' 324, a 1500-pixel text gives 1024.
            mButtonWidth = Math.Max(175, mButtonWidth)

            'Create new bounds
            Dim formWidth As Int32 = Math.Max(mButtonWidth, _
                Math.Min(necessaryWidth, 1000)) + 12 + 12
            'Height of text
            f.ClientSize = New Size(formWidth, f.ClientSize.Height)
            Dim bestSize = t.GetPositionFromCharIndex(t.Text.Length - 1)

            Dim calcHeight As Int32 = t.Top

            ' Measured again with wrapping at the width left for the text box, so lines beyond the
            ' cap add height instead of width.
            textSize = MeasureString(t.Text, t.Font.Name, t.Font.Size, formWidth - t.Left - 12)
            Dim requiredHeight As Single = textSize.Height
            ' An image taller than the text sets the content height instead.
            If image Is Nothing = False Then
                requiredHeight = Math.Max(requiredHeight, image.Height)
            End If
            ' Height is the text top, content height, a 12 gap, the 28-pixel button, bottom and
            ' top borders and any check box; no image, text 40 high and no check box give 12 + 40
            ' + 12 + 28 + 12 + 12 + 6 = 122.
            calcHeight += CInt(Math.Ceiling(requiredHeight))

            calcHeight += 12 'distance between text and buttons
            calcHeight += bi.Height

            calcHeight += 12
            calcHeight += 12 'Bottom border
            calcHeight += 6 'Button top border

            If ckb IsNot Nothing Then calcHeight += ckb.Height

            ' Capped at 800; text beyond that is reached with a vertical scroll bar.
            If calcHeight > 800 Then
                calcHeight = 800
                t.ScrollBars = ScrollBars.Vertical
            End If

            ' The final size moves the bottom-anchored buttons and check box and stretches the
            ' text box.
            f.ClientSize = New Size(formWidth, calcHeight)

            'Set Default button
            Dim defaultBtnNo As Int32
            Select Case defaultButton
                Case MessageBoxDefaultButton.Button1
                    defaultBtnNo = 1
                    Exit Select
                Case MessageBoxDefaultButton.Button2
                    defaultBtnNo = 2
                    Exit Select
                Case MessageBoxDefaultButton.Button3
                    defaultBtnNo = 3
                    Exit Select
            End Select

            ' Shifts the number so it counts from the left among cc, bo and bi: with two buttons
            ' Button1 becomes 2 (bo, the left one) and Button2 becomes 3 (bi); with one button
            ' Button1 becomes 3 (bi).
            defaultBtnNo += 3 - numOfButtons
            ' The default button also becomes AcceptButton, so Enter presses it instead of the
            ' button set for the style, and so do J and Y when there is no Yes button.
            Select Case defaultBtnNo
                Case 1
                    If cc IsNot Nothing Then
                        cc.Select()
                        f.AcceptButton = cc
                    End If
                    Exit Select
                Case 2
                    If bo IsNot Nothing Then
                        bo.Select()
                        f.AcceptButton = bo
                    End If
                    Exit Select
                Case 3
                    If bi IsNot Nothing Then
                        bi.Select()
                        f.AcceptButton = bi
                    End If
                    Exit Select
            End Select

            If ckb IsNot Nothing Then ckb.Refresh()

            ' Each button closes the form through ButtonClicked with its own DialogResult.
            If cc IsNot Nothing Then
                AddHandler cc.ButtonClicked, _
                    New EventHandler(AddressOf ButtonClicked)
            End If
            If bo IsNot Nothing Then
                AddHandler bo.ButtonClicked, _
                    New EventHandler(AddressOf ButtonClicked)
            End If
            If bi IsNot Nothing Then
                AddHandler bi.ButtonClicked, _
                    New EventHandler(AddressOf ButtonClicked)
            End If

            ' Without an owner the dialog is kept above all other windows.
            If owner IsNot Nothing Then
                f.Owner = owner
            Else
                f.TopMost = True
            End If

            ' Blocks until ButtonClicked, Enter, Esc or a J, Y or N key closes the form.
            Dim res As DialogResult = f.ShowDialog()
            ' Only dialogs with a check box update the shared result.
            If ckb IsNot Nothing Then
                _mCheckBoxResult = ckb.Checked
            End If
            f.Dispose()
            Return res
        End Function

        ''' <summary>
        ''' Maps a MessageBoxIcon to a 32×32 resource image and shows the dialog with Button1 as
        ''' default and no check box. Hand and Stop share Error's value, Exclamation Warning's and
        ''' Asterisk Information's, so they get the same images; any other value shows no image.
        ''' </summary>
        Public Shared Function ShowDialog(ByVal owner As Form, ByVal promt As String, ByVal buttons As MessageBoxButtons, ByVal aIcon As MessageBoxIcon, ByVal acaption As String) As DialogResult
            Dim iconImage As Image
            Select Case aIcon
                Case MessageBoxIcon.None
                    iconImage = Nothing
                    Exit Select
                Case MessageBoxIcon.Information
                    iconImage = My.Resources.information_32x32
                    Exit Select
                Case MessageBoxIcon.Error
                    iconImage = My.Resources.critical_32x32
                    Exit Select
                Case MessageBoxIcon.Warning
                    iconImage = My.Resources.exclamation_32x32
                    Exit Select
                Case MessageBoxIcon.Question
                    iconImage = My.Resources.question_32x32
                    Exit Select
                Case Else
                    iconImage = Nothing
                    Exit Select
            End Select
            Return ShowDialog(promt, buttons, iconImage, MessageBoxDefaultButton.Button1, Nothing, acaption, owner)
        End Function

        ''' <summary>
        ''' Formats the message with String.Format and shows it with the error image, an OK button
        ''' and the product name as caption; a null or empty format gives an empty message and args
        ''' are dropped.
        ''' </summary>
        Public Shared Function ShowErrorDialog(ByVal owner As Form, ByVal format As String, ByVal ParamArray args() As Object) As DialogResult
            If format Is Nothing Then format = String.Empty
            If String.IsNullOrEmpty(format) Then args = New Object() {}
            Dim msg As String = String.Format(format, args)

            Return ShowDialog(owner, msg, MessageBoxButtons.OK, MessageBoxIcon.Error, My.Application.Info.ProductName)
        End Function

        ''' <summary>
        ''' Like ShowErrorDialog with the information image; a null format becomes empty, but args
        ''' are still passed to String.Format.
        ''' </summary>
        Public Shared Function ShowInfoDialog(ByVal owner As Form, ByVal format As String, ByVal ParamArray args() As Object) As DialogResult
            If format Is Nothing Then format = String.Empty
            Dim msg As String = String.Format(format, args)
            Return ShowDialog(owner, msg, MessageBoxButtons.OK, MessageBoxIcon.Information, My.Application.Info.ProductName)
        End Function

        ''' <summary>
        ''' Information dialog with the product name as caption and no owner, so it is shown
        ''' topmost.
        ''' </summary>
        Public Shared Function ShowDialog(ByVal prompt As String) As DialogResult

            Return ShowDialog(Nothing, prompt, MessageBoxButtons.OK, MessageBoxIcon.Information, My.Application.Info.ProductName)

        End Function

        ''' <summary>
        ''' Measures unwrapped text with a new font of the given name and size in the default style;
        ''' a 1×1 bitmap supplies the Graphics, so no control handle is needed.
        ''' </summary>
        Private Shared Function MeasureString(ByVal text As String, ByVal fontName As String, ByVal fontSize As Single) As SizeF
            Dim textSize As SizeF
            Using f As System.Drawing.Font = New System.Drawing.Font(fontName, fontSize)
                Using b As System.Drawing.Bitmap = New Bitmap(1, 1)
                    Using g As Graphics = Graphics.FromImage(b)
                        textSize = g.MeasureString(text, f)
                    End Using
                End Using
            End Using
            Return textSize
        End Function

        ''' <summary>
        ''' Same measurement wrapped at layoutWidth pixels, so the height grows with the number of
        ''' wrapped lines.
        ''' </summary>
        Private Shared Function MeasureString(ByVal text As String, ByVal fontName As String, ByVal fontSize As Single, ByVal layoutWidth As Int32) As SizeF
            Dim textSize As SizeF
            Using f As System.Drawing.Font = New System.Drawing.Font(fontName, fontSize)
                Using b As System.Drawing.Bitmap = New Bitmap(1, 1)
                    Using g As Graphics = Graphics.FromImage(b)
                        textSize = g.MeasureString(text, f, layoutWidth)
                    End Using
                End Using
            End Using
            Return textSize
        End Function

        ''' <summary>
        ''' Creates one button for the given result, adds it to form and places it left of the
        ''' previous one in the bottom-right corner, so the order of calls in ShowDialog sets the
        ''' order on screen. DialogResult.None returns Nothing without adding a button; results
        ''' without a localized text are labeled with their enum name.
        ''' </summary>
        Private Shared Function GetButton(ByVal form As Form, ByVal buttonType As DialogResult) As BxGdiButton
            Dim b As New BxGdiButton
            Select Case MsgBoxStyle
                Case MsgBoxStyleEnum.System
                    b.Renderer = BxRenderer.Vista
                    Exit Select
                Case MsgBoxStyleEnum.Bridalio
                    b.Renderer = BxRenderer.ProgExpress
                    Exit Select
            End Select
            b.RaiseClickedOnButtonClicked = True
            Dim text As String
            Select Case buttonType
                Case DialogResult.Cancel
                    text = Localizer.StringProvider.Strings.Common.Cancel
                    Exit Select
                Case DialogResult.Abort
                    text = Localizer.StringProvider.Strings.Common.Abort
                    Exit Select
                Case DialogResult.Ignore
                    text = Localizer.StringProvider.Strings.Common.Ignore
                    Exit Select
                Case DialogResult.No
                    text = Localizer.StringProvider.Strings.Common.No
                    Exit Select
                Case DialogResult.None
                    Return Nothing
                Case DialogResult.OK
                    text = Localizer.StringProvider.Strings.Common.OK
                    Exit Select
                Case DialogResult.Retry
                    text = Localizer.StringProvider.Strings.Common.Retry
                    Exit Select
                Case DialogResult.Yes
                    text = Localizer.StringProvider.Strings.Common.Yes
                    Exit Select
                Case Else
                    text = buttonType.ToString
                    Exit Select
            End Select

            b.Text = text
            b.DialogResult = buttonType

            ' Set Width and height
            b.Height = 28
            ' Width fits the text plus 8 pixels but is never below 104; height is fixed at 28.
            Using g As Graphics = b.CreateGraphics
                Dim s As SizeF = g.MeasureString(b.Text, b.Font)
                b.Width = Math.Max(104, CInt(s.Width + 8))
            End Using
            ' Right and Bottom anchoring keeps the buttons in the corner when ShowDialog later
            ' resizes the form.
            b.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom

            form.Controls.Add(b)
            ' The first button sits 12 pixels from the right and bottom edges of the form's
            ' current client area; later ones 6 pixels left of the previous.
            If _lastButtonLeftPosition = Nothing Then
                b.Location = New Point(form.ClientSize.Width - b.Width - 12, form.ClientSize.Height - b.Height - 12)
            Else
                b.Location = New Point(_lastButtonLeftPosition - b.Width - 6, form.ClientSize.Height - b.Height - 12)

            End If

            _lastButtonLeftPosition = b.Location.X

            Return b
        End Function

        ''' <summary>
        ''' Handler for every button: copies its DialogResult onto the parent form and closes it,
        ''' which ends f.ShowDialog with that value.
        ''' </summary>
        Private Shared Sub ButtonClicked(ByVal sender As Object, ByVal e As EventArgs)

            Dim b As BxGdiButton = TryCast(sender, BxGdiButton)
            Dim f As Form = b.ParentForm

            f.DialogResult = b.DialogResult

            f.Close()

        End Sub

        ''' <summary>
        ''' J and Y click the Yes button and N the No button. Without one, J and Y click AcceptButton,
        ''' which after the default-button step may be any of the buttons, and N clicks CancelButton;
        ''' in AbortRetryIgnore, N presses Abort.
        ''' </summary>
        Private Shared Sub Form_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            ' Both form kinds created by ShowDialog are held as BxForm; other senders are ignored.
            Dim f As BxForm = TryCast(sender, BxForm)

            If f Is Nothing Then Exit Sub

            Select Case e.KeyCode
                Case Keys.J, Keys.Y
                    ' Searches the form's direct controls for a button whose result is Yes.
                    Dim yesButton As IButtonControl = If(f.Controls.OfType(Of BxGdiButton)().FirstOrDefault(Function(b) b.DialogResult = DialogResult.Yes), f.AcceptButton)
                    If yesButton IsNot Nothing Then yesButton.PerformClick()

                Case Keys.N
                    Dim noButton As IButtonControl = If(f.Controls.OfType(Of BxGdiButton)().FirstOrDefault(Function(b) b.DialogResult = DialogResult.No), f.CancelButton)
                    If noButton IsNot Nothing Then noButton.PerformClick()

                    Exit Select

            End Select

        End Sub
    End Class

End Namespace
