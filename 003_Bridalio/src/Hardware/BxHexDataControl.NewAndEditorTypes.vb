' Hosts the hex data documents of a programmer UI as tabs and keeps the toolbar, the checksum menu
' and the left and right editor views in step with whichever tab is selected. The private
' constructor builds the tab control that everything else reads. The public constructor chains to
' it, then wires the read and write step buttons, chooses a chip and registers as a language
' observer and a USB device observer. ActiveHexDataDocument is the hub: reading it resolves the
' selected tab to its document, and setting it selects that tab and pushes the document into the
' button states, the tuner control, the data edit control and the checksum calculation.
#Region "Imports"

Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Rebar
Imports Bridalio.Database
Imports Bridalio.Devices
Imports Bridalio.Devices.CrossPoint
Imports Bridalio.Hardware.Communication
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Usb
Imports Bridalio.Windows.Forms

#End Region

Namespace Hardware
Partial Public Class BxHexDataControl
    Inherits System.Windows.Forms.UserControl
    Implements ILanguageObserver
    Implements IJobQueueEventObserver
    Implements iObserver

#Region "Eventhandler"
    ''' <summary>
    ''' Tab control whose selected tab's first child is treated as the active document;
    ''' ActiveHexDataDocument dereferences it without a null check, so it must exist before any
    ''' document access.
    ''' </summary>
    Dim WithEvents myDocumentTabControl As BxWinFormsTabcontrol
#End Region

#Region "Properties"

    ''' <summary>
    ''' Backing field of EngineTunerControl; the ActiveHexDataDocument setter hands it the new
    ''' document when it is set.
    ''' </summary>
    Private WithEvents myEngineTunerControl As BxEngineTunerControl

    ''' <summary>
    ''' Informs the Hexdatacontrol about a change of data. Needed for making the logic in this control work
    ''' if the linked TunerControl is the part which changed the data.
    ''' </summary>
    Public Property EngineTunerControl() As BxEngineTunerControl
        Get
            Return Me.myEngineTunerControl
        End Get
        Set(ByVal value As BxEngineTunerControl)
            ' Identity check, so assigning the same instance again does nothing.
            If Me.myEngineTunerControl Is value Then
                Return
            End If
            ' Assigning a WithEvents field detaches its Handles-clause handlers from the old
            ' control and attaches them to the new one.
            Me.myEngineTunerControl = value
        End Set
    End Property

    ''' <summary>
    ''' When not Nothing, it receives every document passed to the ActiveHexDataDocument setter.
    ''' </summary>
    Public WithEvents DataEditControl As BxHexDataEdit
    ''' <summary>
    ''' Field initializers run before the constructor body, so both timers exist by the time any
    ''' constructor code runs.
    ''' </summary>
    Private WithEvents mChecksumInWorkTimer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer
    Private WithEvents mCalculateChecksumLaterTimer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer

    ''' <summary>
    ''' Creates the tab control with close buttons and fills DocumentsPanel with it.
    ''' </summary>
    Private Sub InitializeWindowsDockingManger()
        Dim mTabbedDocumentForm As New BxWinFormsTabcontrol
        mTabbedDocumentForm.ShowCloseButton = True
        mTabbedDocumentForm.Dock = DockStyle.Fill
        ' Stored in the field before it is added to the panel, so the field is already set when
        ' the panel takes the control.
        Me.myDocumentTabControl = mTabbedDocumentForm
        Me.DocumentsPanel.Controls.Add(mTabbedDocumentForm)
    End Sub

    ''' <summary>
    ''' Standard constructor. If the data is missing, this constructor should not be used
    ''' </summary>
    Private Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Both 3D dimension inputs get the system window text color.
        Chart3DDimensionX.ForeColor = System.Drawing.SystemColors.WindowText
        Chart3DDimensionY.ForeColor = System.Drawing.SystemColors.WindowText

        ' Runs in the private constructor so the public one, whose property setters read
        ' ActiveHexDataDocument, finds the tab control already there.
        Me.InitializeWindowsDockingManger()

        ' Code would be too large for the usual MaximumSize (268 int).
        ' Replacing the default status label by an label we can adjust to a bigger space 'myStateStatusLabel
        ResizeStatusLabelReplacement()
    End Sub

    ''' <summary>
    ''' Me.New must be the first statement; it runs InitializeComponent and creates the tab control
    ''' before anything below uses them.
    ''' </summary>
    Public Sub New(ByVal softwareProduct As BxSoftwareProduct)
        Me.New
        ' Opens the chip database before UpdateControls runs.
        mDb = DBAccess.GetInstance(DataBaseEnum.ChipDb)
        UpdateControls()
        ' The setter acts only if the value differs from the current one; with no tab yet,
        ' ActiveHexDataDocument returns Nothing and the HexEditor view mode is applied.
        Me.BxSoftwareProduct = softwareProduct
        ' Both dimensions start at 16, which lies inside the 1 to 64 range set just below.
        Chart3DDimensionX.Value = 16
        Chart3DDimensionY.Value = 16

        Chart3DDimensionY.HostedNumberbox.Minimum = 1
        Chart3DDimensionY.HostedNumberbox.Maximum = 64UL
        Chart3DDimensionX.HostedNumberbox.Maximum = 64UL
        Chart3DDimensionX.HostedNumberbox.Minimum = 1

        ' If exactly one programmer is connected and none is selected, it becomes the selected
        ' programmer.
        TestAndRefreshProgrammerSelection()

        ' The test and debug menu is shown only when the global programmer settings allow it.
        TestAndDebugMenu.Visible = GlobalProgrammerSettings.AllowTestAndDebugFeatures()

        ' All eleven step buttons, eight for writing and three for reading, share the one handler
        ' UserSelectAutomatedProcessSteps.
        AddHandler Me.WriteJobVerifySignatureButton.Click, AddressOf UserSelectAutomatedProcessSteps
        AddHandler Me.WriteJobRemoveProtectionBitsButton.Click, AddressOf UserSelectAutomatedProcessSteps
        AddHandler Me.WriteJobEraseButton.Click, AddressOf UserSelectAutomatedProcessSteps
        AddHandler Me.WriteJobEmptyCheckButton.Click, AddressOf UserSelectAutomatedProcessSteps
        AddHandler Me.WriteJobProgramButton.Click, AddressOf UserSelectAutomatedProcessSteps
        AddHandler Me.WriteJobVerifyDataButton.Click, AddressOf UserSelectAutomatedProcessSteps
        AddHandler Me.WriteJobSetProtectionBits.Click, AddressOf UserSelectAutomatedProcessSteps
        AddHandler Me.WriteJobVerifyChipOptions.Click, AddressOf UserSelectAutomatedProcessSteps

        AddHandler Me.ReadJobVerifySignatureButton.Click, AddressOf UserSelectAutomatedProcessSteps
        AddHandler Me.ReadJobReadChipButton.Click, AddressOf UserSelectAutomatedProcessSteps
        AddHandler Me.ReadJobVerifyDataButton.Click, AddressOf UserSelectAutomatedProcessSteps

        ' Each of the eleven step buttons starts with the Boolean True in its Tag.
        Me.WriteJobVerifySignatureButton.Tag = True
        Me.WriteJobRemoveProtectionBitsButton.Tag = True
        Me.WriteJobEraseButton.Tag = True
        Me.WriteJobEmptyCheckButton.Tag = True
        Me.WriteJobProgramButton.Tag = True
        Me.WriteJobVerifyDataButton.Tag = True
        Me.WriteJobSetProtectionBits.Tag = True
        Me.WriteJobVerifyChipOptions.Tag = True

        Me.ReadJobVerifySignatureButton.Tag = True
        Me.ReadJobReadChipButton.Tag = True
        Me.ReadJobVerifyDataButton.Tag = True

        ' Runs the chip selection once, with this control as sender and empty event arguments.
        Me.ChooseChip(Me, EventArgs.Empty)
        ' The control implements ILanguageObserver and iObserver, and registers here for both
        ' notifications.
        StringProvider.AddLanguageObserver(Me)
        BxUsbDeviceManager.Singleton.Observers.Add(Me)

        ' Both process dropdowns share one closing handler that keeps the menu open when an item
        ' is clicked, so the user can toggle several steps in one visit.
        AddHandler ReadProcessButton.DropDown.Closing, AddressOf ReadProcessButtonLostFocus
        AddHandler ProgramProcessButton.DropDown.Closing, AddressOf ReadProcessButtonLostFocus

        ' Tab context menu gets a renderer themed as BxSoftware.ProgExpress.
        Dim mToolStripRenderer As New BxToolStripRenderer()
        mToolStripRenderer.Theme = Bridalio.Windows.Forms.BxSoftware.ProgExpress
        Me.TabContextMenuStrip.Renderer = mToolStripRenderer

        ' Code would be too large for the usual MaximumSize (268 int).
        ' Replacing the default status label by an label we can adjust to a bigger space 'myStateStatusLabel
        ResizeStatusLabelReplacement()
    End Sub

    ''' <summary>
    ''' Cancels closing only for ItemClicked; a click outside or another close reason still closes
    ''' the dropdown.
    ''' </summary>
    Private Sub ReadProcessButtonLostFocus(ByVal aSender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs)
        If e.CloseReason = ToolStripDropDownCloseReason.ItemClicked Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Timer1 starts only after the window handle exists, not in the constructor.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        Me.Timer1.Start()
    End Sub

    ''' <summary>
    ''' Returns the stored programmer without rechecking it; TestAndRefreshProgrammerSelection does
    ''' the revalidation.
    ''' </summary>
    Private ReadOnly Property SelectedProgrammer() As BXProgrammer
        Get
            Return mSelectedProgrammer
        End Get
    End Property

    ''' <summary>
    ''' First drops the selected programmer if it is idle and no longer valid, then auto-selects
    ''' when exactly one device is connected, and returns whether a programmer is now selected.
    ''' </summary>
    Private Function TestAndRefreshProgrammerSelection() As Boolean
        If mSelectedProgrammer IsNot Nothing Then
            Dim mStatus As BxProgrammerJob = mSelectedProgrammer.CurrentProgrammerJob
            ' Only a programmer in None or WaitingForReconnect is tested; one busy with another
            ' job keeps its selection even if unplugged.
            If mStatus = BxProgrammerJob.None OrElse mStatus = BxProgrammerJob.WaitingForReconnect Then
                If Not mSelectedProgrammer.TestIfDeviceIsStillValid Then
                    ' Selektierter Programmer wurde abgezogen.
                    mSelectedProgrammer = Nothing
                End If
            End If
        End If

        ' With zero or two or more devices connected, no automatic choice is made and the
        ' selection stays Nothing.
        If mSelectedProgrammer Is Nothing AndAlso BxUsbDeviceManager.Singleton.Count = 1 Then
            mSelectedProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(0)
        End If

        Return mSelectedProgrammer IsNot Nothing
    End Function

    ''' <summary>
    ''' The recent chips button copies the chip browser tooltip, and the view starts in HexEditor
    ''' mode.
    ''' </summary>
    Private Sub BxHexDataControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ChooseChipButton.ToolTipText = StringProvider.Strings.Chip.Browser.ChipBrowser
        RecentChipsButton.ToolTipText = ChooseChipButton.ToolTipText
        Me.HexDataViewMode(BxTunerViewMode.HexEditor)
    End Sub

#End Region

#Region "Membervariables"

    ''' <summary>
    ''' Holds BxConst.InvalidChipVariantID until a chip variant is assigned.
    ''' </summary>
    Private mChipVariantID As Integer = BxConst.InvalidChipVariantID

#End Region

#Region "Functions/Methods"

#Region "Properties"

    ''' <summary>
    ''' Changing the product reapplies the active document's view mode, or HexEditor when there is
    ''' no document, then refreshes the buttons; setting the same value does nothing.
    ''' </summary>
    Public Property BxSoftwareProduct() As BxSoftwareProduct
        Get
            Return mBxSoftwareProduct
        End Get
        Set(ByVal value As BxSoftwareProduct)
            If value <> mBxSoftwareProduct Then
                mBxSoftwareProduct = value
                If ActiveHexDataDocument IsNot Nothing Then
                    Me.HexDataViewMode(ActiveHexDataDocument.HexDataViewMode)
                Else
                    Me.HexDataViewMode(BxTunerViewMode.HexEditor)
                End If
                UpdateButtonProperties()
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Makes the seven checksum menu items behave like radio buttons: every item except the passed
    ''' one is unchecked, then the passed one is checked, so it must not be Nothing.
    ''' </summary>
    Private Sub SetChecksumButton(ByVal checksumButton As ToolStripMenuItem)
        If checksumButton IsNot ChecksumSumButton Then ChecksumSumButton.Checked = False
        If checksumButton IsNot ChecksumMD5Button Then ChecksumMD5Button.Checked = False
        If checksumButton IsNot ChecksumSha1Button Then ChecksumSha1Button.Checked = False
        If checksumButton IsNot ChecksumCRC32Button Then ChecksumCRC32Button.Checked = False
        If checksumButton IsNot ChecksumEPT1CRC16Button Then ChecksumEPT1CRC16Button.Checked = False
        If checksumButton IsNot ChecksumOffButton Then ChecksumOffButton.Checked = False
        If checksumButton IsNot ChecksumSum32Button Then ChecksumSum32Button.Checked = False
        checksumButton.Checked = True
    End Sub

    ''' <summary>
    ''' DirectCast throws if the sender is not a ToolStripMenuItem; the recalculation runs only
    ''' after the new choice is checked.
    ''' </summary>
    Private Sub ChecksumButton(ByVal sender As Object)
        SetChecksumButton(DirectCast(sender, ToolStripMenuItem))
        TriggerChecksumCalc()
    End Sub

    ''' <summary>
    ''' Any document change reaching this handler starts a new checksum calculation.
    ''' </summary>
    Private Sub DocumentUpdateChecksums(ByVal sender As Object, ByVal e As EventArgs)
        TriggerChecksumCalc()
    End Sub

    ''' <summary>
    ''' Sets the left view type from the clicked item, reapplies the original-data choice from
    ''' LeftOriginalValuesButton2, then refreshes the type buttons; without a document nothing
    ''' changes.
    ''' </summary>
    Private Sub LeftEditorTypeButton(ByVal sender As Object)
        If ActiveHexDataDocument IsNot Nothing Then
            ActiveHexDataDocument.HexEditor.LeftEditorType = GetButtonEditorType(CType(sender, ToolStripMenuItem))
            ActiveHexDataDocument.HexEditor.LeftEditor.ShowOriginalData = LeftOriginalValuesButton2.Checked
            UpdateEditorTypeButtons()
        End If
    End Sub

    ''' <summary>
    ''' Left and right items map to the same view type, for example RightBarsButton2 gives Bars just
    ''' as LeftBarsButton2 does; any other item, or Nothing, gives None.
    ''' </summary>
    Private Function GetButtonEditorType(ByVal MButton As ToolStripMenuItem) As Bridalio.Windows.Forms.UIViewType
        ' Cascaded if-statements make lines too long and VB.NET has no select-case by condition
        Select Case True
            Case MButton Is LeftHexNumbersButton2, MButton Is RightHexNumbersButton2
                Return Bridalio.Windows.Forms.UIViewType.ByteEdit
            Case MButton Is LeftDecimalNumbersButton2, MButton Is RightDecimalNumbersButton2
                Return Bridalio.Windows.Forms.UIViewType.DecimalEdit
            Case MButton Is LeftTextButton2, MButton Is RightTextButton2
                Return Bridalio.Windows.Forms.UIViewType.TextByte
            Case MButton Is LeftBitNumbersButton2, MButton Is RightBitNumbersButton2
                Return Bridalio.Windows.Forms.UIViewType.Bit
            Case MButton Is LeftTextWordButton2, MButton Is RightTextWordButton2
                Return Bridalio.Windows.Forms.UIViewType.TextWord
            Case MButton Is LeftBarsButton2, MButton Is RightBarsButton2
                Return Bridalio.Windows.Forms.UIViewType.Bars
            Case MButton Is LeftDeltaButton2, MButton Is RightDeltaButton2
                Return Bridalio.Windows.Forms.UIViewType.Delta
            Case MButton Is LeftDeltaPercentButton2, MButton Is RightDeltaPercentButton2
                Return Bridalio.Windows.Forms.UIViewType.Procent
            Case Else
                Return Bridalio.Windows.Forms.UIViewType.None
        End Select
    End Function

    ''' <summary>
    ''' Hover preview: TryCast turns a non-menu sender into Nothing, which maps to None; the type
    ''' buttons are not refreshed here.
    ''' </summary>
    Private Sub LeftEditorTypePreview(ByVal sender As Object, ByVal e As EventArgs)
        SetLeftEditorType(TryCast(sender, ToolStripMenuItem))
    End Sub

    Private Sub SetLeftEditorType(ByVal MButton As ToolStripMenuItem)
        If ActiveHexDataDocument IsNot Nothing Then
            ActiveHexDataDocument.HexEditor.LeftEditorType = GetButtonEditorType(MButton)
        End If
    End Sub

    Private Sub RightEditorTypePreview(ByVal sender As Object, ByVal e As EventArgs)
        SetRightEditorType(TryCast(sender, ToolStripMenuItem))
    End Sub

    Private Sub SetRightEditorType(ByVal MButton As ToolStripMenuItem)
        If ActiveHexDataDocument IsNot Nothing Then
            ActiveHexDataDocument.HexEditor.RightEditorType = GetButtonEditorType(MButton)
        End If
    End Sub

    ''' <summary>
    ''' Keeps each side's actual and original items mutually exclusive and their two menu copies in
    ''' sync, then passes the choice to that side's editor; any other sender changes nothing.
    ''' </summary>
    Private Sub EditorShowButton(ByVal sender As Object)
        Select Case True
            Case sender Is LeftActualValuesButton2
                LeftActualValuesButton2.Checked = True
                LeftCurrentValuesButton.Checked = True
                LeftOriginalValuesButton2.Checked = False
                LeftOriginalValuesButton.Checked = False

                If ActiveHexDataDocument IsNot Nothing Then
                    ActiveHexDataDocument.HexEditor.LeftEditor.ShowOriginalData = _
                        LeftOriginalValuesButton2.Checked
                End If
            Case sender Is LeftOriginalValuesButton2
                LeftActualValuesButton2.Checked = False
                LeftCurrentValuesButton.Checked = False
                LeftOriginalValuesButton2.Checked = True
                LeftOriginalValuesButton.Checked = True

                If ActiveHexDataDocument IsNot Nothing Then
                    ActiveHexDataDocument.HexEditor.LeftEditor.ShowOriginalData = _
                        LeftOriginalValuesButton2.Checked
                End If
            Case sender Is RightActualValuesButton2
                RightActualValuesButton2.Checked = True
                RightCurrentValuesButton.Checked = True
                RightOriginalValuesButton2.Checked = False
                RightOriginalValuesButton.Checked = False

                If ActiveHexDataDocument IsNot Nothing Then
                    ActiveHexDataDocument.HexEditor.RightEditor.ShowOriginalData = _
                        RightOriginalValuesButton2.Checked
                End If
            Case sender Is RightOriginalValuesButton2
                RightActualValuesButton2.Checked = False
                RightCurrentValuesButton.Checked = False
                RightOriginalValuesButton2.Checked = True
                RightOriginalValuesButton.Checked = True

                If ActiveHexDataDocument IsNot Nothing Then
                    ActiveHexDataDocument.HexEditor.RightEditor.ShowOriginalData = _
                        RightOriginalValuesButton2.Checked
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Right-hand counterpart of LeftEditorTypeButton; ActiveHexEditor resolves to the same
    ''' document's editor.
    ''' </summary>
    Private Sub RightEditorTypeButton(ByVal sender As Object)
        If ActiveHexDataDocument IsNot Nothing Then
            ActiveHexDataDocument.HexEditor.RightEditorType = GetButtonEditorType(CType(sender, ToolStripMenuItem))
            ActiveHexEditor.RightEditor.ShowOriginalData = _
                RightOriginalValuesButton2.Checked

            UpdateEditorTypeButtons()
        End If
    End Sub

    ''' <summary>
    ''' Reads the checked left item in the order listed, so if Hex and Bars were both checked,
    ''' ByteEdit wins; with none checked it throws NotSupportedException.
    ''' </summary>
    Private Function GetLeftEditorTypeSelection() As Bridalio.Windows.Forms.UIViewType
        Select Case True
            Case LeftHexNumbersButton2.Checked
                Return Bridalio.Windows.Forms.UIViewType.ByteEdit
            Case LeftDecimalNumbersButton2.Checked
                Return Bridalio.Windows.Forms.UIViewType.DecimalEdit
            Case LeftTextButton2.Checked
                Return Bridalio.Windows.Forms.UIViewType.TextByte
            Case LeftTextWordButton2.Checked
                Return Bridalio.Windows.Forms.UIViewType.TextWord
            Case LeftBitNumbersButton2.Checked
                Return Bridalio.Windows.Forms.UIViewType.Bit
            Case LeftBarsButton2.Checked
                Return Bridalio.Windows.Forms.UIViewType.Bars
            Case LeftDeltaButton2.Checked
                Return Bridalio.Windows.Forms.UIViewType.Delta
            Case LeftDeltaPercentButton2.Checked
                Return Bridalio.Windows.Forms.UIViewType.Procent
            Case Else
                Throw New NotSupportedException("Unknown Type")
        End Select
    End Function

    ''' <summary>
    ''' Same lookup for the right side, with the same order and the same exception when nothing is
    ''' checked.
    ''' </summary>
    Private Function GetRightEditorTypeSelection() As Bridalio.Windows.Forms.UIViewType
        Select Case True
            Case RightHexNumbersButton2.Checked
                Return Bridalio.Windows.Forms.UIViewType.ByteEdit
            Case RightDecimalNumbersButton2.Checked
                Return Bridalio.Windows.Forms.UIViewType.DecimalEdit
            Case RightTextButton2.Checked
                Return Bridalio.Windows.Forms.UIViewType.TextByte
            Case RightTextWordButton2.Checked
                Return Bridalio.Windows.Forms.UIViewType.TextWord
            Case RightBitNumbersButton2.Checked
                Return Bridalio.Windows.Forms.UIViewType.Bit
            Case RightBarsButton2.Checked
                Return Bridalio.Windows.Forms.UIViewType.Bars
            Case RightDeltaButton2.Checked
                Return Bridalio.Windows.Forms.UIViewType.Delta
            Case RightDeltaPercentButton2.Checked
                Return Bridalio.Windows.Forms.UIViewType.Procent
            Case Else
                Throw New NotSupportedException("Unknown Type")
        End Select
    End Function

    ''' <summary>
    ''' Nothing when no tab is selected, the tab is empty, or its first control is not a
    ''' BxHexDataDocument.
    ''' </summary>
    Private Property ActiveHexDataDocument() As BxHexDataDocument
        Get
            Dim mTabPage As TabPage = Me.myDocumentTabControl.SelectedTab
            If mTabPage Is Nothing _
                OrElse mTabPage.Controls.Count = 0 Then Return Nothing

            Return TryCast(mTabPage.Controls.Item(0), BxHexDataDocument)
        End Get
        Set(ByVal value As BxHexDataDocument)
            ' Selects the tab of the matching document; a document not found among the open ones
            ' leaves the tab selection unchanged.
            If value IsNot Nothing Then
                For Each mDoc As BxHexDataDocument In Me.GetAllHexeditorDocuments
                    If mDoc Is value Then
                        Me.myDocumentTabControl.SelectedTab = DirectCast(mDoc.DockPage, TabPage)
                        Exit For
                    End If
                Next

                Me.UpdateButtonProperties()

                Dim mHexEditor As BxHexeditor = value.HexEditor
                If value IsNot Nothing Then
                    Me.UpdateButtonProperties()

                    ' The actual and original buttons are set from the new document's editors, so
                    ' each document keeps its own choice.
                    Me.LeftActualValuesButton2.Checked = Not mHexEditor.LeftEditor.ShowOriginalData
                    Me.LeftOriginalValuesButton2.Checked = mHexEditor.LeftEditor.ShowOriginalData
                    Me.RightActualValuesButton2.Checked = Not mHexEditor.RightEditor.ShowOriginalData
                    Me.RightOriginalValuesButton2.Checked = mHexEditor.RightEditor.ShowOriginalData

                    ' ViewMode
                    Me.HexDataViewMode(value.HexDataViewMode)
                End If

                ' The tuner control and the data edit control both follow the new active document.
                If myEngineTunerControl IsNot Nothing Then
                    myEngineTunerControl.HexEditorTabbedDocumentTag = value
                End If
                If DataEditControl IsNot Nothing Then
                    DataEditControl.ActiveHexEditorDocument = value
                End If

                ' >>>> New document: Correctly setup toolbox states
                Me.ChecksumCalcInWork = False
                ' The checksum state is reset just before, so the calculation triggered next
                ' starts fresh for the new document.
                UpdateUndoRedoButtons()
                TriggerChecksumCalc()
                ResizeStatusLabelReplacement()
                ' <<<<

            Else
                ' With no document, only the buttons and the status text are refreshed, and no
                ' checksum is started.
                Me.UpdateButtonProperties()

                UpdateStatusText()
                ResizeStatusLabelReplacement()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing when there is no active document; otherwise that document's hex editor.
    ''' </summary>
    Friend ReadOnly Property ActiveHexEditor() As BxHexeditor
        Get
            Dim mHexDataDocument As BxHexDataDocument = Me.ActiveHexDataDocument
            Return If(mHexDataDocument Is Nothing, Nothing, mHexDataDocument.HexEditor)
        End Get
    End Property

    ''' <summary>
    ''' True exactly when ActiveHexEditor resolves to an editor.
    ''' </summary>
    Private Function HasActiveDocument() As Boolean
        Return ActiveHexEditor IsNot Nothing
    End Function

#Region "CLC - Checksum Calculator"

    ''' <summary>
    ''' No process is in work until one is started.
    ''' </summary>
    Private mProcessInWork As BxProcessJob = BxProcessJob.None

    ''' <summary>
    ''' The hex file format starts as Auto.
    ''' </summary>
    Private mSelectedFileFormat As HexFileFormat = HexFileFormat.Auto

#End Region

#Region "_________________________Duration Counter_____________________________"
    ''' <summary>
    ''' Set to the local time when the control is created.
    ''' </summary>
    Private LastProgressTime As Date = Date.Now
#End Region

#End Region

End Class
End Namespace
