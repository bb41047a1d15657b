' A user control lets the user pick one of the programmers that BxUsbDeviceManager currently
' holds, and shows that programmer's name, serial number and firmware in a combo box. The
' constructor registers the control for language changes and device manager notifications, then
' runs UpdateSelection. UpdateSelection also runs on each Notify: it drops a selection whose
' device is gone, falls back to the first device, rebuilds the list and marks the chosen item
' again. Each real change to SelectedBxProgrammer refreshes the text and raises
' ProgrammerSelectionChanged. The shared LanguageChangeButtonResize places a button at the right
' edge of its parent, and ChooseSerials uses it too.
Option Strict Off

Imports System.Collections.ObjectModel
Imports Bridalio.Hardware
Imports Bridalio.Localizer
Imports Bridalio.Windows
Imports Bridalio.Windows.Forms

Namespace Hardware
Public Class ChooseProgrammer
    Implements Localizer.ILanguageObserver
    Implements [Shared].iObserver

    ''' <summary>
    ''' Raised only from the SelectedBxProgrammer setter, and only when the reference changes; the
    ''' programmer argument can be Nothing.
    ''' </summary>
    Public Event ProgrammerSelectionChanged(ByVal sender As Object, ByVal BxProgrammer As BXProgrammer)
    Private Shared mObservers As New Collection(Of [Shared].iObserver)

    ''' <summary>
    ''' Nothing means no programmer is chosen; the click handler and ValidateSelection read this
    ''' field directly rather than the property.
    ''' </summary>
    Private mSelectedBxProgrammer As BXProgrammer
    Private mInUseLock As Boolean = False

    Public Sub New()
        InitializeComponent()

        Localizer.StringProvider.AddLanguageObserver(Me)
        BxUsbDeviceManager.Singleton.Observers.Add(Me)
        ' Running UpdateSelection here lets the control start with the first connected programmer
        ' selected, if there is one.
        UpdateSelection()
    End Sub

    '###########################################################
    '#   Choose Programmer
    '###########################################################

    Public Property SelectedBxProgrammer() As BXProgrammer
        Get
            Return mSelectedBxProgrammer
        End Get

        Set(ByVal Value As BXProgrammer)
            ' The guard compares references, so assigning the object already held does nothing. If
            ' the combo raises SelectedIndexChanged when ShowSelectedProgrammerInList sets the
            ' index, the handler assigns the same object again and this guard ends the round trip.
            If mSelectedBxProgrammer IsNot Value Then
                mSelectedBxProgrammer = Value
                ' LanguageChanged is reused here only to rerun RefreshDisplay, so the title and
                ' text show the new programmer.
                LanguageChanged(Me)
                RaiseEvent ProgrammerSelectionChanged(Me, mSelectedBxProgrammer)

                ShowSelectedProgrammerInList()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Matches items by reference to the Tag. Index advances only past BxRibbonButtonComboBoxItem
    ''' entries. With items A, B and C and B selected, index 1 is chosen; with no match the combo is
    ''' left unchanged.
    ''' </summary>
    Private Sub ShowSelectedProgrammerInList()
        Dim index As Integer = 0

        For Each Item In Me.BxGdiCombobox1.ComboboxItems
            If Not TypeOf Item Is Forms.RibbonStyle.BxRibbonButtonComboBoxItem Then Continue For
            If CType(Item, Forms.RibbonStyle.BxRibbonButtonComboBoxItem).Tag Is mSelectedBxProgrammer Then
                If Me.BxGdiCombobox1.ComboboxItems.Count < index Then Exit For
                Me.BxGdiCombobox1.SelectedIndex = index
                Exit For
            End If
            index += 1
        Next
    End Sub

    ' Eine änderung der Programmenzahl soll so behandelt werden wie, wenn ein
    ' anderers Gerät ausgewählt wurde.
    Private Sub Notify(ByVal sender As Object) Implements [Shared].iObserver.Notify
        UpdateSelection()
    End Sub

    ' UpdateSelection enthält den Code den der Konstruktor und der Observer aufrufen
    ' damit sie nicht doppelt programmiert und getestet werden muss.
    Private Sub UpdateSelection()
        ' If A was selected and A is unplugged while B remains, the selection becomes Nothing and
        ' then B, so ProgrammerSelectionChanged fires twice.
        If SelectedBxProgrammer IsNot Nothing AndAlso _
        Not BxUsbDeviceManager.Singleton.ContainsProgrammer(SelectedBxProgrammer) Then
            SelectedBxProgrammer = Nothing
            RefreshDisplay()
        End If
        If SelectedBxProgrammer Is Nothing Then
            If BxUsbDeviceManager.Singleton.Count > 0 Then
                SelectedBxProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(0)
            End If
        End If
        ' The list is rebuilt only after the selection has settled, so the rebuilt list can mark
        ' that selection.
        FillComboBoxWithActiveProgrammers()
        ' The rebuilt list has no item chosen, so the settled selection is shown again.
        ShowSelectedProgrammerInList()
    End Sub

    Public Property RefreshButtonVisible() As Boolean
        Get
            Return Me.RefreshButton.Visible
        End Get

        Set(ByVal value As Boolean)
            Me.RefreshButton.Visible = value
            ' The text area padding depends on whether the button is visible, so the display is
            ' recalculated.
            RefreshDisplay()
        End Set
    End Property

    Public Sub HoverEnterInit()
        BxGdiCombobox1.AddObjektState(Forms.BxState.Hot)
    End Sub

    Public Sub HoverLeaveStart()
        BxGdiCombobox1.RemoveObjectState(Forms.BxState.Hot)
    End Sub

    Private Sub ProgrammerSelected(ByVal BxRibbonButtonComboBoxItem As Forms.RibbonStyle.BxRibbonButtonComboBoxItem)
        If BxRibbonButtonComboBoxItem.Tag IsNot Nothing Then
            SelectedBxProgrammer = CType(BxRibbonButtonComboBoxItem.Tag, BXProgrammer)
        Else
            SelectedBxProgrammer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Each item's Tag holds the programmer object, which SelectedIndexChanged and
    ''' ShowSelectedProgrammerInList rely on. Nothing entries are skipped, so item positions can
    ''' differ from collection indices. A device "X" with serial "1234567" appears as "X (" +
    ''' abbreviation + "1234567)".
    ''' </summary>
    Public Sub FillComboBoxWithActiveProgrammers()
        BxGdiCombobox1.ComboboxItems.Clear()
        If BxUsbDeviceManager.Singleton.Count > 0 Then
            Dim Text As String
            For i As Integer = 0 To BxUsbDeviceManager.Singleton.Count - 1
                Dim programmer As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(i)
                If programmer Is Nothing Then Continue For
                Text = programmer.DeviceName & " (" & _
                    StringProvider.Strings.Chip.SerialNumbers.SerialNumberAbbreviation & programmer.SerialNumber & ")"
                Dim item As New Forms.RibbonStyle.BxRibbonButtonComboBoxItem("", Text, 0, programmer, False)
                BxGdiCombobox1.ComboboxItems.Add(item)
            Next i
        Else
            BxGdiCombobox1.Text = StringProvider.Strings.Programmer.NoBridalioProgrammerDetected
        End If
    End Sub

    ''' <summary>
    ''' The device list is rescanned first, then the programmer's own ShowProgrammer runs, or driver
    ''' hints are shown when nothing is selected.
    ''' </summary>
    Private Sub btnChooseProgrammer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BxGdiCombobox1.ButtonClicked
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        If mSelectedBxProgrammer IsNot Nothing Then
            mSelectedBxProgrammer.ShowProgrammer()
        Else
            BxMsgBox.ShowDialog(StringProvider.Strings.Programmer.NoBridalioProgrammerDetected & Environment.NewLine & _
                Environment.NewLine & StringProvider.Strings.Programmer.DriverInstallationHints)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when a programmer is selected. Otherwise it rescans just to pick the
    ''' message: it asks for a choice when devices exist and shows driver hints when none do. It
    ''' returns False in both cases.
    ''' </summary>
    Public Function ValidateSelection() As Boolean
        If mSelectedBxProgrammer Is Nothing Then
            BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
            If BxUsbDeviceManager.Singleton.Count > 0 Then
                BxMsgBox.ShowDialog(StringProvider.Strings.Programmer.PleaseChooseAConnectedProgrammer)
                Return False
            Else
                BxMsgBox.ShowDialog(StringProvider.Strings.Programmer.NoBridalioProgrammerDetected & Environment.NewLine & _
                    Environment.NewLine & StringProvider.Strings.Programmer.DriverInstallationHints)
                Return False
            End If
        Else
            Return True
        End If
    End Function

    Private Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        RefreshDisplay()
    End Sub

    ''' <summary>
    ''' A serial of "0000000" is not shown and leaves a single space. Firmware is appended for every
    ''' series except UsbChipProgrammer. With devices present but none selected, the title is left
    ''' unchanged.
    ''' </summary>
    Private Sub RefreshDisplay()
        If mSelectedBxProgrammer IsNot Nothing Then
            Me.BxGdiCombobox1.Title = mSelectedBxProgrammer.DeviceName
            If mSelectedBxProgrammer.SerialNumber <> "0000000" Then
                Me.BxGdiCombobox1.Text = StringProvider.WithColon( _
                        StringProvider.Strings.Chip.SerialNumbers.SerialNumber) & mSelectedBxProgrammer.SerialNumber & System.Environment.NewLine
            Else
                Me.BxGdiCombobox1.Text = " "
            End If

            If mSelectedBxProgrammer.DeviceSeries <> BxDeviceSeries.UsbChipProgrammer Then
                Me.BxGdiCombobox1.Text &= StringProvider.WithColon( _
                                    StringProvider.Strings.Programmer.Firmware.FirmwareVersion) & mSelectedBxProgrammer.FirmwareVersion
            End If

        ElseIf BxUsbDeviceManager.Singleton.Count = 0 Then
            Me.BxGdiCombobox1.Title = StringProvider.Strings.Programmer.PleaseChooseAConnectedProgrammer
            Me.BxGdiCombobox1.Text = StringProvider.Strings.Programmer.NoBridalioProgrammerDetected
        Else
            Me.BxGdiCombobox1.Text = " "
        End If

        If RefreshButton.Visible Then
            ' Reserves the strip from the refresh button's left edge to the control's right edge.
            ' At width 300 with the button at 170, the right padding is 130.
            Me.BxGdiCombobox1.TextAreaPadding = New System.Windows.Forms.Padding(0, 0, Me.Width - RefreshButton.Left, 0)
        Else
            Me.BxGdiCombobox1.TextAreaPadding = Padding.Empty
        End If
    End Sub

    Public Sub InUseLock(ByVal Lock As Boolean)
        Me.BxGdiCombobox1.Enabled = Not Lock
        Me.RefreshButton.Enabled = Not Lock
    End Sub

    Private Sub RefreshButton_ButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshButton.ButtonClicked
        With BxUsbDeviceManager.Singleton
            .UpdateProgrammerCollection()
            If .Count = 0 Then
                BxMsgBox.ShowDialog(StringProvider.Strings.Programmer.NoBridalioProgrammerDetected & Environment.NewLine & _
                    Environment.NewLine & StringProvider.Strings.Programmer.DriverInstallationHints)
            End If
        End With
    End Sub

    Private Sub RefreshButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshButton.MouseEnter
        BxGdiCombobox1.AddObjektState(Forms.BxState.Hot)
    End Sub

    Private Sub RefreshButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshButton.MouseLeave
        BxGdiCombobox1.RemoveObjectState(Forms.BxState.Hot)
    End Sub

    ''' <summary>
    ''' A negative index clears the selection; any other index takes the programmer from that item's
    ''' Tag.
    ''' </summary>
    Private Sub BxGdiCombobox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BxGdiCombobox1.SelectedIndexChanged
        If BxGdiCombobox1.SelectedIndex < 0 Then
            SelectedBxProgrammer = Nothing
            Return
        End If

        Dim item As Forms.RibbonStyle.BxRibbonButtonComboBoxItem = BxGdiCombobox1.ComboboxItems(BxGdiCombobox1.SelectedIndex)
        SelectedBxProgrammer = CType(item.Tag, BXProgrammer)
    End Sub

    ''' <summary>
    ''' Width is the measured text plus horizontal padding plus 8, with 130 as the minimum. Y is 22,
    ''' height is 23, and the right edge sits 24 px inside the parent's client area. For text 150
    ''' wide with padding 10, the width is 168 and X is the parent's width minus 192. Without a
    ''' parent nothing changes.
    ''' </summary>
    Public Shared Sub LanguageChangeButtonResize(ByVal btn As Forms.BxGdiButton)
        Dim textSize As Size = System.Windows.Forms.TextRenderer.MeasureText(btn.Text, btn.Font)
        textSize.Width += btn.TextAreaPadding.Horizontal
        textSize.Width += 8

        Dim buttonBounds As New Rectangle

        If btn.Parent IsNot Nothing Then
            Dim widthDifference = textSize.Width - 130
            If widthDifference > 0 Then
                ' Verbreiterung des Button nach links ggf. ausserhalb des Kachelbereiches / der Eigenschaftsseite
                buttonBounds.Width = textSize.Width
                buttonBounds.Height = 23
                buttonBounds.Y = 22
                buttonBounds.X = btn.Parent.ClientSize.Width - (buttonBounds.Width + 24)
            Else
                buttonBounds.Y = 22
                buttonBounds.Width = 130
                buttonBounds.Height = 23
                buttonBounds.X = btn.Parent.ClientSize.Width - (buttonBounds.Width + 24)
            End If
            btn.Bounds = buttonBounds

            ' Bei BxComboBoxen wird der Button-Bereich von der Textanzeige entkoppelt!!
            Dim bxCombobox = TryCast(btn, Forms.BxGdiCombobox)
            ' For a combobox, the right padding equals the button width so the text does not run
            ' under the button area.
            If bxCombobox IsNot Nothing Then
                Dim textNotOverlapButonPading = bxCombobox.TextAreaPadding
                textNotOverlapButonPading.Right = btn.Width
                bxCombobox.TextAreaPadding = textNotOverlapButonPading
            End If
        End If
    End Sub

    ''' <summary>
    ''' The button is placed again whenever the combo's size or text, or the button's text, changes.
    ''' </summary>
    Private Sub RefreshButton_TextChanged(sender As Object, e As System.EventArgs) Handles BxGdiCombobox1.SizeChanged, BxGdiCombobox1.TextChanged, RefreshButton.TextChanged
        LanguageChangeButtonResize(Me.RefreshButton)
    End Sub

    Private Sub RefreshButton_ParentChanged(sender As Object, e As System.EventArgs) Handles RefreshButton.ParentChanged
        ' The position is computed from the parent's client width, so a new parent requires
        ' placing the button again.
        LanguageChangeButtonResize(Me.RefreshButton)
    End Sub
End Class
End Namespace
