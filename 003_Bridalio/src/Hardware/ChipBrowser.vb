' Provides one reusable dialog for picking a chip variant from a tree view backed by the chip
' database. The caller can set a programmer ID and hardware version, which are passed to the tree
' view. The user confirms with OK or a double-click, and ChipSelected then records the variant ID
' and names, adds them to the last-used list, sets OK and hides the form. Each selection change
' enables or disables OK and refreshes the adapter and user-comment labels. These labels are
' filled only while a programmer ID of 0 or more is set.
Imports System.ComponentModel
Imports Bridalio.Database
Imports System.ComponentModel.ComponentResourceManager
Imports System.Runtime.InteropServices
Imports Bridalio.Localizer

Namespace Hardware
Public Class ChipBrowser
    Inherits Bridalio.Windows.Forms.BxCustomForm
    Implements ILanguageObserver

    Private mDB As DBAccess = DBAccess.GetInstance(Bridalio.Database.DataBaseEnum.ChipDb)
    ''' <summary>
    ''' The starting value -1 means no programmer filter; both label helpers return early while the
    ''' value is at or below -1.
    ''' </summary>
    Private mShowChipsForProgrammerID As Integer = -1

    Private mShowChipsForProgrammerHardwareVersion As String
    Private mChipVariantID As Integer
    Private mChipName As String
    Private mManufacturerAndChipName As String

    Private Sub New()
        InitializeComponent()
        StringProvider.AddLanguageObserver(Me)
    End Sub


    Private Shared mChipBrowser As ChipBrowser
    ''' <summary>
    ''' Creates the form on the first call and returns that same instance afterwards; closing by
    ''' hiding keeps it and its last selection for later use.
    ''' </summary>
    Public Shared Function GetInstance() As ChipBrowser
        If mChipBrowser Is Nothing Then
            mChipBrowser = New ChipBrowser()
        End If

        Return mChipBrowser
    End Function

    ''' <summary>
    ''' The setter also passes the value to the tree view, so the chip list follows it.
    ''' </summary>
    Public Property ShowChipsForProgrammerID() As Integer
        Get
            Return mShowChipsForProgrammerID
        End Get
        Set(ByVal Value As Integer)
            mShowChipsForProgrammerID = Value
            ChipTreeView.ShowChipsForProgrammerID = mShowChipsForProgrammerID
        End Set
    End Property

    Public Property ShowChipsForProgrammerHardwareVersion() As String
        Get
            Return mShowChipsForProgrammerHardwareVersion
        End Get
        Set(ByVal Value As String)
            mShowChipsForProgrammerHardwareVersion = Value
            ChipTreeView.ShowChipsForProgrammerHardwareVersion = mShowChipsForProgrammerHardwareVersion
        End Set
    End Property

    Public ReadOnly Property ChipVariantID() As Integer
        Get
            Return Me.mChipVariantID
        End Get
    End Property

    Public ReadOnly Property ManufacturerAndChipName() As String
        Get
            Return Me.mManufacturerAndChipName
        End Get
    End Property

    Public ReadOnly Property ChipName() As String
        Get
            Return Me.mChipName
        End Get
    End Property

    Public Sub FocusFilterText()
        ChipTreeView.FocusFilterText()
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalProgrammerSettings.PlaceForm(Me)
    End Sub

    Public Sub ScreenShotSetup()
        ChipTreeView.ScreenShotSetup()
    End Sub

    Public Sub VideoSetup()
        ChipTreeView.VideoSetup()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ChipSelected()
    End Sub

    ''' <summary>
    ''' Without a valid selection this returns with the form left open, but ChipVariantID already
    ''' reports the invalid ID while both names keep their earlier values.
    ''' </summary>
    Private Sub ChipSelected()
        ChipTreeView.SetFilterToLastUsedFilters()

        mChipVariantID = ChipTreeView.GetSelectedChipVariantID()

        If mChipVariantID = BxConst.InvalidChipVariantID Then
            Exit Sub
        End If

        mManufacturerAndChipName = ChipTreeView.GetSelectedNameString(True)
        mChipName = ChipTreeView.GetSelectedNameString(False)

        LastUsed.LastUsedChips.GetInstance().SetIntoLastUsed(mChipVariantID, ManufacturerAndChipName)

        ' Hiding instead of closing keeps the shared instance usable by the next GetInstance
        ' caller.
        DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    Public Sub UpdateView()
        ChipTreeView.UpdateView()
    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub ChipTreeView_DblClick(ByVal sender As Object) Handles ChipTreeView.DblClick
        ChipSelected()
    End Sub

#Region "ILanguageObserver Members"
    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
        Me.Text = StringProvider.Strings.Chip.Browser.ChipBrowser
    End Sub
#End Region

    Private Sub ChipTreeView_SelChanged(ByVal obj As Object) Handles ChipTreeView.SelChanged


        If Me.ChipTreeView.GetSelectedChipVariantID() <> BxConst.InvalidChipVariantID Then
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False
        End If

        ShowAdapterInfo()
        ShowUserComment()

    End Sub

    ''' <summary>
    ''' The early returns leave lblAdapterInfo showing its earlier text.
    ''' </summary>
    Private Sub ShowAdapterInfo()
        If mShowChipsForProgrammerID <= -1 Then
            Return
        End If

        If ChipTreeView.GetSelectedChipVariantID() <= BxConst.InvalidChipVariantID Then
            Return
        End If

        Dim strAdapter As String = BxProgrammerUtilities.GetAdapterNameForChip(mShowChipsForProgrammerID, ChipTreeView.GetSelectedChipVariantID())
        ' Any text other than "no adapter required", compared in lowercase, gets the localized
        ' adapter label as a prefix.
        If strAdapter.ToLower() <> "no adapter required" Then
            strAdapter = StringProvider.WithColon(StringProvider.Strings.Chip.Adapter.AdapterLabel) & strAdapter
        End If
        lblAdapterInfo.Text = strAdapter
    End Sub

    Private Sub ShowUserComment()

        Dim comment As String = ""

        If mShowChipsForProgrammerID <= -1 Then
            Return
        End If

        If ChipTreeView.GetSelectedChipID() <= -1 Then
            Return
        End If

        Dim dt As DataTable

        dt = mDB.GetDataTable("Select * FROM Chip WHERE ChipID = " & ChipTreeView.GetSelectedChipID())

        ' Any result other than exactly one row leaves lblUserComment unchanged, so the loop below
        ' reads the comment from that single row.
        If Not dt.Rows.Count = 1 Then
            Exit Sub
        End If

        For Each datarow As DataRow In dt.Rows
            comment = datarow("CommentsUser").ToString()
        Next

        lblUserComment.Text = comment
    End Sub

    Private Sub ChipBrowser_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ChipTreeView.FocusFilterText()
    End Sub

    Private Sub ChipTreeView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChipTreeView.Load
    End Sub

    Private Sub BxPanel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles BxPanel1.Paint
    End Sub
End Class
End Namespace
