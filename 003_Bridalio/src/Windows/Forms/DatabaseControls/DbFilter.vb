' Lets the user filter the rows of a DbGrid and refreshes that grid as the filter inputs change.
' DbFilter holds the grid it was given and calls its UpdateData whenever the filter is complete.
' Toggling the active checkbox always refreshes, so switching the filter off also updates the
' grid. DbFilterFor pairs a filter name with a column name.
Namespace Windows.Forms.DatabaseControls
''' <summary>
''' Control zum Filtern der Daten eines DbGrid
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class DbFilter

    ''' <summary>
    ''' Unchecking the box raises CheckedChanged, which refreshes the grid unconditionally. The
    ''' following UpdateGrid(True) then does nothing, because Use is now False.
    ''' </summary>
    Private Sub BxLinkLabel1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BxLinkLabel1.Click
        Me.chkFilterActiv.Checked = False
        Me.UpdateGrid(True)
        Me.Dispose()
    End Sub

    Private mDbGrid As DbGrid

    Public Sub New(ByVal Grid As DbGrid)

        ' Dieser Aufruf ist erforderlich.
        InitializeComponent()

        Me.mDbGrid = Grid
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Returns False if the filter is inactive, if either combo box has no selection, or if the
    ''' text is empty.
    ''' </summary>
    Public Function Use() As Boolean
        If Me.chkFilterActiv.Checked = False Then Return False
        If Me.cbFilterColumn.SelectedItem Is Nothing Then Return False
        If Me.cbFilterType.SelectedItem Is Nothing Then Return False
        If Me.txtFilterText.Text = "" Then Return False
        Return True
    End Function

    ''' <summary>
    ''' True refreshes only when Use is True. False always refreshes. A grid of Nothing skips the
    ''' refresh.
    ''' </summary>
    Private Sub UpdateGrid(ByVal IfInUseOnly As Boolean)
        If Me.mDbGrid IsNot Nothing Then
            If (IfInUseOnly = False) Or Me.Use Then Me.mDbGrid.UpdateData()
        End If
    End Sub

    Private Sub chkFilterActiv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterActiv.CheckedChanged
        Me.UpdateGrid(False)
        chkFilterActiv.Focus()
    End Sub

    Private Sub cbFilterColumn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFilterColumn.SelectedIndexChanged
        Me.UpdateGrid(True)
        Me.cbFilterColumn.Focus()
    End Sub

    ''' <summary>
    ''' Enter toggles the active checkbox, and its CheckedChanged handler then refreshes the grid.
    ''' </summary>
    Private Sub txtFilterText_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFilterText.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            Me.chkFilterActiv.Checked = Not Me.chkFilterActiv.Checked
        End If
    End Sub

    Private Sub txtFilterText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilterText.TextChanged
        Me.UpdateGrid(True)
        Me.txtFilterText.Focus()
    End Sub

    Private Sub cbFilterType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFilterType.SelectedIndexChanged
        Me.UpdateGrid(True)
        Me.cbFilterType.Focus()
    End Sub
End Class


<System.Runtime.InteropServices.ComVisible(True)> _
Public Class DbFilterFor
    Public FilterName As String
    Public ColumnName As String

    Shared Function GetFilterFor(ByVal FilterName As String, ByVal ColumnName As String) As DbFilterFor
        Return New DbFilterFor() With {.FilterName = FilterName, .ColumnName = ColumnName}
    End Function


    ''' <summary>
    ''' Only FilterName appears when the object is shown as text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return FilterName
    End Function
End Class
End Namespace
