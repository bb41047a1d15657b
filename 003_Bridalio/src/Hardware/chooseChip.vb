' ChooseChip is a user control for picking the chip variant to work with. The chip can come from
' the chip browser dialog, from the dropdown of last used chips, or from programmer
' auto-identification. Every path ends in SetChipVariant, which stores the ID and name, redraws
' the button, optionally records the chip in the last used list and raises SelectionChanged. Three
' lock flags plus AutoIdentifyButtonEnabled decide which buttons are enabled. RefreshDisplay
' builds the button title from the mode and chip name, and the button text from the adapter label
' and the chip's memory summary read from the database.
Imports Bridalio.Localizer
Imports Bridalio.Database
Imports Bridalio.Windows.Forms
Imports Bridalio.Windows.Forms.RibbonStyle
Imports System.ComponentModel

Namespace Hardware
Public Class ChooseChip
    Implements ILanguageObserver

    ''' <summary>
    ''' Chooses the title prefix in RefreshDisplay: SourceChip and DestinationChip put their
    ''' localized label with a colon before the chip name, and Chip shows the name alone.
    ''' </summary>
    Public Enum ChooseChipModeEnum
        SourceChip
        DestinationChip
        Chip
    End Enum
#Region " Member variables "

    'Attributes
    Private mProgrammer As BXProgrammer
    Private mDb As DBAccess
    ''' <summary>
    ''' Starts invalid, so ValidateSelection fails and RefreshDisplay shows the choose-a-chip prompt
    ''' until a variant is set.
    ''' </summary>
    Private mChipVariantID As Integer = BxConst.InvalidChipVariantID
    Private mChipVariantName As String = ""
    Private ChooseChipMode As ChooseChipModeEnum = ChooseChipModeEnum.Chip
    Private mAutoIdentifyButtonEnabled As Boolean = True

    ''' <summary>
    ''' If any of the three locks is set, both buttons are disabled; the programmer specific lock
    ''' also replaces the title in RefreshDisplay.
    ''' </summary>
    Private mOperatorLock As Boolean = False
    Private mInUseLock As Boolean = False
    Private mProgrammerSpecificLock As Boolean = False

#End Region

#Region " Constructor "

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        mDb = DBAccess.GetInstance(DataBaseEnum.ChipDb)
        ' Registers this control so LanguageChanged runs on a language switch and re-sets the
        ' localized texts.
        StringProvider.AddLanguageObserver(Me)

        Dim lastUsedChipPart As String = Hardware.LastUsed.LastUsedChips.GetInstance.GetLastUsedString()
        If Not lastUsedChipPart Is Nothing Then
            ' Restores the last used chip with insertIntoLastUsed False, because it already comes
            ' from that list. The stored ID starts invalid, so this differs and SelectionChanged
            ' is raised during construction.
            SetChipVariant(Hardware.LastUsed.LastUsedChips.GetInstance.GetLastUsedID(), lastUsedChipPart, False)
        End If
        UpdateComboBoxContent()
    End Sub

#End Region

#Region " Properties "

    'Programmer to which chip shall be chosen 
    Public Property Programmer() As BXProgrammer
        Get
            Return mProgrammer
        End Get
        Set(ByVal value As BXProgrammer)
            mProgrammer = value
            ' The adapter line in the button text depends on the programmer, so the display is
            ' rebuilt whenever it changes.
            UpdateComboBoxContent()
            RefreshDisplay()
        End Set
    End Property

    ''' <summary>
    ''' Despite its name, this sets the mode, and calling LanguageChanged rebuilds the title with
    ''' the new prefix.
    ''' </summary>
    Public Property HeaderText() As ChooseChipModeEnum
        Get
            Return ChooseChipMode
        End Get
        Set(ByVal value As ChooseChipModeEnum)
            ChooseChipMode = value
            LanguageChanged(Me)
        End Set
    End Property

    'Selected ChipVariantID
    Public ReadOnly Property ChipVariantID() As Integer
        Get
            Return mChipVariantID
        End Get
    End Property

    Public ReadOnly Property ChipVariantName() As String
        Get
            Return mChipVariantName
        End Get
    End Property

#End Region

#Region " Events "

    'Called when the selected chip variant has changed
    Public Event SelectionChanged(ByVal sender As Object)

#End Region

#Region " Methods "

    Public Sub SetChipVariant(ByVal chipVariantID As Integer, ByVal chipVariantName As String, ByVal insertIntoLastUsed As Boolean)
        ' Acts only on a change: the same ID and name give no redraw, no last used entry and no
        ' event.
        If chipVariantID <> mChipVariantID OrElse chipVariantName <> mChipVariantName Then
            'update member variables
            mChipVariantID = chipVariantID
            Dim sql As String
            ' With a valid ID but no name, the name is looked up as manufacturer name, a space,
            ' then the chip's pre-token joined directly to its name (|| concatenates in SQL). For
            ' example, pre-token "AB" and name "123" give "<manufacturer> AB123". An ID of zero or
            ' less keeps the empty name.
            If chipVariantID > 0 AndAlso chipVariantName = "" Then
                sql = "SELECT m.Name || ' ' || c.NamePreToken || cn.Name "
                sql += " FROM Chip c, ChipName cn, ChipVariant cv, Manufacturer m"
                sql += " WHERE c.ChipID = cn.ChipID"
                sql += "   AND c.ChipID = cv.ChipID"
                sql += "   AND c.ManufacturerID = m.ManufacturerID"
                sql += "   AND cv.ChipVariantID = " & chipVariantID
                chipVariantName = mDb.GetDataString(sql, False)
            End If
            mChipVariantName = chipVariantName

            'update display control
            RefreshDisplay()

            'insert into last used list
            If insertIntoLastUsed AndAlso mChipVariantName <> "" Then
                Hardware.LastUsed.LastUsedChips.GetInstance.SetIntoLastUsed(mChipVariantID, mChipVariantName)
            End If

            'raise event
            RaiseEvent SelectionChanged(Me)
        End If
    End Sub

    Public Sub HoverEnterInit()
        Me.btnChooseChip.AddObjektState(BxState.Hot)
    End Sub

    Public Sub HoverLeaveStart()
        Me.btnChooseChip.RemoveObjectState(BxState.Hot)
    End Sub

    Public Property AutoIdentifyButtonVisible() As Boolean
        Get
            Return btnAutoIdentify.Visible
        End Get
        Set(ByVal value As Boolean)
            btnAutoIdentify.Visible = value
        End Set
    End Property

    Private Sub B_AutoIdentify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoIdentify.ButtonClicked
        If (mOperatorLock) Then
            BxMsgBox.ShowDialog(Strings.Security.OperatorMode.ErrorOperatorModeIsOn)
        Else
            AutoIdentifyChip()
        End If
    End Sub

    ''' <summary>
    ''' Performs a chip auto-identify (for connected programmer)
    ''' </summary>
    ''' <returns>Selected ChipVariantID</returns>
    Friend Function AutoIdentifyChip() As Integer
        'set wait cursor (may last some seconds...)
        Cursor = Cursors.WaitCursor
        ' Finally restores the default cursor even if auto-identification throws.
        Try
            'check if there is a connected programmer available
            If Not Programmer Is Nothing Then
                ' Returns the programmer's current ChipVariantId whether or not identification
                ' succeeded; only on success is the selection changed.
                If (Programmer.AutoIdentifyChip()) Then
                    SetChipVariant(Programmer.ChipVariantId, Programmer.ChipVariantName, True)
                End If
                Return Programmer.ChipVariantId
            Else
                BxMsgBox.ShowDialog(Strings.Programmer.PleaseChooseAConnectedProgrammer)
                Return BxConst.InvalidChipVariantID
            End If
        Finally
            'set default cursor to be sure it was set to wait cursor again
            Cursor = Cursors.Default
        End Try
    End Function
    Private Sub btnChooseChip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChooseChip.ButtonClicked
        If (mOperatorLock) Then
            BxMsgBox.ShowDialog(Strings.Security.OperatorMode.ErrorOperatorModeIsOn)
        Else
            ' The browser is a shared instance, so its programmer filter is set again before every
            ' UpdateView. Without a programmer it gets -1 and "01.00".
            Dim browser As ChipBrowser = ChipBrowser.GetInstance()

            If Not Me.Programmer Is Nothing Then
                browser.ShowChipsForProgrammerID = Programmer.ProgrammerID
                browser.ShowChipsForProgrammerHardwareVersion = Programmer.HardwareVersion
            Else
                browser.ShowChipsForProgrammerID = -1
                browser.ShowChipsForProgrammerHardwareVersion = "01.00"
            End If
            browser.UpdateView()
            If (browser.ShowDialog() = DialogResult.OK) Then
                'set wait cursor (GUI update may last some seconds...)
                Cursor = Cursors.WaitCursor
                Try
                    ' The browser supplies the full name, so SetChipVariant does no database
                    ' lookup here.
                    SetChipVariant(browser.ChipVariantID, browser.ManufacturerAndChipName, True)
                Finally
                    'set default cursor to be sure it was set to wait cursor again
                    Cursor = Cursors.Default
                End Try
            End If
        End If
    End Sub

    Public Function ValidateSelection() As Boolean
        ' Any ID above InvalidChipVariantID counts as chosen; otherwise the user is told to choose
        ' a chip and False is returned.
        If (mChipVariantID > BxConst.InvalidChipVariantID) Then Return True
        BxMsgBox.ShowDialog(Strings.Chip.Process.PleaseChooseAChip)
        Return False
    End Function

    Public Property AutoIdentifyButtonEnabled() As Boolean
        Get
            Return mAutoIdentifyButtonEnabled
        End Get
        Set(ByVal value As Boolean)
            mAutoIdentifyButtonEnabled = value
            ' Stores the request but enables the button only when no lock is set. For example,
            ' setting True while InUseLock is active keeps it disabled, and UpdateLock applies the
            ' stored value once the locks are cleared.
            If mAutoIdentifyButtonEnabled And Not mOperatorLock And Not mInUseLock And Not mProgrammerSpecificLock Then
                btnAutoIdentify.Enabled = True
            Else
                btnAutoIdentify.Enabled = False
            End If
        End Set
    End Property

    'language changed
    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        'update texts
        btnAutoIdentify.Text = Strings.Chip.Methods.SignatureIdentify.ChipAutoIdentify
        RefreshDisplay()
    End Sub

    'Updates the display. Call this procedure, if you changed the project.
    Private Sub RefreshDisplay()
        ' Guards against calls made before InitializeComponent has created the button, such as
        ' from property setters.
        If Not btnChooseChip Is Nothing Then
            'SetProgrammerSpecificGuiLock
            If mProgrammerSpecificLock Then
                btnChooseChip.Title = Strings.Chip.Production.ChooseChipSeparately
                btnChooseChip.Text = " "
            ElseIf ChipVariantID > BxConst.InvalidChipVariantID Then
                Select Case ChooseChipMode

                    Case ChooseChipModeEnum.SourceChip
                        btnChooseChip.Title = StringProvider.WithColon(Strings.Chip.Common.SourceChip) & mChipVariantName
                    Case ChooseChipModeEnum.DestinationChip
                        btnChooseChip.Title = StringProvider.WithColon(Strings.Chip.Common.DestinationChip) & mChipVariantName

                    Case Else ' ChooseChipModeEnum.Chip
                        btnChooseChip.Title = mChipVariantName
                End Select
                btnChooseChip.Text = ""
                Dim sAdapterName As String = ""
                Dim sAdapter As String = ""

                ' The adapter line is shown only when a programmer is set and its adapter name,
                ' compared case-insensitively, is not "no adapter required". The memory summary is
                ' then appended, so the text is the adapter line and newline followed by the
                ' memories.
                If Not Programmer Is Nothing Then
                    sAdapterName = BxProgrammerUtilities.GetAdapterNameForChip(Programmer.ProgrammerID, ChipVariantID)

                    'Bugfix for 9196: Kein Adapter als Adapter anzeigen.
                    If sAdapterName.ToLower() <> "no adapter required" Then
                        sAdapter = StringProvider.WithColon(Strings.Chip.Adapter.AdapterLabel)
                        sAdapter &= sAdapterName & Environment.NewLine
                        btnChooseChip.Text = sAdapter
                    End If


                End If

                'show chip memories
                btnChooseChip.Text &= mDb.GetChipMemoriesAndByteString(ChipVariantID)

            Else
                btnChooseChip.Title = Strings.Chip.Process.PleaseChooseAChip
                btnChooseChip.Text = " "
            End If

            btnChooseChip.TextAreaPadding = New Padding(0, 0, 160, 0)

        End If
    End Sub

    Public Sub OperatorLock(ByVal Lock As Boolean)
        mOperatorLock = Lock
        UpdateLock()
    End Sub

    Public Sub InUseLock(ByVal Lock As Boolean)
        mInUseLock = Lock
        UpdateLock()
    End Sub

    ''' <summary>
    ''' Unlike the other locks, this one also changes the title, so the display is redrawn.
    ''' </summary>
    Public Sub ProgrammerSpecificLock(ByVal Lock As Boolean)
        mProgrammerSpecificLock = Lock
        UpdateLock()
        RefreshDisplay()
    End Sub

    Private Sub UpdateLock()
        If Not mOperatorLock And Not mInUseLock And Not mProgrammerSpecificLock Then
            btnChooseChip.Enabled = True
            ' Reads the stored request, so a button disabled through AutoIdentifyButtonEnabled
            ' stays disabled after the locks are released.
            btnAutoIdentify.Enabled = AutoIdentifyButtonEnabled
        Else
            btnChooseChip.Enabled = False
            btnAutoIdentify.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Keeps the choose button in its Hot state while the pointer is over the auto-identify button,
    ''' until MouseLeave removes it.
    ''' </summary>
    Private Sub btnAutoIdentify_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoIdentify.MouseEnter
        Me.btnChooseChip.AddObjektState(BxState.Hot)
    End Sub

    Private Sub btnAutoIdentify_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoIdentify.MouseHover
        Me.btnChooseChip.AddObjektState(BxState.Hot)
    End Sub

    Private Sub btnAutoIdentify_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoIdentify.MouseLeave
        Me.btnChooseChip.RemoveObjectState(BxState.Hot)
    End Sub

    Private Sub btnChooseChip_BeforeOpeningDropDown(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles btnChooseChip.BeforeOpeningDropDown
        ' Rebuilding before the dropdown opens shows last used entries added since the last fill.
        UpdateComboBoxContent()
    End Sub

    Public Sub UpdateComboBoxContent()
        Dim values() As Integer = Hardware.LastUsed.LastUsedChips.GetInstance().GetLastUsedIDs()
        Dim texts() As String = Hardware.LastUsed.LastUsedChips.GetInstance().GetLastUsedStrings()

        If Not btnChooseChip Is Nothing Then
            btnChooseChip.ComboboxItems.Clear()
            ' Clearing the selection first leaves no stale index pointing into the new items. IDs
            ' and texts are parallel arrays read by the same index, so the texts must have at
            ' least as many entries as the IDs.
            btnChooseChip.SelectedIndex = -1

            For ix As Integer = 0 To values.GetUpperBound(0)
                Dim elem As BxRibbonButtonComboBoxItem = New BxRibbonButtonComboBoxItem("", texts(ix), values(ix), Nothing, False)
                If Not elem Is Nothing Then
                    btnChooseChip.ComboboxItems.Add(elem)
                End If
            Next
        End If

    End Sub

    Private Sub btnChooseChip_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChooseChip.SelectedIndexChanged
        'set wait cursor (GUI update may last some seconds...)
        Cursor = Cursors.WaitCursor
        Try
            ' Index -1, as set while the list is refilled, selects nothing.
            If Me.btnChooseChip.SelectedIndex >= 0 Then
                Dim item As BxRibbonButtonComboBoxItem = CType(Me.btnChooseChip.ComboboxItems(Me.btnChooseChip.SelectedIndex), BxRibbonButtonComboBoxItem)
                SetChipVariant(item.ID, item.Text, True)
            End If

        Finally
            'set default cursor to be sure it was set to wait cursor again
            Cursor = Cursors.Default
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Despite its name, this also runs when the button's parent changes and when the choose button
    ''' is resized, so the auto-identify button is resized to fit its current text.
    ''' </summary>
    Private Sub btnAutoIdentify_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAutoIdentify.TextChanged, btnAutoIdentify.ParentChanged, btnChooseChip.SizeChanged
        ChooseProgrammer.LanguageChangeButtonResize(btnAutoIdentify)
    End Sub
End Class
End Namespace
