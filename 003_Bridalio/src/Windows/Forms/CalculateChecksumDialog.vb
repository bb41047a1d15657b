' Computes a checksum of the bytes the caller places in Bytes, using the algorithm picked in
' AlgorithmComboBox. Changing the algorithm resets the result box to "---", and Calculate maps the
' combo text to a ChecksumProvider algorithm and shows the returned string. The window title
' follows the current language through the observer registration.
Imports Bridalio.Localizer
Imports Bridalio.Shared.Security

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class CalculateChecksumDialog
    Inherits BxCustomForm
    Implements ILanguageObserver

    ''' <summary>
    ''' Holds the data to checksum and must be assigned by the caller; while it is Nothing,
    ''' Calculate does nothing.
    ''' </summary>
    Friend Bytes() As Byte

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        StringProvider.AddLanguageObserver(Me)

        ' Selecting the first algorithm also raises SelectedIndexChanged, so the result box starts
        ' as "---".
        AlgorithmComboBox.SelectedIndex = 0

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' LanguageChanged
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged

        Me.Text = Localizer.StringProvider.Strings.Numbers.Checksum.CalculateChecksum

    End Sub

    Private Sub CalculateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculateButton.Click

        If Me.Bytes Is Nothing Then Exit Sub

        Dim Algo As ChecksumProvider.HashAlgorithm = ChecksumProvider.HashAlgorithm.None

        ' The wait cursor stays on while the hash runs over Bytes and is reset once the result is
        ' shown.
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' These cases must match the AlgorithmComboBox item strings exactly; any other text leaves Algo as
        ' None.
        Select Case AlgorithmComboBox.Text
            Case "SUM-16"
                Algo = ChecksumProvider.HashAlgorithm.Sum
            Case "SUM-32"
                Algo = ChecksumProvider.HashAlgorithm.Sum32
            Case "MD5"
                Algo = ChecksumProvider.HashAlgorithm.MD5
            Case "SHA-1"
                Algo = ChecksumProvider.HashAlgorithm.SHA1
            Case "CRC32"
                Algo = ChecksumProvider.HashAlgorithm.CRC32
            Case "EPT1CRC16"
                Algo = ChecksumProvider.HashAlgorithm.EPT1CRC16
        End Select


        ChecksumTextBox.Text = ChecksumProvider.CalculateChecksum(Algo, Bytes)
        Me.Cursor = System.Windows.Forms.Cursors.Default


    End Sub

    Private Sub AlgorithmComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlgorithmComboBox.SelectedIndexChanged
        ' Clearing the result stops a checksum from showing next to an algorithm that did not
        ' produce it.
        ChecksumTextBox.Text = "---"
    End Sub
End Class
End Namespace
