Imports System.Windows.Forms
Imports Bridalio.Windows.Forms
Imports Bridalio.Shared
Imports Microsoft.Win32

Namespace Windows
    ''' <summary>
    ''' The dialogs the main program opens, answered through their own controls.
    ''' </summary>
    <Collection("Windows forms")>
    Public Class DialogTests
        ''' <summary>
        ''' xUnit makes a new instance for each test, so every test gets the built databases.
        ''' </summary>
        Public Sub New()
            App.AppTestEnvironment.UseBuiltDatabases()
        End Sub

        ''' <summary>
        ''' The search goes through all descendants; it throws if nothing has that name, and
        ''' DirectCast throws if the control has another type.
        ''' </summary>
        Private Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
            Return DirectCast(parent.Controls.Find(name, True)(0), T)
        End Function

        <Fact>
        Public Sub MessageBoxReturnsTheAnswerAndTheDontShowAgainBox()
            ' ShowDialog blocks, so the answer is registered first, for the box with this title,
            ' and runs once the box shows.
            HexEditorTests.WhenShown(Of BxForm)(
                Sub(box)
                    For Each c As Control In box.Controls
                        ' Every check box is ticked, which includes the "Don't ask again" box.
                        If TypeOf c Is CheckBox Then DirectCast(c, CheckBox).Checked = True
                    Next
                    ' On a Yes/No box, Cancel maps to No, which is the answer asserted below.
                    box.CancelButton.PerformClick()
                End Sub, "Windows test")
            Dim answer = BxMsgBox.ShowDialog("Overwrite?", MessageBoxButtons.YesNo, checkBoxText:="Don't ask again", title:="Windows test")
            Assert.Equal(DialogResult.No, answer)
            ' CheckBoxResult keeps the box's state after the dialog has closed.
            Assert.True(BxMsgBox.CheckBoxResult)
        End Sub

        <Fact>
        Public Sub MessageBoxButtonClicksOnce()
            ' One Click with RaiseClickedOnButtonClicked set shows that the option does not fire
            ' Click a second time.
            Using f As New Form(), b As New BxGdiButton() With {.RaiseClickedOnButtonClicked = True}
                f.Controls.Add(b)
                ' The form is shown so that the button has a handle before it is clicked.
                f.Show()
                Dim clicks As Integer = 0
                AddHandler b.Click, Sub() clicks += 1
                b.PerformClick()
                Assert.Equal(1, clicks)
            End Using
        End Sub

        <Fact>
        Public Sub MessageBoxLettersPressYesAndNo()
            ' N answers No beside Cancel, and Y answers Yes where No is the default button.
            Dim press = Sub(key As Keys) HexEditorTests.WhenShown(Of BxForm)(
                Sub(box) GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(key)}), "Keys test")
            ' OnKeyDown is protected, so reflection calls it. Each ShowDialog needs its own
            ' handler, registered before the box opens.
            press(Keys.N)
            ' With Cancel also on offer, N still answers No.
            Assert.Equal(DialogResult.No, BxMsgBox.ShowDialog("Save?", MessageBoxButtons.YesNoCancel, title:="Keys test"))
            press(Keys.Y)
            ' Button2, the default here, is No, yet Y gives Yes.
            Assert.Equal(DialogResult.Yes, BxMsgBox.ShowDialog("Save?", MessageBoxButtons.YesNo, defaultButton:=MessageBoxDefaultButton.Button2, title:="Keys test"))
        End Sub

        <Fact>
        Public Sub RichTextReplaceAllKeepsTheFormatting()
            Using f As New Form(), editor As New BxRichtexteditor()
                f.Controls.Add(editor)
                f.Show()
                editor.Text = "Hello World, hello world"
                editor.SelectText(0, 5)
                editor.SelectionFont = New System.Drawing.Font(editor.SelectionFont, System.Drawing.FontStyle.Bold)
                editor.SelectionColor = System.Drawing.Color.Red
                ' "World" and "world" are both replaced, so this search ignores case.
                Assert.Equal(2, editor.ReplaceAll(New BxFindReplaceOptions With {.SearchPattern = "world", .ReplacePattern = "There", .FindReplaceMethod = SearchAlgorithm.FullText}))
                Assert.Equal("Hello There, hello There", editor.Text)
                editor.SelectText(0, 5)
                ' The formatting on "Hello" survives replacements made later in the text.
                Assert.True(editor.SelectionFont.Bold)
                Assert.Equal(System.Drawing.Color.Red.ToArgb(), editor.SelectionColor.ToArgb())
            End Using
        End Sub

        <Fact>
        Public Sub PasswordDialogTakesOnlyNonBlankPasswords()
            ' It starts True, so if the callback never ran, the assertion below fails.
            Dim okEnabledWhenBlank As Boolean = True
            HexEditorTests.WhenShown(Of BxPasswordDialog)(
                Sub(dlg)
                    ' A password of spaces only counts as blank, so OK must be disabled.
                    dlg.Password = "   "
                    okEnabledWhenBlank = Find(Of BxGdiButton)(dlg, "OKBtn").Enabled
                    ' The spaces around the word are trimmed, leaving "secret".
                    dlg.Password = " secret "
                    Find(Of BxGdiButton)(dlg, "OKBtn").PerformClick()
                End Sub)
            Using d As New BxPasswordDialog()
                ' The click on OK inside the callback closes the dialog with OK.
                Assert.Equal(DialogResult.OK, d.ShowDialog())
                Assert.False(okEnabledWhenBlank)
                Assert.Equal("secret", d.Password)
            End Using
        End Sub

        <Fact>
        Public Sub BugReportShowsTheExceptionAndExitAborts()
            Dim shownMessage As String = Nothing
            ' The details callback is registered inside the bug-report callback, before Details is
            ' clicked, so it is waiting when the details window opens.
            HexEditorTests.WhenShown(Of BxBugReportDialog)(
                Sub(dlg)
                    HexEditorTests.WhenShown(Of BxExceptionDetails)(
                        Sub(details)
                            shownMessage = details.MessageTextbox.Text
                            details.Close()
                            ' Exit is clicked only after the details window has closed, and the
                            ' bug report then ends with Abort.
                            Find(Of Button)(dlg, "ExitApplicationButton").PerformClick()
                        End Sub)
                    Find(Of Button)(dlg, "DetailsButton").PerformClick()
                End Sub)
            Using dialog As New BxBugReportDialog()
                dialog.TheException = New InvalidOperationException("programmer gone")
                ' The Exit button is requested, since the callback clicks it.
                dialog.ShowExitApplicationButton = True
                Assert.Equal(DialogResult.Abort, dialog.ShowDialog())
            End Using
            ' The details window shows the exception's message as it is.
            Assert.Equal("programmer gone", shownMessage)
        End Sub

        <Fact>
        Public Sub TestAndCalibrateDialogShowsStartAndCloseUncovered()
            ' One entry is added for each of the two buttons.
            Dim uncovered As New List(Of Boolean)
            HexEditorTests.WhenShown(Of Global.Bridalio.Hardware.BxProgrammerTestGUI)(
                Sub(dlg)
                    For Each button As Control In {dlg.btnStartTest, dlg.btnAbort}
                        ' The button's centre is taken in screen coordinates, so every parent can
                        ' convert it into its own space.
                        Dim centre = button.PointToScreen(New System.Drawing.Point(button.Width \ 2, button.Height \ 2))
                        Dim hit As Control = dlg
                        ' Stepping from child to child at that point ends at the deepest control
                        ' there, the one a click would reach.
                        While hit.GetChildAtPoint(hit.PointToClient(centre)) IsNot Nothing
                            hit = hit.GetChildAtPoint(hit.PointToClient(centre))
                        End While
                        ' True only when that control is the button itself and the whole button
                        ' lies inside the dialog's client area.
                        uncovered.Add(hit Is button AndAlso dlg.ClientRectangle.Contains(dlg.RectangleToClient(button.RectangleToScreen(button.ClientRectangle))))
                    Next
                    dlg.Close()
                End Sub)
            Using dialog As New Global.Bridalio.Hardware.BxProgrammerTestGUI()
                dialog.ShowDialog()
            End Using
            Assert.Equal({True, True}, uncovered)
        End Sub

        <Fact>
        Public Sub BgaPackageGetsItsGridOfFourByFourPins()
            Using configurator As New BxPinConfigurator()
                configurator.PackageType = BxPackageType.Bga
                ' A 4 by 4 grid gives 16 pins.
                Assert.Equal(16, configurator.PinCount)
            End Using
        End Sub

        <Fact>
        Public Sub FolderChooserOpensItsDialogForABlankTypedPath()
            Dim opened As Boolean = False
            ' The callback only answers a form with the caption "Browse For Folder".
            HexEditorTests.WhenShown(Of Form)(
                Sub(dlg)
                    opened = True
                    dlg.Close()
                End Sub, "Browse For Folder")
            Using f As New Form(), chooser As New BxFileChooser() With {.Style = BxFileChooserStyle.ChooseFolder}
                f.Controls.Add(chooser)
                f.Show()
                ' A path of spaces counts as blank.
                chooser.SelectedPath = "   "
                Find(Of BxGdiButton)(chooser, "ExtraBtn").PerformClick()
            End Using
            Assert.True(opened)
        End Sub

        <Fact>
        Public Sub FileAssociationIsWrittenToAndRemovedFromTheRegistry()
            ' The ProgID is this prefix joined to the extension, as the assertions on the registry
            ' keys show.
            Dim association As New BxFileAssociation(".bxtest", False, "BridalioTest", "/opt/prog/Prog-Express.exe", "/opt/prog/icon.ico", "")
            Using f As New Form(), control As New BxFileAssociationControl()
                f.Controls.Add(control)
                f.Show()
                control.AddFileExtension(association)
                Dim check = Find(Of CheckBox)(control, "chkAssociateFileEnabled")
                check.Checked = True
                control.SendModificationsToRegistry()
                Using key = Registry.CurrentUser.OpenSubKey("Software\Classes\.bxtest")
                    ' The extension key's default value points to the ProgID
                    ' "BridalioTest.bxtest".
                    Assert.Equal("BridalioTest.bxtest", key.GetValue(""))
                End Using
                Using key = Registry.CurrentUser.OpenSubKey("Software\Classes\BridalioTest.bxtest\shell\open\command")
                    ' The open command quotes both the program path and "%1".
                    Assert.Equal("""/opt/prog/Prog-Express.exe"" ""%1""", key.GetValue(""))
                End Using
                check.Checked = False
                control.SendModificationsToRegistry()
                ' Unticking and sending the changes again deletes the extension key.
                Assert.Null(Registry.CurrentUser.OpenSubKey("Software\Classes\.bxtest"))
            End Using
        End Sub

        ''' <summary>
        ''' Each message box is counted once, even if it is seen on several ticks.
        ''' </summary>
        Private ReadOnly mMessages As New List(Of Form)

        ' Closes each message box (counting them); otherwise enters a key and presses Register,
        ' from the message loop so that the timer keeps ticking while Register shows its messages.
        Private Sub AnswerRegistration(ByVal sender As Object, ByVal e As EventArgs)
            For Each f As Form In Application.OpenForms
                ' Message boxes are closed only while Register runs, and only one per tick.
                If mRegistering AndAlso f.Visible AndAlso f.GetType().Name = "MessageBoxForm" Then
                    If Not mMessages.Contains(f) Then mMessages.Add(f)
                    f.Close()
                    Return
                End If
            Next
            ' No new key is entered while Register is still busy.
            If mRegistering Then Return
            For Each f As Form In Application.OpenForms
                Dim rf = TryCast(f, RegistrationForm)
                If rf IsNot Nothing AndAlso rf.Visible Then
                    ' The key has the same shape as the one in the activation test, "P1234"
                    ' followed by four "ABCDE" blocks.
                    Find(Of TextBox)(rf, "TextBox1").Text = "P1234"
                    For i = 2 To 5
                        Find(Of TextBox)(rf, "TextBox" & i).Text = "ABCDE"
                    Next
                    ' The flag is set before the click is posted, so ticks during Register close
                    ' its messages instead of typing the key again.
                    mRegistering = True
                    ' BeginInvoke posts the click to the message loop, so this handler returns and
                    ' the timer keeps ticking while Register waits on its message boxes.
                    rf.BeginInvoke(New MethodInvoker(
                        Sub()
                            Find(Of Button)(rf, "BtnRegister").PerformClick()
                            ' Once Register returns, the next tick may enter the key again for
                            ' another try.
                            mRegistering = False
                        End Sub))
                End If
            Next
        End Sub

        Private mRegistering As Boolean

        <Fact>
        Public Sub RegistrationRefusesAKeyNotInTheKeyListAndGivesUpAfterThree()
            ' This is the Windows Forms timer, so its ticks run on the UI thread through the
            ' message loop of the modal dialog.
            Dim answer As New Timer With {.Interval = 50}
            AddHandler answer.Tick, AddressOf AnswerRegistration
            answer.Start()
            Using rf As New RegistrationForm()
                rf.LicenseStream = New MemoryStream(Global.Bridalio.My.Resources.Resources.pe2020Slide)
                ' The dialog ends with Cancel, and no product key is kept.
                Assert.Equal(DialogResult.Cancel, rf.ShowDialog())
                Assert.Null(rf.SelectedLicence.ProductKey)
            End Using
            answer.Dispose()
            ' Four different message boxes were closed over the whole run.
            Assert.Equal(4, mMessages.Count)
        End Sub

        <Fact>
        Public Sub ActivationWithoutTheLicenceServerFails()
            Dim licence As New BxLicence() With {.ProductKey = "P1234ABCDEABCDEABCDEABCDE"}
            ' Without a reachable licence server, activation fails, yet the licence is still
            ' usable.
            Assert.False(licence.DoInternetActivation())
            Assert.False(licence.IsActivated)
            Assert.True(licence.IsUseable)
        End Sub

        <Fact>
        Public Sub VistaHeaderPaintsInTheDisabledState()
            Using bmp As New System.Drawing.Bitmap(40, 20), g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
                Dim bounds As New System.Drawing.Rectangle(0, 0, 39, 19)
                ' The bounds stop one pixel short of the bitmap's 40 by 20 size.
                VistaRenderer.GetRenderer().PaintHeaderBackground(New PaintEventArgs(g, bounds), bounds, BxState.Disabled, BxBorder.All)
                ' In the disabled state, the pixel at (10, 2) is painted white.
                Assert.Equal(System.Drawing.Color.White.ToArgb(), bmp.GetPixel(10, 2).ToArgb())
            End Using
        End Sub

        <Fact>
        Public Sub CheckBoxCellReportsItsNewValue()
            Dim cell As New Cells.FastCheckBoxCell()
            Dim values As New List(Of Integer)
            ' The event reports True as 1 and False as 0.
            AddHandler cell.ValueChanged, Sub(sender, e) values.Add(e.Value)
            cell.Value = True
            cell.Value = False
            Assert.Equal({1, 0}, values)
        End Sub
    End Class
End Namespace
