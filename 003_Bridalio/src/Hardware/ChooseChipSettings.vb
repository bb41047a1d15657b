Imports Bridalio.Windows.Forms
Imports Bridalio.Localizer
Imports Bridalio.Hardware.BxChipOptions
Imports Bridalio.Shared.BXIO

Namespace Hardware
''' <summary>
''' Summarises the chosen chip's non-standard options on one large button and opens the options
''' dialog. It is locked by operator mode, by being in use, or when settings are chosen per
''' programmer.
''' </summary>
Public Class ChooseChipSettings
    Implements Bridalio.Localizer.ILanguageObserver

    Private mChipOptionSettings As BxChipOptionSettings
    Private mDataSourceBinaryDocument As BxBinaryDocument
    Private mProcessControlMode As ProcessControlMode
    Private mProgrammer As BXProgrammer
    Private mOperatorLock As Boolean = False
    Private mInUseLock As Boolean = False
    Private mProgrammerSpecificLock As Boolean = False

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        StringProvider.AddLanguageObserver(Me)

    End Sub

    Public Property ChipOptionsSet() As BxChipOptionSettings
        Get
            Return mChipOptionSettings
        End Get
        Set(ByVal value As BxChipOptionSettings)
            mChipOptionSettings = value
            ' Only used to rebuild the display text for the new settings.
            LanguageChanged(Me)
        End Set
    End Property

    Public Property ChipVariantID() As Integer
        Get
            If Not (mChipOptionSettings Is Nothing) Then
                Return mChipOptionSettings.ChipWorkDataSettings.ChipVariantID
            Else
                Return BxConst.InvalidChipVariantID
            End If
        End Get
        Set(ByVal value As Integer)
            ' create new settings with defaults for the newly selected chip variant and all others (depends on wether other dependencies are met), after that the "old" selected ChipVariantId is thrown away
            mChipOptionSettings = New BxChipOptionSettings(value, mChipOptionSettings)

            ' pull new memory and area figures from variant defaults and last known files data 
            UpdateMemoryOptionsByFileData(False)

            ' never refresh display without fresh data after a new variant ID is set (mainly triggered by change in user choosen pinout rectangle) 
            RefreshDisplay()
        End Set
    End Property

    Public WriteOnly Property ProcessControlMode() As ProcessControlMode
        Set(value As ProcessControlMode)
            mProcessControlMode = value
        End Set
    End Property

    Public WriteOnly Property Programmer() As BXProgrammer
        Set(ByVal value As BXProgrammer)
            ' Compared by reference, so setting the same programmer again does not refresh.
            If Not (mProgrammer Is value) Then
                mProgrammer = value
                ' never refresh display without fresh data after a new programmer is set. Programmer is only set once per Job Control Window
                RefreshDisplay()
            End If
        End Set
    End Property

    Public Property DataSourceBinaryDocument() As BxBinaryDocument
        Get
            Return mDataSourceBinaryDocument
        End Get
        Set(ByVal value As BxBinaryDocument)
            mDataSourceBinaryDocument = value

            ' pull new memory and area figures from variant defaults and last known files data 
            UpdateMemoryOptionsByFileData(True)
        End Set
    End Property

    ''' <summary>
    ''' Does nothing while no data file is set. The ChipVariantID setter passes False because it
    ''' refreshes the display itself afterwards.
    ''' </summary>
    Protected Friend Sub UpdateMemoryOptionsByFileData(ByVal refreshDisplayIfDataSourceBinaryDocumentIsNotNothing As Boolean)
        ' if no user generated file DataBinaryDocument setup is available, skip the import task

        ' pull new memory figures from variant defaults and last known files data 
        ' set local vars to pass as ref params
        Dim lastDataSourceFileInfo As System.IO.FileInfo

    If Not mDataSourceBinaryDocument Is Nothing Then
        ' are we running in CodeSnippets-enabled software or not?
        Dim isCodeSnippetsAvailable As Boolean = False
        ' Without a programmer, code snippets count as unavailable.
        If Not (mProgrammer Is Nothing) Then
            isCodeSnippetsAvailable = mProgrammer.UsesCodeSnippets
        End If

        ' Needs mChipOptionSettings set beforehand through ChipOptionsSet or ChipVariantID; with
        ' Nothing here this line throws.
        lastDataSourceFileInfo = Me.mChipOptionSettings.LastDataSourceFileInfo
        BxProgrammerUtilities.GetMemoryOptionsFromData(mDataSourceBinaryDocument, _
                                                       0, _
                                                       Me.mChipOptionSettings.ChipMemories, _
                                                       lastDataSourceFileInfo, _
                                                       Me.mProcessControlMode, _
                                                       isCodeSnippetsAvailable)
        ' The local is written back, so the settings keep whatever file info the call leaves in
        ' it.
        Me.mChipOptionSettings.LastDataSourceFileInfo = lastDataSourceFileInfo

        ' refresh screen if asked for
        If refreshDisplayIfDataSourceBinaryDocumentIsNotNothing Then RefreshDisplay()
    End If

    End Sub

    Protected Friend Sub UpdateMemoryOptionsByReadData(ByVal dataBinaryDocument As BxBinaryDocument)
    ' if no successfully read data is available, don't update memory options (never clearing file info as we never get here, if no file info exists)

    ' pull new memory and area figures from read data
        If Not dataBinaryDocument Is Nothing Then
            ' are we running in CodeSnippets-enabled software or not?
            Dim isCodeSnippetsAvailable As Boolean = False
            If Not (mProgrammer Is Nothing) Then
                isCodeSnippetsAvailable = mProgrammer.UsesCodeSnippets
            End If

            ' Read data has no source file, so Nothing is passed and the stored
            ' LastDataSourceFileInfo stays as it was.
            BxProgrammerUtilities.GetMemoryOptionsFromData(dataBinaryDocument, _
                                                           0, _
                                                           Me.mChipOptionSettings.ChipMemories, _
                                                           Nothing, _
                                                           Me.mProcessControlMode, _
                                                           isCodeSnippetsAvailable)

            ' always refresh screen
            RefreshDisplay()
        End If
    End Sub

    Public Property AdjustOptionsButtonVisible() As Boolean
        Get
            Return btnAdjustOptions.Visible
        End Get
        Set(ByVal value As Boolean)
            btnAdjustOptions.Visible = value
            RefreshDisplay()
        End Set
    End Property

    Public Sub HoverEnterInit()
        btnChooseSettings.AddObjektState(BxState.Hot)
    End Sub

    Public Sub HoverLeaveStart()
        btnChooseSettings.RemoveObjectState(BxState.Hot)
    End Sub

    Private Sub B_Settings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChooseSettings.ButtonClicked
        ShowSettings()
    End Sub

    Private Sub btnAdjustOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdjustOptions.ButtonClicked
        ShowSettings()
    End Sub

    Private Sub ShowSettings()
        ' Only the operator lock is checked here; the in-use and programmer-specific locks act
        ' only by disabling the buttons in UpdateLock.
        If mOperatorLock = True Then
            ' Operator mode disables any setting change
            BxMsgBox.ShowDialog(StringProvider.Strings.Security.OperatorMode.ErrorOperatorModeIsOn)
        Else

            ' are we running in CodeSnippets-enabled software or not?
            Dim isCodeSnippetsAvailable As Boolean = False
            If Not (mProgrammer Is Nothing) Then
                isCodeSnippetsAvailable = mProgrammer.UsesCodeSnippets
            End If

            ' The dialog result goes through the ChipOptionsSet setter, which also refreshes the
            ' display. ChipVariantID is -1 when no settings exist yet.
            Me.ChipOptionsSet = ShowChipOptionForm(ChipVariantID, ChipOptionsSet, Me.DataSourceBinaryDocument, Me.mProcessControlMode, isCodeSnippetsAvailable)
        End If
    End Sub

    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
        RefreshDisplay()
    End Sub

    ''' <summary>
    ''' Always ends by reserving 160 px on the right of the big button's text area, because
    ''' btnAdjustOptions starts at x 228 in the 388 px wide control (388 - 228 = 160).
    ''' </summary>
    Private Sub RefreshDisplay()
        Dim NonStandardOptions() As String

        ' Programmer-specific selection takes priority over any option summary, and the summary
        ' text is blanked.
        If mProgrammerSpecificLock Then
            ' Text display if programmer specific chip settings are selected
            btnChooseSettings.Title = StringProvider.Strings.Chip.Production.ChooseChipOptionsSeparately
            btnChooseSettings.Text = " "
        Else
            ' Text display if chip settings are selected
            btnChooseSettings.Title = StringProvider.Strings.Chip.Options.ChipOptions

            ' are we running in CodeSnippets-enabled software or not?
            Dim isCodeSnippetsAvailable As Boolean = False
            If Not (mProgrammer Is Nothing) Then
                isCodeSnippetsAvailable = mProgrammer.UsesCodeSnippets
            End If

            NonStandardOptions = BxChipSettingsUtilities.GetNonStandardOptionsStringArray(ChipOptionsSet, isCodeSnippetsAvailable)

            ' The list counts as empty when it is Nothing or its first entry equals the localized
            ' no-special-options text, so both must come from the same language.
            If NonStandardOptions Is Nothing OrElse NonStandardOptions(0) = StringProvider.Strings.Chip.Options.NoSpecialOptionsUsed Then
                ' show standard text if no special or not set
                btnChooseSettings.Text = (StringProvider.Strings.Chip.Options.NoSpecialOptionsUsed)
                btnChooseSettings.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
                btnChooseSettings.ForeColor = System.Drawing.SystemColors.ControlDarkDark
            Else
                ' show non-standard options
                If NonStandardOptions.GetUpperBound(0) >= 0 Then btnChooseSettings.Text = NonStandardOptions(0) & Environment.NewLine
                ' Only the first two entries are shown, on two lines; a third or later entry
                ' collapses into ", ...". For example, options A, B and C show as "A", a line
                ' break, then "B, ...".
                If NonStandardOptions.GetUpperBound(0) >= 1 Then btnChooseSettings.Text &= NonStandardOptions(1)
                If NonStandardOptions.GetUpperBound(0) >= 2 Then btnChooseSettings.Text &= ", ..."
                btnChooseSettings.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
                btnChooseSettings.ForeColor = System.Drawing.Color.Firebrick
            End If
        End If

        ' arrange text areas
        btnChooseSettings.TextAreaPadding = New Padding(0, 0, 160, 0)
    End Sub

    Public Sub OperatorLock(ByVal Lock As Boolean)
        mOperatorLock = Lock

        ' Check which lock to apply
        UpdateLock()
    End Sub

    Public Sub InUseLock(ByVal Lock As Boolean)
        mInUseLock = Lock

        ' Check which lock to apply
        UpdateLock()
    End Sub

    Public Sub ProgrammerSpecificLock(ByVal Lock As Boolean)
        mProgrammerSpecificLock = Lock

        ' Check which lock to apply
        UpdateLock()
        ' The title text depends on this lock, so the display must be rebuilt, not only the
        ' buttons' enabled state.
        RefreshDisplay()
    End Sub

    Private Sub UpdateLock()
        ' Both buttons are enabled only when all three locks are off; any single lock disables
        ' both.
        If Not mOperatorLock And Not mInUseLock And Not mProgrammerSpecificLock Then
            ' No Lock is activated, enable buttons
            btnChooseSettings.Enabled = True
            btnAdjustOptions.Enabled = True
        Else
            ' At least one lock is activated, disable buttons
            btnChooseSettings.Enabled = False
            btnAdjustOptions.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' btnAdjustOptions sits on top of btnChooseSettings, so hovering it keeps the big button
    ''' highlighted.
    ''' </summary>
    Private Sub btnAdjustOptions_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdjustOptions.MouseEnter
        btnChooseSettings.AddObjektState(BxState.Hot)
    End Sub

    Private Sub btnAdjustOptions_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdjustOptions.MouseLeave
        btnChooseSettings.RemoveObjectState(BxState.Hot)
    End Sub

    ''' <summary>
    ''' Also runs when btnChooseSettings changes size, not only on text changes.
    ''' </summary>
    Private Sub btnAdjustOptions_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdjustOptions.TextChanged, btnChooseSettings.SizeChanged
        ChooseProgrammer.LanguageChangeButtonResize(btnAdjustOptions)
    End Sub

End Class
End Namespace
