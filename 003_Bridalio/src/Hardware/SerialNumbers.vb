' Shows a SerialNumberSettings object in the dialog's controls, lets the user edit it, and builds
' a new SerialNumberSettings from the controls. ShowSerialNumberSet and GetSerialNumberSet map
' combo box indices 0 and 1 to enum values, so those indices must follow the item order that
' LanguageChanged adds. Editing a field that belongs to one mode selects that mode's radio button,
' and CheckChanged then enables only the active group. Each edit to a generator field rebuilds a
' settings object through GetSerialNumberSet to refresh the byte preview. OK closes with
' DialogResult.OK only after ValidateSettings passes.
#Region "Imports"

Imports Bridalio.Localizer
Imports Bridalio.Windows.Forms
Imports System.IO
#End Region

Namespace Hardware
''' <summary>
''' Displays the serial number set and makes changes possible
''' </summary>
Public Class SerialNumbers
    Inherits BxCustomForm
    Implements ILanguageObserver

#Region "myVariables"
    ''' <summary>
    ''' Backing field that the read-only HelpAction property returns unchanged.
    ''' </summary>
    Dim myAction As Action(Of String)
#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns the action for displaying the help text
    ''' </summary>
    Public ReadOnly Property HelpAction() As Action(Of String)
        Get
            Return myAction
        End Get
    End Property

#End Region

#Region "Functions"
    ''' <summary>
    ''' Displays the serial number configuration values
    ''' </summary>
    Public Sub ShowSerialNumberSet(ByVal SerialNumberSet As SerialNumberSettings)
        ' Any of these assignments that raises a change handler below can switch the mode radio
        ' buttons, so the saved mode is applied last, at the end of this method.
        BxFileChooser1.SelectedPath = SerialNumberSet.FileName
        ' An Endian value other than these two leaves the combo box selection unchanged.
        If SerialNumberSet.Endian = SerialNumberSettings.EndianEnum.LittleEndian Then EndianComboBox.SelectedIndex = 0
        If SerialNumberSet.Endian = SerialNumberSettings.EndianEnum.BigEndian Then EndianComboBox.SelectedIndex = 1
        ' Index 0 is decimal and index 1 is hex, matching the order in which LanguageChanged adds
        ' the items.
        Select Case SerialNumberSet.NumberBase
            Case SerialNumberSettings.NumberBaseEnum.Dec : NumberbaseComboBox.SelectedIndex = 0
            Case SerialNumberSettings.NumberBaseEnum.Hex : NumberbaseComboBox.SelectedIndex = 1
        End Select
        Select Case SerialNumberSet.NumberFormat
            Case SerialNumberSettings.NumberFormatEnum.AsciiText : NumberFormatComboBox.SelectedIndex = 0
            Case SerialNumberSettings.NumberFormatEnum.Binary : NumberFormatComboBox.SelectedIndex = 1
        End Select

        CurrentPositionNumber.IntegerValue = SerialNumberSet.ActualPosition
        ChipAddressNumberBox.IntegerValue = SerialNumberSet.ChipAddressStartSerialNumberFromGenerator
        ByteCountNumberBox.IntegerValue = SerialNumberSet.NumberOfBytesGenerator
        NextNumberNumberBox.LongValue = SerialNumberSet.NextSerialNumberDec
        IncrementNumberBox.LongValue = SerialNumberSet.IncrementBy
        ' Runs after every field is set so the stored mode wins over any mode switch that the
        ' value changes above triggered.
        SetSerialNumberMode(SerialNumberSet.SerialNumberMode)
    End Sub

    ''' <summary>
    ''' Generates a serial number set on the basis of the configured values 
    ''' </summary>
    Public Function GetSerialNumberSet() As SerialNumberSettings
        ' Starts from a fresh object, so a property whose control gives no match keeps that
        ' object's default value.
        Dim mySerialNumberSet As New SerialNumberSettings
        ' If no radio button is checked, SerialNumberMode keeps its default value.
        If rbnNoSerialNumbers.Checked Then mySerialNumberSet.SerialNumberMode = SerialNumberSettings.SerialNumberModeEnum.NoSerialNumbers
        If rbnLoadSerialNumbersFromFile.Checked Then mySerialNumberSet.SerialNumberMode = SerialNumberSettings.SerialNumberModeEnum.LoadSerialNumbersFromFile
        If rbnUseSerialNumberGenerator.Checked Then mySerialNumberSet.SerialNumberMode = SerialNumberSettings.SerialNumberModeEnum.UseSerialNumberGenerator
        mySerialNumberSet.FileName = BxFileChooser1.SelectedPath
        mySerialNumberSet.ActualPosition = CurrentPositionNumber.IntegerValue
        mySerialNumberSet.ChipAddressStartSerialNumberFromGenerator = ChipAddressNumberBox.IntegerValue
        mySerialNumberSet.NumberOfBytesGenerator = ByteCountNumberBox.IntegerValue
        mySerialNumberSet.NextSerialNumberDec = NextNumberNumberBox.LongValue
        mySerialNumberSet.IncrementBy = IncrementNumberBox.LongValue
        ' Reverses the index mapping in ShowSerialNumberSet; an index of -1 (nothing selected)
        ' assigns nothing.
        Select Case EndianComboBox.SelectedIndex
            Case 0 : mySerialNumberSet.Endian = SerialNumberSettings.EndianEnum.LittleEndian
            Case 1 : mySerialNumberSet.Endian = SerialNumberSettings.EndianEnum.BigEndian
        End Select
        Select Case NumberbaseComboBox.SelectedIndex
            Case 0 : mySerialNumberSet.NumberBase = SerialNumberSettings.NumberBaseEnum.Dec
            Case 1 : mySerialNumberSet.NumberBase = SerialNumberSettings.NumberBaseEnum.Hex
        End Select
        Select Case NumberFormatComboBox.SelectedIndex
            Case 0 : mySerialNumberSet.NumberFormat = SerialNumberSettings.NumberFormatEnum.AsciiText
            Case 1 : mySerialNumberSet.NumberFormat = SerialNumberSettings.NumberFormatEnum.Binary
        End Select
        Return mySerialNumberSet
    End Function
#End Region

#Region "PrivateFunctions"
    ''' <summary>
    ''' Sets all three radio buttons explicitly instead of relying on radio grouping; an unknown
    ''' Mode value leaves them as they are.
    ''' </summary>
    Private Sub SetSerialNumberMode(ByVal Mode As SerialNumberSettings.SerialNumberModeEnum)
        Select Case Mode
            Case SerialNumberSettings.SerialNumberModeEnum.NoSerialNumbers
                rbnNoSerialNumbers.Checked = True
                rbnLoadSerialNumbersFromFile.Checked = False
                rbnUseSerialNumberGenerator.Checked = False
            Case SerialNumberSettings.SerialNumberModeEnum.LoadSerialNumbersFromFile
                rbnNoSerialNumbers.Checked = False
                rbnLoadSerialNumbersFromFile.Checked = True
                rbnUseSerialNumberGenerator.Checked = False
            Case SerialNumberSettings.SerialNumberModeEnum.UseSerialNumberGenerator
                rbnNoSerialNumbers.Checked = False
                rbnLoadSerialNumbersFromFile.Checked = False
                rbnUseSerialNumberGenerator.Checked = True
        End Select
        ' Each mode change clears the error marks on the four generator number boxes.
        ErrorProvider.SetError(ChipAddressNumberBox, "")
        ErrorProvider.SetError(ByteCountNumberBox, "")
        ErrorProvider.SetError(NextNumberNumberBox, "")
        ErrorProvider.SetError(IncrementNumberBox, "")
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs on Load, after the constructor has built and localized the controls.
        GlobalProgrammerSettings.PlaceForm(Me)
    End Sub


    Private Sub B_UseSerialNumberGenerator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetSerialNumberMode(SerialNumberSettings.SerialNumberModeEnum.UseSerialNumberGenerator)
    End Sub

    Private Sub B_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OkButton.ButtonClicked
        ' On failure the dialog stays open; ValidateSettings has already focused the file chooser.
        If ValidateSettings() Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Only file mode is checked, so the no-serial-numbers and generator modes always pass. The
    ''' checks run in order: empty path, missing file, then file content from the current position.
    ''' </summary>
    Private Function ValidateSettings() As Boolean
        If rbnLoadSerialNumbersFromFile.Checked Then
            If BxFileChooser1.SelectedPath = "" Then
                BxFileChooser1.Focus()
                ErrorProvider.SetError(BxFileChooser1, Strings.Files.Messages.PleaseEnterAFilename)
                Windows.Forms.BxMsgBox.ShowDialog(Strings.Files.Messages.PleaseEnterAFilename)
                Return False
            End If
            If Not System.IO.File.Exists(BxFileChooser1.SelectedPath) Then
                BxFileChooser1.Focus()
                ErrorProvider.SetError(BxFileChooser1, Strings.Files.Messages.PleaseChooseAnExistingFile)
                Windows.Forms.BxMsgBox.ShowDialog(Strings.Files.Messages.PleaseChooseAnExistingFile)
                Return False
            End If
            ' This last failure shows no message or error mark from here; only focus moves.
            If Not SerialNumberSettings.VerifySerialNumberFileValid(BxFileChooser1.SelectedPath, CurrentPositionNumber.IntegerValue, 1) Then
                BxFileChooser1.Focus()
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Displays live view depending on settings
    ''' </summary>
    Private Sub ActualizeSerialPreView()
        ' The preview describes generator output only, so generator mode is forced before
        ' GetSerialNumberSet reads the radio buttons.
        SetSerialNumberMode(SerialNumberSettings.SerialNumberModeEnum.UseSerialNumberGenerator)
        Dim myByteArray As Byte() = GetSerialNumberSet().GetSerialNumberByteArray
        txtShowNextAsHexCode.Text = ""
        txtShowNextAsAscii.Text = ""
        For i As Integer = 0 To myByteArray.Length - 1
            ' Hex$ does not pad, so byte 10 shows as "A " and byte 65 as "41 ", while Chr turns
            ' byte 65 into "A".
            txtShowNextAsHexCode.Text &= Hex$(myByteArray(i)) & " "
            txtShowNextAsAscii.Text &= Chr(myByteArray(i))
        Next
        SetToolTip()
    End Sub

    Private Sub SetToolTip()
        ' Above 8 bytes the two labels get the full preview text as tooltips; at 8 or fewer,
        ' RemoveAll clears every tooltip of this ToolTip component.
        If ByteCountNumberBox.IntegerValue > 8 Then
            ToolTip.SetToolTip(Label7, txtShowNextAsHexCode.Text)
            ToolTip.SetToolTip(Label8, txtShowNextAsAscii.Text)
        Else
            ToolTip.RemoveAll()
        End If
    End Sub

    Private Sub B_Abort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles myCancelButton.ButtonClicked
        ' Closing a modal form without setting DialogResult returns Cancel to the caller.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Next-number and number-base changes refresh the preview, which also selects generator mode.
    ''' </summary>
    Private Sub T_NextSerialNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextNumberNumberBox.ValueChanged, NumberbaseComboBox.SelectedIndexChanged
        ActualizeSerialPreView()
    End Sub

    Private Sub R_Decimal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ActualizeSerialPreView()
    End Sub

    Private Sub R_Text_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ActualizeSerialPreView()
    End Sub

    Private Sub T_ChipAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetSerialNumberMode(SerialNumberSettings.SerialNumberModeEnum.UseSerialNumberGenerator)
    End Sub

    ''' <summary>
    ''' Choosing or typing a path selects file mode.
    ''' </summary>
    Private Sub T_FileName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BxFileChooser1.SelectedPathChanged
        SetSerialNumberMode(SerialNumberSettings.SerialNumberModeEnum.LoadSerialNumbersFromFile)
    End Sub

    ''' <summary>
    ''' Handles only the user-change event of the position box, and selects file mode.
    ''' </summary>
    Private Sub N_ActualPosition_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentPositionNumber.ValueChangedByUser
        SetSerialNumberMode(SerialNumberSettings.SerialNumberModeEnum.LoadSerialNumbersFromFile)
    End Sub
#End Region

#Region "New"

    ''' <summary>
    ''' LanguageChanged fills the combo boxes, so their items exist before ShowSerialNumberSet
    ''' selects indices.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        LanguageChanged(Me)
    End Sub


    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        Me.Text = Strings.Chip.SerialNumbers.SerialNumbersWindowHeader
        ' The filter string alternates description and pattern, separated by "|": serial number
        ' files (*.bsn, *.txt) first, then all files.
        BxFileChooser1.FileFilter = Strings.Chip.SerialNumbers.SerialnumberFiles & " (*.bsn; *.txt)|*.bsn;*.txt| " & Strings.Files.Extensions.AllFiles & " (*.*)|*.*"
        Dim myOldIndex As Integer
        EndianComboBox.BeginUpdate()
        ' The index is saved before Items.Clear resets the selection and is restored afterwards,
        ' so a language switch keeps the user's choice; on the first call this is -1, so nothing
        ' is selected.
        myOldIndex = EndianComboBox.SelectedIndex
        EndianComboBox.Items.Clear()
        EndianComboBox.Items.Add(Strings.Numbers.Endian.LittleEndianIntel)
        EndianComboBox.Items.Add(Strings.Numbers.Endian.BigEndianMotorola)
        EndianComboBox.SelectedIndex = myOldIndex
        EndianComboBox.EndUpdate()
        myOldIndex = NumberbaseComboBox.SelectedIndex
        NumberbaseComboBox.BeginUpdate()
        NumberbaseComboBox.Items.Clear()
        NumberbaseComboBox.Items.Add(Strings.Numbers.Base.DecimalNumber)
        NumberbaseComboBox.Items.Add(Strings.Numbers.Base.HexadecimalNumber)
        NumberbaseComboBox.SelectedIndex = myOldIndex
        NumberbaseComboBox.EndUpdate()
        myOldIndex = NumberFormatComboBox.SelectedIndex
        NumberFormatComboBox.BeginUpdate()
        NumberFormatComboBox.Items.Clear()
        NumberFormatComboBox.Items.Add(Strings.Numbers.Format.TextAscii)
        NumberFormatComboBox.Items.Add(Strings.Numbers.Format.BinaryBin)
        NumberFormatComboBox.SelectedIndex = myOldIndex
        NumberFormatComboBox.EndUpdate()
    End Sub


#End Region


    Private Sub BxHeaderControl1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles BxHeaderControl1.MouseDown
        ' The mouse point is tested against each group's Bounds, so a click on a group's area
        ' picks that group's mode; CheckChanged then enables the group.
        If GeneratorGroupBox.Bounds.Contains(e.Location) Then
            rbnUseSerialNumberGenerator.Checked = True
        ElseIf FileGroupPanel.Bounds.Contains(e.Location) Then
            rbnLoadSerialNumbersFromFile.Checked = True
        End If
    End Sub


    Private Sub Panel1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        ' Draws a gray line along the panel's top edge, from x 0 to the panel width at y 0.
        e.Graphics.DrawLine(Pens.Gray, 0, 0, Panel1.Width, 0)
    End Sub

#Region "Events"
    Private Sub CheckChanged(sender As Object, e As EventArgs) Handles rbnLoadSerialNumbersFromFile.CheckedChanged, rbnNoSerialNumbers.CheckedChanged, rbnUseSerialNumberGenerator.CheckedChanged
        ' Generator mode enables only the generator group and file mode only the file group;
        ' no-serial-numbers mode disables both.
        GeneratorGroupBox.Enabled = rbnUseSerialNumberGenerator.Checked
        FileGroupPanel.Enabled = rbnLoadSerialNumbersFromFile.Checked
    End Sub
#End Region
    Private Sub UpdatePreview(sender As Object, e As EventArgs) Handles NumberFormatComboBox.SelectedValueChanged, ByteCountNumberBox.ValueChanged, EndianComboBox.SelectedIndexChanged
        ' Resets the next-number upper limit to ULong.MaxValue each time format, byte count or
        ' endianness changes, before the preview is rebuilt.
        NextNumberNumberBox.Maximum = ULong.MaxValue
        ActualizeSerialPreView()
    End Sub


#Region "TestCode"
    Private Sub SerialNumbers_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        MsgBox("JO")
    End Sub
#End Region
#Region "Screenshots"

    ''' <summary>
    ''' Fills the dialog with fixed sample values: generator mode, position 1, chip address 0, 8
    ''' bytes, next number 1, increment 1, big endian, decimal, ASCII text.
    ''' </summary>
    Public Sub PrepareForScreenshot()
        CurrentPositionNumber.IntegerValue = 1
        rbnUseSerialNumberGenerator.Checked = True
        ChipAddressNumberBox.IntegerValue = 0
        ByteCountNumberBox.IntegerValue = 8
        NextNumberNumberBox.LongValue = 1
        IncrementNumberBox.LongValue = 1
        EndianComboBox.SelectedIndex = 1
        NumberbaseComboBox.SelectedIndex = 0
        NumberFormatComboBox.SelectedIndex = 0
    End Sub

#End Region
End Class

End Namespace
