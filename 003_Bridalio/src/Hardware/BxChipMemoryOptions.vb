' Shows and edits the settings of one chip memory: whether it is used, its chip and buffer address
' ranges, a set of user-chosen method parameters, and, when they apply, sector protection and
' real-time-clock options. The constructor sets which parts are visible, then ShowSettings copies
' the values from a BxChipMemory into the controls and calls ShowUserSpecificOptions.
' ShowUserSpecificOptions reads parameter rows from the chip database and builds one child Panel
' per parameter inside pnlChipOptions, tagging each Panel with a
' BxChipMethodParameterUserSpecific. GetSettings later walks those Panels, turns each control back
' into bits through the Tag rules shared with SetControlToValue and GetValueFromControl, and
' writes everything into the same BxChipMemory held in mChipMemory. The buffer's last address is
' never entered directly; it is kept derived from the other three address boxes.
Imports Bridalio.Database
Imports Bridalio.Database.Chip
Imports Bridalio.Windows.Forms
Imports Bridalio.Localizer

Namespace Hardware
''' <summary>
''' Implements ILanguageObserver so that, once registered in the constructor, LanguageChanged
''' refreshes the captions when the UI language switches.
''' </summary>
Public Class BxChipMemoryOptions
    Implements ILanguageObserver

#Region "Variables"
    ''' <summary>
    ''' Every query in ShowUserSpecificOptions runs through this chip database accessor.
    ''' </summary>
    Private mDB As DBAccess = DBAccess.GetInstance(DataBaseEnum.ChipDb)
    ''' <summary>
    ''' The memory being edited; the constructor sets it, each ShowSettings call replaces it, and
    ''' GetSettings writes into and returns this same object.
    ''' </summary>
    Private mChipMemory As BxChipMemory
    ''' <summary>
    ''' Created when the field is initialised and added to pnlChipOptions only for real-time-clock
    ''' memories, yet GetSettings reads its radio buttons and values in every case.
    ''' </summary>
    Private TimeKeeperOptionControl As New BxTimeKeeperOptionControl
    ''' <summary>
    ''' Added to pnlChipOptions only for block-protectable memories, but GetSettings and
    ''' ValidateControl call it in every case, so it must stay non-Nothing.
    ''' </summary>
    Private SectorProtectionControl As New BxSectorProtectionControl
#End Region

#Region "Constructor"
    ''' <summary>
    ''' MemoryCount is used only to decide whether the "use memory" check box is worth showing; the
    ''' two Boolean flags are passed unchanged to ShowSettings.
    ''' </summary>
    Public Sub New(ByVal Memory As BxChipMemory, ByVal MemoryCount As Integer, ByVal DataSourceAvailableOrNotRequired As Boolean, ByVal ForCodeSnippetProgrammer As Boolean)
        InitializeComponent()
        mChipMemory = Memory
        ' With a single memory and neither the memory range nor the buffer range to show, the
        ' check box would offer nothing, so it is hidden.
        If MemoryCount = 1 And Not Memory.MemoryInChipOptionsVisible And Not Memory.BufferInChipOptionsVisible Then
            chkUseChipMemory.Visible = False
        End If
        picChipMemory.Visible = Memory.MemoryInChipOptionsVisible
        chkAdjustChipMemory.Visible = Memory.MemoryInChipOptionsVisible
        lblChipMemoryOrganisation.Visible = Memory.MemoryInChipOptionsVisible
        numChipFirstAddress.Visible = Memory.MemoryInChipOptionsVisible
        numChipLastAddress.Visible = Memory.MemoryInChipOptionsVisible
        ' Visibility and editability are separate flags: the range can be shown while its adjust
        ' check box stays disabled.
        chkAdjustChipMemory.Enabled = Memory.MemoryInChipOptionsEditable

        picBuffer.Visible = Memory.BufferInChipOptionsVisible
        chkAdjustBuffer.Visible = Memory.BufferInChipOptionsVisible
        lblBufferOrganisation.Visible = Memory.BufferInChipOptionsVisible
        numBufferFirstAddress.Visible = Memory.BufferInChipOptionsVisible
        numBufferLastAddress.Visible = Memory.BufferInChipOptionsVisible
        chkAdjustBuffer.Enabled = Memory.BufferInChipOptionsEditable

        ' With both address areas hidden, the option panel is pulled up to sit 3 pixels under
        ' chkUseChipMemory and is grown by the same amount so its bottom edge stays put.
        If Not Memory.MemoryInChipOptionsVisible And Not Memory.BufferInChipOptionsVisible Then
            ShowLabel()
            ' For example, a check box at Top 5 with Height 17 and a panel at Top 85 give TopDiff
            ' 85 - 25 = 60, so the panel moves to Top 25 and grows by 60.
            Dim TopDiff As Integer = pnlChipOptions.Top - (chkUseChipMemory.Top + chkUseChipMemory.Height + 3)
            pnlChipOptions.Top -= TopDiff
            pnlChipOptions.Height += TopDiff
        End If

        ' Loads values and builds the parameter panels before the observer is registered, so the
        ' first caption refresh runs inside ShowSettings.
        ShowSettings(Memory, DataSourceAvailableOrNotRequired, ForCodeSnippetProgrammer)
        ' After this registration, LanguageChanged is called again on each language switch.
        StringProvider.AddLanguageObserver(Me)
    End Sub
#End Region

#Region "Description"
    ''' <summary>
    ''' Public so a different BxChipMemory can be loaded later; each call rebuilds the parameter
    ''' panels from scratch and recomputes the control's height.
    ''' </summary>
    Public Sub ShowSettings(ByVal Settings As BxChipMemory, ByVal DataSourceAvailableOrNotRequired As Boolean, ByVal ForCodeSnippetProgrammer As Boolean)
        mChipMemory = Settings
        chkAdjustChipMemory.Checked = Settings.UserSettings.UseSpecificChipMemoryArea
        ' Shows the word width after an "x", so 16 bits per address displays as "x16".
        lblChipMemoryOrganisation.Text = "x" & Settings.BitsPerAddress
        ' Limits are set before the value, so the value is taken against this memory's range and
        ' not the designer's 0 to 2147483647. numBufferFirstAddress gets no limits here.
        numChipFirstAddress.Minimum = Settings.ChipMemoryFirstWordAddress
        numChipFirstAddress.Maximum = Settings.ChipMemoryLastWordAddress
        ' Assigned only after both limits are set, as the comment above explains; the same order
        ' is repeated for the last-address box.
        numChipFirstAddress.LongValue = Settings.UserSettings.ChipMemoryFirstUsedWordAddress
        numChipLastAddress.Minimum = Settings.ChipMemoryFirstWordAddress
        numChipLastAddress.Maximum = Settings.ChipMemoryLastWordAddress
        numChipLastAddress.LongValue = Settings.UserSettings.ChipMemoryLastUsedWordAddress
        chkAdjustBuffer.Checked = Settings.UserSettings.UseSpecificBufferArea
        lblBufferOrganisation.Text = "x" & Settings.BitsPerAddress
        ' Setting the buffer start and the chip range raises the ValueChanged handler at the end
        ' of this class, which also recomputes the buffer end.
        numBufferFirstAddress.LongValue = Settings.UserSettings.BufferFirstUsedWordAddress
        ' The explicit call also covers the case where none of the three boxes changed value, so
        ' no ValueChanged event fired.
        UpdateBufferLastUsedAddress()

        ' Uses the current check state; if the assignment below changes that state, the
        ' CheckedChanged handler calls ShowLabel again.
        ShowLabel()
        ' Sets Me.Height and MemoryOptionsShifter.MaxHeight, so the collapse below has to come
        ' after it.
        ShowUserSpecificOptions(DataSourceAvailableOrNotRequired, ForCodeSnippetProgrammer)

        ' An unused memory starts collapsed to the shifter's minimum height instead of the height
        ' just computed.
        If Not Settings.UserSettings.UseChipMemory Then
            Me.Height = MemoryOptionsShifter.MinHeight
        End If

        ' Setting the check state opens or closes MemoryOptionsShifter through CheckedChanged, but only when
        ' the state changes.
        chkUseChipMemory.Checked = Settings.UserSettings.UseChipMemory
        ' Captions depend on mChipMemory.Name, so they are refreshed for the newly loaded memory.
        LanguageChanged(Nothing)
    End Sub
#End Region

#Region "ShowLabel"
    ''' <summary>
    ''' The start and end address labels appear only when at least one address area is visible and
    ''' the memory is in use; with mChipMemory still Nothing it does nothing.
    ''' </summary>
    Private Sub ShowLabel()
        If mChipMemory IsNot Nothing Then
            Dim Show As Boolean = (mChipMemory.MemoryInChipOptionsVisible Or mChipMemory.BufferInChipOptionsVisible) And chkUseChipMemory.Checked
            lblStartAddress.Visible = Show
            lblLastAddress.Visible = Show

        End If
    End Sub
#End Region

#Region "CreateUserSpecificOptions"
    ''' <summary>
    ''' Builds one Panel per user-selectable parameter of this memory. Rows come from the
    ''' code-snippet tables when ForCodeSnippetProgrammer is set and from the chip method tables
    ''' otherwise. For each row it resolves a value (chip-specific row, then stored user value, then
    ''' default), builds the controls described by the parameter's user parameter set, and tags the
    ''' Panel with a new BxChipMethodParameterUserSpecific. It finally adds the sector protection
    ''' and clock controls and sizes the whole control.
    ''' </summary>
    Private Sub ShowUserSpecificOptions(ByVal DataSourceAvailableOrNotRequired As Boolean, ByVal ForCodeSnippetProgrammer As Boolean)
        ' ParamterNr, DescriptionFromControlPanel and mUserParameter remember the last row that
        ' received a Panel; the next rows are compared with them to decide whether they start a
        ' new frame.
        Dim mControlPanel As Panel = Nothing
        Dim ParamterNr As Integer = -1
        Dim DescriptionFromControlPanel As String = ""
        Dim mUserParameter As BxChipMethodParameterUserSpecific = Nothing
        If mChipMemory IsNot Nothing Then
            Dim sql As String
            ' Code-snippet mode: takes the user-option code parameters of any of the seven
            ' snippets linked to this chip or memory, ordered by UserOptionSort and then by name.
            If ForCodeSnippetProgrammer Then
                sql = "SELECT * "
                sql &= " FROM Chip c, ChipMemory cmem, CodeParameter cp"
                ' ChipID and ChipMemoryID are numeric and are concatenated straight into the SQL
                ' text.
                sql &= " WHERE c.ChipID = " & mChipMemory.ChipID
                sql &= " AND c.ChipID = cmem.ChipID "
                sql &= " AND cmem.ChipMemoryID = " & mChipMemory.ChipMemoryID
                sql &= " AND (c.ReadSigCodeSnippetID = cp.CodeSnippetID"
                sql &= " OR cmem.ReadChipCodeSnippetID = cp.CodeSnippetID"
                sql &= " OR cmem.ProgramChipCodeSnippetID = cp.CodeSnippetID"
                sql &= " OR cmem.EraseChipCodeSnippetID = cp.CodeSnippetID"
                sql &= " OR cmem.ProtectChipCodeSnippetID = cp.CodeSnippetID"
                sql &= " OR cmem.UnprotectChipCodeSnippetID = cp.CodeSnippetID"
                sql &= " OR cmem.ReadChipOptionsCodeSnippetID = cp.CodeSnippetID)"
                sql &= " AND cp.UserOption <> 0"
                sql &= " ORDER BY UserOptionSort, cp.Name"
            Else
                ' Method mode: takes parameters flagged UserOption = 1 of any of the seven methods
                ' linked to this chip or memory, with the highest ParameterNumber first.
                sql = "SELECT * "
                sql &= " FROM Chip c, ChipMemory cmem, ChipMethod cm, ChipMethodParameter cmp"
                sql &= " WHERE c.ChipID = " & mChipMemory.ChipID
                sql &= " AND c.ChipID = cmem.ChipID "
                sql &= " AND cmem.ChipMemoryID = " & mChipMemory.ChipMemoryID
                sql &= " AND (c.ReadSigID = cm.MethodID"
                sql &= " OR cmem.ReadChipID = cm.MethodID"
                sql &= " OR cmem.ProgramChipID = cm.MethodID"
                sql &= " OR cmem.EraseChipID = cm.MethodID"
                sql &= " OR cmem.ProtectChipID = cm.MethodID"
                sql &= " OR cmem.UnprotectChipID = cm.MethodID"
                sql &= " OR cmem.ReadChipOptionsID = cm.MethodID)"
                sql &= " AND cm.MethodID = cmp.MethodID"
                sql &= " AND cmp.UserOption = 1"
                sql &= " ORDER BY ParameterNumber DESC"
            End If
            Dim dt As DataTable = mDB.GetDataTable(sql)
            ' Clear removes the old Panels without disposing them, which lets the two field
            ' controls be added again further down.
            pnlChipOptions.Controls.Clear()
            For Each dr As DataRow In dt.Rows
                Dim NewFrame As Boolean
                If ForCodeSnippetProgrammer Then
                    ' In code-snippet mode, a row starts a new frame whenever its description
                    ' differs from that of the last built Panel.
                    NewFrame = dr("Description").ToString <> DescriptionFromControlPanel
                Else
                    ' In method mode, a row joins the previous frame only when its number and
                    ' description both match the last Panel and that Panel already has a parameter
                    ' object; for example, a second row with number 3 and the same description is
                    ' skipped.
                    NewFrame = Not (CInt(dr("ParameterNumber")) = ParamterNr And dr("Description").ToString = DescriptionFromControlPanel And mUserParameter IsNot Nothing)
                End If
                If NewFrame Then
                    Dim UseStandardValue As Boolean = False
                    ' The value -1 means "not resolved yet" and triggers the default lookup
                    ' further down.
                    Dim Value As Integer = -1
                    Dim ValueCopyToBuffer As Boolean = False
                    Dim ValueCopyToBufferEnabled As Boolean
                    Dim ValueCopyToBufferAddress As Long = 0
                    Dim Description As String = ""
                    Dim Offset As Integer = 0
                    Dim ParameterValue As Integer = 0
                    If ForCodeSnippetProgrammer Then
                        ' Looks up the chip-specific value row for this code parameter; its
                        ' Comment may override the description and its UserParameterSetID the set.
                        sql = "SELECT Value, Comment, ParameterID, UserParameterSetID FROM CodeParameterValue "
                        sql &= "WHERE ChipID = " & mChipMemory.ChipID
                        sql &= "  AND ChipMemoryID = " & mChipMemory.ChipMemoryID
                        sql &= "  AND ParameterID = " & dr("ID").ToString
                    Else
                        ' Looks up the chip-specific value row for this method parameter.
                        sql = "SELECT Value, Description FROM ChipParameterValue "
                        sql &= "WHERE ChipID = " & mChipMemory.ChipID
                        sql &= "  AND ChipMemoryID = " & mChipMemory.ChipMemoryID
                        sql &= "  AND MethodID = " & dr("MethodID").ToString
                        sql &= "  AND ParameterNumber = " & dr("ParameterNumber").ToString
                    End If
                    Dim dt2 As DataTable = mDB.GetDataTable(sql)
                    Dim CodeParameterUserParameterSetID As Integer = -1
                    ' Without a chip-specific row, Value stays -1 and Description stays empty, so
                    ' both fall back to the parameter row below.
                    If dt2.Rows.Count > 0 Then
                        If ForCodeSnippetProgrammer Then
                            ' An empty Comment falls back to the parameter's own description.
                            Description = dt2.Rows(0)("Comment").ToString
                            If Description = "" Then
                                Description = dr("Description").ToString
                            End If
                        Else
                            Description = dt2.Rows(0)("Description").ToString
                        End If
                        If ForCodeSnippetProgrammer Then
                            ' This set ID takes precedence over the one on the parameter row (see
                            ' the choice below).
                            CodeParameterUserParameterSetID = CInt(dt2.Rows(0)("UserParameterSetID"))
                            ' This second check catches rows whose chip-specific Comment matches
                            ' the last Panel, which the first comparison on the raw description
                            ' could miss.
                            If Description = DescriptionFromControlPanel Then
                                'weitermachen, noch aktueller Parameter selbes usergroup
                                Continue For
                            End If
                        Else
                            ' Same check with the chip-specific description, so rows whose number
                            ' and resolved description match the last Panel are merged into it.
                            If CInt(dr("ParameterNumber")) = ParamterNr AndAlso Description = DescriptionFromControlPanel Then
                                'weitermachen, noch aktueller Parameter
                                Continue For
                            End If
                        End If
                        ' A value of "-" drops the parameter completely: no Panel and no parameter
                        ' object are created.
                        If dt2.Rows(0)("Value").ToString = "-" Then
                            Continue For
                        ElseIf dt2.Rows(0)("Value").ToString = "" Then
                            sql = "SELECT Value, Description FROM ChipParameterValue "
                            sql &= "WHERE ChipID = " & mChipMemory.ChipID
                            sql &= "  AND ChipMemoryID = " & mChipMemory.ChipMemoryID
                            sql &= "  AND ParameterNumber = " & dr("ParameterNumber").ToString
                            ' Single quotes are doubled so the description stays a valid SQL
                            ' string literal.
                            sql &= "  AND Description = '" & Description.Replace("'", "''") & "'"
                            sql &= "  AND Value <> ''"
                            Dim dt3 As DataTable = mDB.GetDataTable(sql)
                            If dt3.Rows.Count > 0 Then
                                ParameterValue = [Shared].Number.ConvertToNumberFromHexOrDec(dt3.Rows(0)("Value").ToString)
                            End If
                        ElseIf dt2.Rows(0)("Value").ToString.ToLower = "default" Then
                            ParameterValue = [Shared].Number.ConvertToNumberFromHexOrDec(dr("DefaultValue").ToString)
                        Else
                            ' Any other text is read as a hexadecimal or decimal number.
                            ParameterValue = [Shared].Number.ConvertToNumberFromHexOrDec(dt2.Rows(0)("Value").ToString)
                        End If
                        ' This database value is the starting point; a stored user value found
                        ' below can replace it.
                        Value = ParameterValue
                    End If
                    ' Used when there was no chip-specific row or it carried no description.
                    If Description = "" Then
                        Description = dr("Description").ToString
                    End If

                    ' Set once a match inside a user parameter set is found; it stops both loops
                    ' and also carries the copy-to-buffer settings over.
                    Dim CodeSnippetParameterInUserParameterSet As Boolean = False
                    Dim UserParameterSetIDToUse As Integer
                    If ForCodeSnippetProgrammer Then
                        ' The chip-specific set ID wins; the parameter row's own set ID is used
                        ' only when no chip-specific row supplied one.
                        If CodeParameterUserParameterSetID <> -1 Then
                            UserParameterSetIDToUse = CodeParameterUserParameterSetID
                        Else
                            UserParameterSetIDToUse = CInt(dr("UserParameterSetID"))
                        End If
                    Else
                        ' In method mode the set ID is derived from the description text.
                        UserParameterSetIDToUse = BxProgrammerUtilities.GetUserParameterSetID(Description)
                    End If
                    ' Descriptions starting with $fix or $num skip the stored user value and keep
                    ' the database value.
                    If Not Description.StartsWith("$fix") AndAlso Not Description.StartsWith("$num") Then
                        If ForCodeSnippetProgrammer Then
                            For Each mCodeSnippetMethod As BxCodeSnippetMethod In mChipMemory.ChipCodeSnippetMethods
                                For Each MethodParameter As BxChipMethodParameterUserSpecific In mCodeSnippetMethod.UserOptionMethodParameters
                                    ' With a user parameter set the stored parameter is matched by
                                    ' name and also supplies the copy-to-buffer data; without one
                                    ' it is matched by ID and description and supplies only the
                                    ' value.
                                    If UserParameterSetIDToUse > 0 Then
                                        If dr("Name1").ToString = MethodParameter.ParameterName Then
                                            Value = MethodParameter.UserValue
                                            ValueCopyToBuffer = MethodParameter.UserValueCopyToBufferVisible
                                            ValueCopyToBufferEnabled = MethodParameter.UserValueCopyToBufferEnabled
                                            ValueCopyToBufferAddress = MethodParameter.UserValueCopyToBufferByteAddress
                                            CodeSnippetParameterInUserParameterSet = True
                                        End If
                                    Else
                                        If (MethodParameter.ParameterNumber = CInt(dr("ID"))) And (MethodParameter.Description = Description) Then
                                            Value = MethodParameter.UserValue
                                            ' This leaves only the inner loop, so a match in a
                                            ' later snippet method replaces the value found here.
                                            Exit For
                                        End If
                                    End If
                                    If CodeSnippetParameterInUserParameterSet Then
                                        Exit For
                                    End If
                                Next
                                If CodeSnippetParameterInUserParameterSet Then Exit For
                            Next
                        Else
                            For Each ChipMethod As BxMethod In mChipMemory.ChipMemoryMethods
                                For Each MethodParameter As BxChipMethodParameterUserSpecific In ChipMethod.UserOptionMethodParameters
                                    ' In method mode, a stored parameter matches when its own
                                    ' description maps to the same set ID.
                                    If UserParameterSetIDToUse > 0 Then
                                        If UserParameterSetIDToUse = BxProgrammerUtilities.GetUserParameterSetID(MethodParameter.Description) Then
                                            Value = MethodParameter.UserValue
                                            ValueCopyToBuffer = MethodParameter.UserValueCopyToBufferVisible
                                            ValueCopyToBufferEnabled = MethodParameter.UserValueCopyToBufferEnabled
                                            ValueCopyToBufferAddress = MethodParameter.UserValueCopyToBufferByteAddress
                                            CodeSnippetParameterInUserParameterSet = True
                                        End If
                                    Else
                                        If (MethodParameter.ParameterNumber = CInt(dr("ParameterNumber"))) And (MethodParameter.Description = Description) Then
                                            Value = MethodParameter.UserValue
                                            Exit For
                                        End If
                                    End If
                                    If CodeSnippetParameterInUserParameterSet Then Exit For
                                Next
                                If CodeSnippetParameterInUserParameterSet Then Exit For
                            Next
                        End If
                    End If

                    ' Still unresolved, so the row's default string is used; "-" marks a parameter
                    ' that keeps its standard value and gets no Panel.
                    If Value = -1 Then
                        Dim AlternativeStandardValueString As String
                        If ForCodeSnippetProgrammer Then
                            AlternativeStandardValueString = dr("DefaultValue").ToString
                        Else
                            AlternativeStandardValueString = dr("StandardValue").ToString
                        End If
                        If AlternativeStandardValueString = "-" Then
                            UseStandardValue = True
                        Else
                            Value = [Shared].Number.ConvertToNumberFromHexOrDec(AlternativeStandardValueString)
                        End If
                    End If
                    ' Everything below builds the Panel; parameters marked "-" above leave
                    ' ParamterNr and DescriptionFromControlPanel unchanged.
                    If Not UseStandardValue Then

                        ' Starts 1 pixel high; AddControlToUserOptionPanel grows it as controls
                        ' are stacked in.
                        mControlPanel = New Panel
                        mControlPanel.Width = pnlChipOptions.Width - 3
                        mControlPanel.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
                        mControlPanel.Height = 1

                        ' Dollar-prefixed descriptions and every code-snippet parameter get
                        ' controls from a user parameter set; method parameters at least 2 bits
                        ' wide get a hex box; any other row gets an empty Panel, for which
                        ' GetSettings stores the preset value.
                        If Description.StartsWith("$") OrElse ForCodeSnippetProgrammer Then
                            'auf $ überprüfen ohne SQL-Abfrage
                            Dim NewComboBox As ComboBox = Nothing
                            Dim NewCheckBox As CheckBox = Nothing
                            Dim CheckboxCtrl As String = ""
                            Dim NewNumberBox As BxNumberBox = Nothing
                            Dim LastControlNumber As Integer = -1
                            ' The $fix test ignores letter case; no control is built and the value
                            ' is kept only in the parameter object's Offset.
                            If Description.ToLower.StartsWith("$fix") Then
                                'versteckter baustein
                                Offset += ParameterValue
                            Else
                                'userparameterset laden
                                sql = "SELECT * FROM UserParameterSet ups, UserParameterControl upc, UserParameterControlType ctype"
                                sql &= " LEFT OUTER JOIN UserParameterControlItem upci "
                                sql &= "   ON (upc.UserParameterSetID = upci.UserParameterSetID"
                                sql &= "   AND upc.ControlNumber = upci.ControlNumber)"
                                ' Lists the set's controls with their optional items, ordered by
                                ' control and item number, so all items of one combo box arrive
                                ' one after another.
                                sql &= " WHERE ups.UserParameterSetID = " & UserParameterSetIDToUse
                                sql &= "   AND ups.UserParameterSetID = upc.UserParameterSetID"
                                sql &= "   AND upc.ControlType = ctype.UserParameterControlTypeID"
                                sql &= " ORDER BY ControlNumber, ValueNumber"
                                dt2 = mDB.GetDataTable(sql)
                                ' Row index, used to look ahead and find where a combo box's items
                                ' end.
                                Dim i As Integer = 0
                                If dt2.Rows.Count > 0 Then
                                    For Each dr2 As DataRow In dt2.Rows
                                        ' The control type name from UserParameterControlType
                                        ' decides which control is built.
                                        Select Case dr2("Name2").ToString.ToUpper
                                            Case "CHECKBOX", "CHECKBOX_INV"
                                                LastControlNumber = CInt(dr2("ControlNumber"))
                                                ' The BitMask text becomes the Tag; the "#" added
                                                ' for the _INV variant makes SetControlToValue and
                                                ' GetValueFromControl invert the check state.
                                                CheckboxCtrl = dr2("BitMask").ToString
                                                If dr2("Name2").ToString.ToUpper.EndsWith("_INV") Then
                                                    CheckboxCtrl &= "#"
                                                End If
                                                NewCheckBox = New CheckBox
                                                NewCheckBox.Tag = CheckboxCtrl
                                                NewCheckBox.Left = 3
                                                NewCheckBox.Text = dr2("Name1").ToString
                                                NewCheckBox.Width = mControlPanel.Width - NewCheckBox.Left
                                                NewCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
                                                AddControlToUserOptionPanel(mControlPanel, NewCheckBox, True, False)
                                                ' Sets the check box from the bit or mask encoded in
                                                ' its Tag.
                                                SetControlToValue(NewCheckBox, Value, CheckboxCtrl)
                                            Case "NUMBERBOX"
                                                NewNumberBox = New BxNumberBox
                                                NewNumberBox.AllowedBases = BxAllowedNumberBase.Decimal Or BxAllowedNumberBase.Hexadecimal Or BxAllowedNumberBase.Binary
                                                LastControlNumber = CInt(dr2("ControlNumber"))
                                                ' The Tag holds the mask as an Integer; GetSettings
                                                ' shifts the entered number up to the mask's lowest
                                                ' set bit.
                                                NewNumberBox.Tag = CInt(dr2("BitMask"))
                                                NewNumberBox.Left = 220
                                                NewNumberBox.Width = mControlPanel.Width - NewNumberBox.Left
                                                NewNumberBox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
                                                If dr2("Name1").ToString.ToUpper.Contains("READ ONLY") Then
                                                    'Die Zahlenbox soll readonly sein, damit der Datenwert aus der Datenquelle die Einstellung überschreibt!
                                                    NewNumberBox.Enabled = False
                                                End If
                                                ' The number box and then its label: the label takes
                                                ' the same vertical position and does not grow the
                                                ' Panel.
                                                AddControlToUserOptionPanel(mControlPanel, NewNumberBox, True, False)
                                                Dim Label = New Label
                                                Label.AutoSize = True
                                                Label.Text = StringProvider.WithColon(dr2("Name1").ToString)
                                                AddControlToUserOptionPanel(mControlPanel, Label, False, True)
                                                ' The mask text makes SetControlToValue shift the
                                                ' value down to the mask's lowest bit before showing
                                                ' it.
                                                SetControlToValue(NewNumberBox, Value, dr2("BitMask").ToString)
                                            Case "COMBOBOX"
                                                ' A combo box is created only on the first row of a
                                                ' new control number; the following rows of that
                                                ' control add items to it.
                                                If CInt(dr2("ControlNumber")) <> LastControlNumber Then
                                                    LastControlNumber = CInt(dr2("ControlNumber"))
                                                    NewComboBox = New ComboBox
                                                    NewComboBox.Tag = CInt(dr2("BitMask"))
                                                    NewComboBox.DropDownStyle = ComboBoxStyle.DropDownList
                                                    NewComboBox.Left = 220
                                                    NewComboBox.Width = mControlPanel.Width - NewComboBox.Left
                                                    NewComboBox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
                                                    AddControlToUserOptionPanel(mControlPanel, NewComboBox, True, False)
                                                    Dim Label As New Label
                                                    Label.AutoSize = True
                                                    Label.Text = StringProvider.WithColon(dr2("Name1").ToString)
                                                    AddControlToUserOptionPanel(mControlPanel, Label, False, True)
                                                End If
                                                ' Each row is one item, showing Name3 and carrying
                                                ' Value as its ID.
                                                Dim NewComboItem As New [Shared].BxIdObject(dr2("Name3").ToString, CInt(dr2("Value")))
                                                NewComboBox.Items.Add(NewComboItem)
                                                ' The selection is made only after the combo's last
                                                ' item: either the last row overall or a row
                                                ' followed by a different control number. With
                                                ' control numbers 2, 2, 2, 3 it happens at index 2.
                                                If i = dt2.Rows.Count - 1 Then
                                                    SetControlToValue(NewComboBox, Value, dr2("BitMask").ToString)
                                                ElseIf CInt(dt2.Rows(i + 1)("ControlNumber")) <> LastControlNumber Then
                                                    SetControlToValue(NewComboBox, Value, dr2("BitMask").ToString)
                                                End If
                                            ' This type shows its Name1 text as a centred label;
                                            ' nothing is entered here.
                                            Case "TEXTBOX"
                                                LastControlNumber = CInt(dr2("ControlNumber"))
                                                Dim TextLabel As Label = Nothing
                                                TextLabel = New Label
                                                TextLabel.AutoSize = False
                                                TextLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
                                                TextLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
                                                TextLabel.Width = mControlPanel.Width
                                                TextLabel.Text = dr2("Name1").ToString
                                                AddControlToUserOptionPanel(mControlPanel, TextLabel, True, False)
                                            ' A FIX control adds its BitMask to the parameter's
                                            ' Offset without creating any control.
                                            Case "FIX"
                                                Offset += CInt(dr2("BitMask"))
                                        End Select
                                        ' Counted for every row, whatever the type, so it stays in
                                        ' step with dt2.Rows for the look-ahead.
                                        i += 1
                                    Next
                                End If
                                ' Only reached when a matching stored parameter in a user
                                ' parameter set reported the copy-to-buffer option as visible.
                                If ValueCopyToBuffer Then
                                    NewCheckBox = New CheckBox
                                    ' GetSettings recognises this Tag and stores the check state
                                    ' and address separately instead of ORing them into the value.
                                    NewCheckBox.Tag = "specialParameterCopyToBuffer"
                                    NewCheckBox.Left = 20
                                    NewCheckBox.Text = "Program value to buffer address"
                                    NewCheckBox.Width = 220 - NewCheckBox.Left
                                    NewCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left
                                    AddControlToUserOptionPanel(mControlPanel, NewCheckBox, True, False)
                                    ' "COMPLETE" passes the value through unmasked; a True Boolean
                                    ' widens to a nonzero Long, which checks the box.
                                    SetControlToValue(NewCheckBox, ValueCopyToBufferEnabled, "COMPLETE")
                                    NewNumberBox = New BxNumberBox
                                    NewNumberBox.Tag = "specialParameterCopyToBuffer"
                                    NewNumberBox.Minimum = 0
                                    NewNumberBox.AllowedBases = BxAllowedNumberBase.Decimal Or BxAllowedNumberBase.Hexadecimal
                                    NewNumberBox.Left = 220
                                    NewNumberBox.Width = mControlPanel.Width - NewNumberBox.Left
                                    NewNumberBox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
                                    AddControlToUserOptionPanel(mControlPanel, NewNumberBox, False, True)
                                    SetControlToValue(NewNumberBox, ValueCopyToBufferAddress, "COMPLETE")
                                End If
                            End If
                        ElseIf Not ForCodeSnippetProgrammer AndAlso CInt(dr("BitWidth")) >= 2 Then
                            'Programmer
                            Dim mHexDecBox As New BxHexDecBox()
                            Dim mlblDescription = New Label
                            mHexDecBox.NumberRange = BxHexDecBox.NumberRangeEnum.ByteNumber
                            mHexDecBox.DisplayMode = [Shared].BxTypes.BxNumberBase.Hexadecimal
                            mHexDecBox.IntValue = Value
                            ' Shows Name2 with the description in brackets and its periods
                            ' removed, so "a.b" is shown as "(ab)".
                            mlblDescription.Text = dr("Name2").ToString & " (" & Description.Replace(".", "") & ")"
                            mHexDecBox.Location = New System.Drawing.Point(3, 3)
                            mHexDecBox.Width = 50
                            mHexDecBox.Tag = "Value"
                            mlblDescription.Location = New System.Drawing.Point(6 + mHexDecBox.Width, 6)
                            mlblDescription.AutoSize = True
                            mControlPanel.Controls.Add(mHexDecBox)
                            mControlPanel.Controls.Add(mlblDescription)
                            ' This layout is placed by hand rather than through
                            ' AddControlToUserOptionPanel, so the Panel height is set directly.
                            mControlPanel.Height = mHexDecBox.Height + 6
                        End If
                        ' Stacks the new Panel under the lowest existing child of pnlChipOptions.
                        AddControlToUserOptionPanel(pnlChipOptions, mControlPanel, False, False)
                        ' Remembers this row as the last Panel built, for the merging checks
                        ' applied to the rows that follow.
                        If ForCodeSnippetProgrammer Then
                            ParamterNr = CInt(dr("ID"))
                        Else
                            ParamterNr = CInt(dr("ParameterNumber"))
                        End If
                        DescriptionFromControlPanel = Description
                        Dim AlternativeStandardValueString As String
                        Dim ParameterID As Integer
                        Dim ParameterName As String
                        If ForCodeSnippetProgrammer Then
                            AlternativeStandardValueString = dr("DefaultValue").ToString
                            ParameterID = CInt(dr("ID"))
                            ParameterName = dr("Name1").ToString
                        Else
                            AlternativeStandardValueString = dr("StandardValue").ToString
                            ParameterID = CInt(dr("ParameterNumber"))
                            ParameterName = dr("Name2").ToString
                        End If
                        ' When the default is "-", the preset falls back to the value read from
                        ' the database.
                        If AlternativeStandardValueString = "-" Then
                            AlternativeStandardValueString = ParameterValue.ToString
                        End If
                        ' The preset becomes the base that GetSettings ORs the control values
                        ' onto; Offset holds the $fix and FIX contributions.
                        mUserParameter = New BxChipMethodParameterUserSpecific(ParameterID, ParameterName, Description, Offset, [Shared].Number.ConvertToNumberFromHexOrDec(AlternativeStandardValueString))
                        mControlPanel.Tag = mUserParameter

                        ' Without an available data source the Panel is shown but disabled.
                        If mControlPanel IsNot Nothing AndAlso Not DataSourceAvailableOrNotRequired Then
                            mControlPanel.Enabled = False
                        End If
                    End If
                End If
            Next
        End If
        ' Only in method mode, and only when protection is supported with the Blocked option set.
        If Not ForCodeSnippetProgrammer AndAlso mChipMemory.ProtectChipmethod.MethodSupported AndAlso (mChipMemory.ProtectChipmethod.BlockOptions And BxMethodBlockOptions.Blocked) <> 0 Then
            If SectorProtectionControl Is Nothing Then
                SectorProtectionControl = New BxSectorProtectionControl
            End If
            SectorProtectionControl.Dock = DockStyle.Top
            ' Loads the stored protection state before the control is shown.
            SectorProtectionControl.SetSectorProtectionArray(mChipMemory.UserSettings.SectorProtection)
            pnlChipOptions.Controls.Add(SectorProtectionControl)
        End If
        ' The name test ignores letter case; a matching memory also gets the clock options.
        If mChipMemory.Name.ToUpper.Contains("REAL TIME CLOCK") Then
            If TimeKeeperOptionControl Is Nothing Then
                TimeKeeperOptionControl = New BxTimeKeeperOptionControl
            End If
            TimeKeeperOptionControl.Dock = DockStyle.Top
            pnlChipOptions.Controls.Add(TimeKeeperOptionControl)
            ' Exactly one radio button is checked for the stored option; an option outside these
            ' four leaves them all as they were.
            Select Case mChipMemory.UserSettings.RealTimeClockDateTimeOption
                Case BxTimeKeeperDateTimeOption.NoChanges
                    TimeKeeperOptionControl.rbnDontSetDateTime.Checked = True
                Case BxTimeKeeperDateTimeOption.SetSystemDateTime
                    TimeKeeperOptionControl.rbnSetSystemDateTime.Checked = True
                Case BxTimeKeeperDateTimeOption.SetSpecificDateTime
                    TimeKeeperOptionControl.rbnSetSpecificDateTime.Checked = True
                Case BxTimeKeeperDateTimeOption.UseSourceOrHexEditorData
                    TimeKeeperOptionControl.rbnUseSourceOrHexEditorData.Checked = True
            End Select
            TimeKeeperOptionControl.dtpDateTime.Value = mChipMemory.UserSettings.RealTimeClockDateTime
            TimeKeeperOptionControl.nboCalibration.Value = mChipMemory.UserSettings.RealTimeClockCalibration
        End If
        If pnlChipOptions.Controls.Count > 0 Then
            Dim ControlHeight As Integer
            ' Includes every child, the docked protection and clock controls as well.
            For Each ctrl As Control In pnlChipOptions.Controls
                ControlHeight = Math.Max(ControlHeight, ctrl.Top + ctrl.Height)
            Next
            ' The control's height is the panel top plus the lowest child's bottom edge plus 8.
            ' With Top 85 and a lowest bottom of 50, it is 143. MemoryOptionsShifter.MaxHeight follows the
            ' result.
            Me.Height = pnlChipOptions.Top + ControlHeight + 8
        Else
            ' With no children the option area collapses to zero height and the control ends at
            ' the panel's top.
            pnlChipOptions.Height = 0
            Me.Height = pnlChipOptions.Top
        End If
        ' The shifter expands to the height just computed.
        MemoryOptionsShifter.MaxHeight = Me.Height

    End Sub
#End Region

#Region "SetControlToValue"
    ''' <summary>
    ''' Shows the part of SetValue that partDescription selects. "BITMASK…" text masks the value,
    ''' "BITn" reduces it to 1 or 0, and a plain mask number masks it, shifted down to the mask's
    ''' lowest bit for number boxes. "BYTE…" and "COMPLETE" pass the value through unchanged. A
    ''' trailing "#" inverts check boxes.
    ''' </summary>
    Private Sub SetControlToValue(ByVal mControl As Control, ByVal SetValue As Long, ByVal partDescription As String)
        If partDescription.ToUpper.StartsWith("BITMASK") Then
            ' The "#" marker is stripped before the mask is computed.
            SetValue = SetValue And [Shared].Number.GetBitMaskValue(partDescription.Replace("#", ""))
        ElseIf partDescription.ToUpper.StartsWith("BIT") Then
            ' For example "BIT3" with value 10 tests 10 And 8 = 8, which is nonzero, so SetValue
            ' becomes True.
            Dim BitPos As Integer = CInt([Shared].Number.BxValPlus(partDescription.Substring(3)))
            SetValue = (SetValue And CInt(2 ^ BitPos)) <> 0
            ' A True Boolean stored in a Long becomes -1, so it is turned into 1 to match combo
            ' item IDs 0 and 1.
            If SetValue = -1 Then SetValue = 1
        ElseIf Not partDescription.ToUpper.StartsWith("BYTE") AndAlso Not partDescription = "COMPLETE" Then
            If TypeOf mControl Is BxNumberBox Then
                ' Halves the mask and the value together until the mask is odd. With mask 48 and
                ' value 37 that is four halvings (48 to 3, 37 to 2), and 2 And 3 = 2, which is
                ' bits 4 and 5 of 37.
                Dim TempValue As Integer = Integer.Parse(partDescription.Trim, Globalization.CultureInfo.InvariantCulture)
                While TempValue Mod 2 = 0 And TempValue > 0
                    TempValue = Int(TempValue / 2)
                    SetValue = CInt(Int(SetValue / 2))
                End While
                SetValue = SetValue And TempValue
            Else
                ' Other controls keep the masked value in place, so combo item IDs must already
                ' sit at the mask's bit position; mask 48 and value 37 give 32.
                SetValue = SetValue And CInt(partDescription.Replace("#", ""))
            End If
        End If
        ' "#" marks an inverted control; only the check box branch uses it.
        Dim Negate As Boolean = partDescription.EndsWith("#")
        Select Case True
            Case TypeOf mControl Is CheckBox
                CType(mControl, CheckBox).Checked = ((SetValue <> 0) Xor Negate)
            Case TypeOf mControl Is ComboBox
                Dim mComboBox As ComboBox = CType(mControl, ComboBox)
                For i As Integer = 0 To mComboBox.Items.Count - 1
                    Dim tempItem As [Shared].BxIdObject = TryCast(mComboBox.Items(i), [Shared].BxIdObject)
                    ' Selects the first item whose ID equals the value; when no item matches, the
                    ' selection is left unchanged.
                    If SetValue = tempItem.ID Then
                        mComboBox.SelectedIndex = i
                        Exit For
                    End If
                Next
            Case TypeOf mControl Is BxNumberBox
                Try
                    CType(mControl, BxNumberBox).LongValue = SetValue
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
        End Select
    End Sub
#End Region

#Region "GetValueFromControl"
    ''' <summary>
    ''' Reverse of SetControlToValue for check boxes and combo boxes: returns the Tag's bits when
    ''' the control selects them, and 0 when it is unchecked, has no selection, or is of another
    ''' type.
    ''' </summary>
    Private Function GetValueFromControl(ByVal mControl As Control) As Integer
        Dim BitPos As Integer
        Dim ValueToSet As Integer
        Dim IsBitOption As Boolean
        If mControl.Tag.ToString.ToUpper.StartsWith("BITMASK") Then
            BitPos = 0
            ValueToSet = [Shared].Number.GetBitMaskValue(mControl.Tag.ToString.Substring(3).Replace("mask", ""))
            IsBitOption = False
        ElseIf mControl.Tag.ToString.ToUpper.StartsWith("BIT") Then
            BitPos = CInt([Shared].Number.BxValPlus(mControl.Tag.ToString.Substring(3)))
            ' A "BITn" Tag stands for a single bit, so "BIT3" gives 8.
            ValueToSet = 2 ^ BitPos
            IsBitOption = True
        Else
            IsBitOption = False
            ' A plain mask Tag, with "#" removed, is returned as it stands, so "48#" gives 48.
            ValueToSet = CInt(mControl.Tag.ToString.Replace("#", ""))
        End If
        Dim Negate As Boolean = mControl.Tag.ToString.EndsWith("#")
        Select Case True
            Case TypeOf mControl Is CheckBox
                Dim mCheckBox As CheckBox = CType(mControl, CheckBox)
                ' An inverted check box contributes its bits when unchecked.
                If Negate Then
                    If Not mCheckBox.Checked Then Return ValueToSet
                Else
                    If mCheckBox.Checked Then Return ValueToSet
                End If
            Case TypeOf mControl Is ComboBox
                Dim mComboBox As ComboBox = CType(mControl, ComboBox)
                If mComboBox.SelectedItem IsNot Nothing Then
                    Dim mComboItem As [Shared].BxIdObject = mComboBox.SelectedItem
                    ' A bit combo contributes the bit for item ID 1, or for ID 0 when inverted;
                    ' any other combo returns its item ID unshifted, the same position
                    ' SetControlToValue compared against.
                    If IsBitOption Then
                        If (Not Negate And mComboItem.ID = 1) Or (Negate And mComboItem.ID = 0) Then Return ValueToSet
                    Else
                        Return mComboItem.ID
                    End If
                End If
        End Select
        Return 0
    End Function
#End Region

#Region "AddControlToUserOptionPanel"
    ''' <summary>
    ''' Stacks a control 3 pixels below the lowest existing child, or centres it on the last added
    ''' control's row; with ResizePanel the Panel is sized to fit it.
    ''' </summary>
    Private Sub AddControlToUserOptionPanel(ByVal Panel As Panel, ByVal ControlToAdd As Control, ByVal ResizePanel As Boolean, ByVal SameTopLocationAsLast As Boolean)
        Dim LastControlAdded As Control
        If Panel.Controls.Count > 0 Then
            ' Controls.Add appends, so the last child is the one added most recently.
            LastControlAdded = Panel.Controls(Panel.Controls.Count - 1)
        Else
            LastControlAdded = Nothing
        End If

        Dim ControlPanelHeight As Integer
        ' Measured before the new control is added, so only the existing children count.
        For Each ctrl As Control In Panel.Controls
            ControlPanelHeight = Math.Max(ControlPanelHeight, ctrl.Top + ctrl.Height)
        Next
        Panel.Controls.Add(ControlToAdd)

        If SameTopLocationAsLast AndAlso LastControlAdded IsNot Nothing Then
            ' Centres vertically on the previous control: top 23 and height 21, with a label 13
            ' high, give 23 - (13 - 21) / 2 = 27.
            ControlToAdd.Top = LastControlAdded.Top - (ControlToAdd.Height - LastControlAdded.Height) / 2
        Else
            ' For example, a lowest existing bottom edge of 20 puts the control at Top 23.
            ControlToAdd.Top = ControlPanelHeight + 3
        End If
        If ResizePanel Then
            ' With that bottom of 20 and a control 21 high, the Panel becomes 20 + 21 + 5 = 46.
            Panel.Height = ControlPanelHeight + ControlToAdd.Height + 5
        End If
    End Sub
#End Region

#Region "Private Sub UpdateBufferLastUsedAddress"
    ''' <summary>
    ''' Keeps the buffer range as long as the chip range: a chip range 0x100 to 0x1FF with buffer
    ''' start 0x2000 gives a buffer end of 0x20FF.
    ''' </summary>
    Private Sub UpdateBufferLastUsedAddress()
        numBufferLastAddress.LongValue = numBufferFirstAddress.LongValue + numChipLastAddress.LongValue - numChipFirstAddress.LongValue
    End Sub
#End Region

#Region "GetSettings"
    ''' <summary>
    ''' Writes every control back into mChipMemory's user settings and method parameters, then
    ''' returns that same object rather than a copy.
    ''' </summary>
    Public Function GetSettings(ByVal ForCodeSnippetProgrammer As Boolean) As BxChipMemory
        mChipMemory.UserSettings.UseChipMemory = chkUseChipMemory.Checked
        mChipMemory.UserSettings.UseSpecificChipMemoryArea = chkAdjustChipMemory.Checked
        mChipMemory.UserSettings.SetChipMemoryFirstUsedWordAddress(numChipFirstAddress.LongValue, True)
        mChipMemory.UserSettings.SetChipMemoryLastUsedWordAddress(numChipLastAddress.LongValue, True)
        mChipMemory.UserSettings.UseSpecificBufferArea = chkAdjustBuffer.Checked
        mChipMemory.UserSettings.BufferFirstUsedWordAddress = numBufferFirstAddress.LongValue

        ' Children that are not Panels, such as the protection and clock controls, are skipped by
        ' the TryCast.
        For i As Integer = 0 To pnlChipOptions.Controls.Count - 1
            Dim mControlPanel As Panel = TryCast(pnlChipOptions.Controls(i), Panel)
            If mControlPanel IsNot Nothing Then
                Dim mUserParameter As BxChipMethodParameterUserSpecific = TryCast(mControlPanel.Tag, BxChipMethodParameterUserSpecific)
                ' Starts from the preset and ORs each control's bits onto it, so a preset bit
                ' cannot be cleared: preset 0x80 with a checked "BIT0" box gives 0x81.
                mUserParameter.UserValue = mUserParameter.PresetValue
                For Each mControl As Control In mControlPanel.Controls
                    Select Case True
                        Case TypeOf mControl Is BxNumberBox
                            If mControl.Tag.ToString = "specialParameterCopyToBuffer" Then
                                mUserParameter.UserValueCopyToBufferByteAddress = CType(mControl, BxNumberBox).LongValue
                            Else
                                ' Shifts the entered number up by the mask's trailing zero bits
                                ' and then masks it: mask 48 and entry 2 give 2 × 16 = 32, and 32
                                ' And 48 = 32.
                                Dim tempTag As Integer = CInt([Shared].Number.BxValPlus(mControl.Tag))
                                Dim TempValue As Integer = CType(mControl, BxNumberBox).IntegerValue
                                While tempTag Mod 2 = 0 And tempTag > 0
                                    tempTag = Int(tempTag / 2)
                                    TempValue = TempValue * 2
                                End While
                                mUserParameter.UserValue = mUserParameter.UserValue Or (TempValue And CInt([Shared].Number.BxValPlus(mControl.Tag)))
                            End If
                        Case TypeOf mControl Is BxHexDecBox
                            ' The hex box value is ORed in unmasked.
                            mUserParameter.UserValue = mUserParameter.UserValue Or CType(mControl, BxHexDecBox).IntValue
                        Case TypeOf mControl Is CheckBox
                            If mControl.Tag.ToString = "specialParameterCopyToBuffer" Then
                                mUserParameter.UserValueCopyToBufferEnabled = CType(mControl, CheckBox).Checked
                            Else
                                mUserParameter.UserValue = mUserParameter.UserValue Or GetValueFromControl(mControl)
                            End If
                        Case TypeOf mControl Is ComboBox
                            mUserParameter.UserValue = mUserParameter.UserValue Or GetValueFromControl(mControl)
                    End Select
                Next
                ' Copies the result into every stored parameter that matches, by name in
                ' code-snippet mode and by name and number in method mode, not only into the first
                ' one found.
                If ForCodeSnippetProgrammer Then
                    For Each mCodeSnippetMethod As BxCodeSnippetMethod In mChipMemory.ChipCodeSnippetMethods
                        For Each MethodParameter As BxChipMethodParameterUserSpecific In mCodeSnippetMethod.UserOptionMethodParameters
                            If MethodParameter.ParameterName = mUserParameter.ParameterName Then
                                MethodParameter.UserValue = mUserParameter.UserValue
                                MethodParameter.UserValueCopyToBufferEnabled = mUserParameter.UserValueCopyToBufferEnabled
                                MethodParameter.UserValueCopyToBufferByteAddress = mUserParameter.UserValueCopyToBufferByteAddress
                            End If
                        Next
                    Next
                Else
                    For Each ChipMethod As BxMethod In mChipMemory.ChipMemoryMethods
                        For Each MethodParameter As BxChipMethodParameterUserSpecific In ChipMethod.UserOptionMethodParameters
                            If MethodParameter.ParameterName = mUserParameter.ParameterName AndAlso MethodParameter.ParameterNumber = mUserParameter.ParameterNumber Then
                                MethodParameter.UserValue = mUserParameter.UserValue
                                MethodParameter.UserValueCopyToBufferEnabled = mUserParameter.UserValueCopyToBufferEnabled
                                MethodParameter.UserValueCopyToBufferByteAddress = mUserParameter.UserValueCopyToBufferByteAddress
                            End If
                        Next
                    Next
                End If
            End If
        Next

        ' Read from the protection control whether it was shown or not, with one entry per block.
        mChipMemory.UserSettings.SectorProtection = SectorProtectionControl.GetSectorProtectionArray(mChipMemory.BlockStructure.Blocks.Count)

        ' When none of the four radio buttons is checked, the stored option stays as it was.
        If TimeKeeperOptionControl.rbnDontSetDateTime.Checked Then
            mChipMemory.UserSettings.RealTimeClockDateTimeOption = BxTimeKeeperDateTimeOption.NoChanges
        End If
        If TimeKeeperOptionControl.rbnSetSystemDateTime.Checked Then
            mChipMemory.UserSettings.RealTimeClockDateTimeOption = BxTimeKeeperDateTimeOption.SetSystemDateTime
        End If
        If TimeKeeperOptionControl.rbnSetSpecificDateTime.Checked Then
            mChipMemory.UserSettings.RealTimeClockDateTimeOption = BxTimeKeeperDateTimeOption.SetSpecificDateTime
        End If
        If TimeKeeperOptionControl.rbnUseSourceOrHexEditorData.Checked Then
            mChipMemory.UserSettings.RealTimeClockDateTimeOption = BxTimeKeeperDateTimeOption.UseSourceOrHexEditorData
        End If
        mChipMemory.UserSettings.RealTimeClockDateTime = TimeKeeperOptionControl.dtpDateTime.Value
        mChipMemory.UserSettings.RealTimeClockCalibration = CInt(TimeKeeperOptionControl.nboCalibration.Value)

        Return mChipMemory
    End Function
#End Region

#Region "chkAdjustBuffer_CheckedChanged"
    ''' <summary>
    ''' The buffer start is editable only while the adjust box is checked; unchecking it restores
    ''' the standard start, and the ValueChanged handler then recomputes the buffer end.
    ''' </summary>
    Private Sub chkAdjustBuffer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAdjustBuffer.CheckedChanged
        numBufferFirstAddress.Enabled = chkAdjustBuffer.Checked
        If Not chkAdjustBuffer.Checked Then
            numBufferFirstAddress.LongValue = mChipMemory.BufferStandardFirstWordAddress
        End If
    End Sub
#End Region

#Region " chkAdjustChipMemory_CheckedChanged "

    ''' <summary>
    ''' Unchecking restores the full chip range; the resulting ValueChanged events recompute the
    ''' buffer end.
    ''' </summary>
    Private Sub chkAdjustChipMemory_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAdjustChipMemory.CheckedChanged
        numChipFirstAddress.Enabled = chkAdjustChipMemory.Checked
        numChipLastAddress.Enabled = chkAdjustChipMemory.Checked
        If Not chkAdjustChipMemory.Checked Then
            numChipFirstAddress.LongValue = mChipMemory.ChipMemoryFirstWordAddress
            numChipLastAddress.LongValue = mChipMemory.ChipMemoryLastWordAddress
        End If
    End Sub

#End Region

#Region "LanguageChanged"
    ''' <summary>
    ''' Reads mChipMemory, so it must not run before a memory has been assigned.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
        chkUseChipMemory.Text = mChipMemory.Name
        ' The memory's name is inserted into the localized caption.
        chkAdjustChipMemory.Text = String.Format(StringProvider.Strings.Chip.Options.Offset.AdjustMemoryRange, mChipMemory.Name)
        chkAdjustBuffer.Text = StringProvider.Strings.Chip.Options.Offset.AdjustBufferRange
        lblStartAddress.Text = StringProvider.Strings.Chip.Options.Offset.StartAddress
        lblLastAddress.Text = StringProvider.Strings.Chip.Options.Offset.EndAddress

        ' Mirrors the layout when the current language reads right to left.
        Me.RightToLeft = StringProvider.RightToLeft

    End Sub
#End Region

#Region "TextChanged"
    ''' <summary>
    ''' Recomputes the derived buffer end address.
    ''' </summary>
    Private Sub hdbChipMemoryLastUsedAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpdateBufferLastUsedAddress()
    End Sub

    ''' <summary>
    ''' Recomputes the derived buffer end address.
    ''' </summary>
    Private Sub hdbChipMemoryFirstUsedAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpdateBufferLastUsedAddress()
    End Sub

    ''' <summary>
    ''' Recomputes the derived buffer end address.
    ''' </summary>
    Private Sub hdbBufferFirstUsedAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpdateBufferLastUsedAddress()
    End Sub

#End Region

#Region "chkUseChipMemory_CheckedChanged"
    ''' <summary>
    ''' Expands or collapses the option area with the check box, then shows or hides the address
    ''' labels to match.
    ''' </summary>
    Private Sub chkUseChipMemory_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseChipMemory.CheckedChanged
        If chkUseChipMemory.Checked Then
            MemoryOptionsShifter.Open()
        Else
            MemoryOptionsShifter.Close()
        End If
        ShowLabel()
    End Sub
#End Region

#Region "ValidateControl"
    ''' <summary>
    ''' Delegates to the sector protection control, passing the memory's block count.
    ''' </summary>
    Public Function ValidateControl() As Boolean
        Return SectorProtectionControl.ValidateControl(mChipMemory.BlockStructure.Blocks.Count)
    End Function
#End Region

#Region "numChipFirstAddress_ValueChanged, numBufferFirstAddress_ValueChanged"
    ''' <summary>
    ''' Runs only for edits made by the user; the general ValueChanged handler below also covers
    ''' this box.
    ''' </summary>
    Private Sub numChipFirstAddress_ValueChangedByUser(ByVal sender As Object, ByVal e As System.EventArgs) Handles numChipFirstAddress.ValueChangedByUser
        UpdateBufferLastUsedAddress()
    End Sub
    ''' <summary>
    ''' One handler for the buffer start and both chip address boxes keeps the buffer end in step
    ''' with any change to them.
    ''' </summary>
    Private Sub numBufferFirstAddress_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numBufferFirstAddress.ValueChanged, numChipLastAddress.ValueChanged, numChipFirstAddress.ValueChanged
        UpdateBufferLastUsedAddress()
    End Sub
#End Region

End Class
End Namespace
