' Lets the user pick one chip variant from a table of candidates. The caller fills the list with
' datatable, shows the form, then reads GetSelectedChipVariantID after it closes. OK and
' double-click both go through Selection, which stores the chosen row's ChipVariantID and closes
' the form. Closing with the close button leaves the ID at its initial -2. The title and column
' headings are set by LanguageChanged, which the localizer can call once the constructor registers
' the form.
Imports Bridalio.Localizer

Namespace Hardware
Public Class ChooseAutodetectChipVariant
    Implements Bridalio.Localizer.ILanguageObserver

    Private mDataTable As DataTable
    ''' <summary>
    ''' Stays -2 unless Selection succeeds, so callers can tell an aborted choice from a real ID.
    ''' </summary>
    Private mChipVariantID As Integer = -2


    Private Sub btnAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseBtn.ButtonClicked
        Me.Close()
    End Sub
    Public Function GetSelectedChipVariantID() As Integer
        Return mChipVariantID
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKBtn.ButtonClicked

        Call Selection()
    End Sub
    Private Sub Selection()
        If (L_Chiplist.SelectedItems.Count > 0) Then
            ' Only the first selected item counts; its Tag holds the ChipVariantID copied from its
            ' row in datatable.
            mChipVariantID = CInt(L_Chiplist.SelectedItems(0).Tag)
            Me.Close()
        Else
            Windows.Forms.BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Common.PleaseChooseAChipVariantFromTheList)
        End If
    End Sub

    Public Sub datatable(ByVal dt As DataTable)
        Me.mDataTable = dt
        L_Chiplist.BeginUpdate()
        L_Chiplist.Items.Clear()
        For Each r As DataRow In mDataTable.Rows
            Dim lvi As ListViewItem = L_Chiplist.Items.Add(r("MName").ToString)
            ' The chip column joins NamePreToken and Name with no separator.
            lvi.SubItems.Add(r("NamePreToken").ToString & r("Name").ToString)
            lvi.SubItems.Add(r("CvName").ToString)
            lvi.SubItems.Add(r("PinCount").ToString)
            lvi.Tag = r("ChipVariantID")
        Next
        L_Chiplist.EndUpdate()
        ' Preselects the first row so OK works without a click in the list.
        L_Chiplist.Items(0).Selected = True
    End Sub
    Private Sub L_Chiplist_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles L_Chiplist.DoubleClick

        Call Selection()
    End Sub

    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        Me.Text = StringProvider.Strings.Chip.Methods.SignatureIdentify.ChipAutoIdentifySelect
        L_Chiplist.Columns(0).Text = StringProvider.Strings.Chip.Details.Manufacturer
        L_Chiplist.Columns(1).Text = StringProvider.Strings.Chip.Common.Chip
        L_Chiplist.Columns(2).Text = StringProvider.Strings.Chip.Details.ChipVariant
        L_Chiplist.Columns(3).Text = StringProvider.Strings.Chip.Common.Pins
    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
        StringProvider.AddLanguageObserver(Me)
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub
End Class
End Namespace
