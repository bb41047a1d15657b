Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SerialNumbers
    Inherits Bridalio.Windows.Forms.BxCustomForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SerialNumbers))
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.rbnNoSerialNumbers = New Bridalio.Windows.Forms.BxRadioButton()
        Me.rbnUseSerialNumberGenerator = New Bridalio.Windows.Forms.BxRadioButton()
        Me.Label6 = New Bridalio.Windows.Forms.BxLabel()
        Me.rbnLoadSerialNumbersFromFile = New Bridalio.Windows.Forms.BxRadioButton()
        Me.txtShowNextAsAscii = New System.Windows.Forms.TextBox()
        Me.txtShowNextAsHexCode = New System.Windows.Forms.TextBox()
        Me.Label8 = New Bridalio.Windows.Forms.BxLabel()
        Me.Label7 = New Bridalio.Windows.Forms.BxLabel()
        Me.Label4 = New Bridalio.Windows.Forms.BxLabel()
        Me.Label3 = New Bridalio.Windows.Forms.BxLabel()
        Me.Label2 = New Bridalio.Windows.Forms.BxLabel()
        Me.Label1 = New Bridalio.Windows.Forms.BxLabel()
        Me.OkButton = New Bridalio.Windows.Forms.BxGdiButton()
        Me.myCancelButton = New Bridalio.Windows.Forms.BxGdiButton()
        Me.BxHeaderControl1 = New System.Windows.Forms.Panel()
        Me.GeneratorGroupBox = New System.Windows.Forms.Panel()
        Me.NumberFormatComboBox = New System.Windows.Forms.ComboBox()
        Me.BxLabel3 = New Bridalio.Windows.Forms.BxLabel()
        Me.NumberbaseComboBox = New System.Windows.Forms.ComboBox()
        Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel()
        Me.EndianComboBox = New System.Windows.Forms.ComboBox()
        Me.IncrementNumberBox = New Bridalio.Windows.Forms.BxNumberBox()
        Me.ChipAddressNumberBox = New Bridalio.Windows.Forms.BxNumberBox()
        Me.ByteCountNumberBox = New Bridalio.Windows.Forms.BxNumberBox()
        Me.NextNumberNumberBox = New Bridalio.Windows.Forms.BxNumberBox()
        Me.FileGroupPanel = New System.Windows.Forms.Panel()
        Me.BxFileChooser1 = New Bridalio.Windows.Forms.BxFileChooser()
        Me.CurrentPositionNumber = New Bridalio.Windows.Forms.BxNumberBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BxHeaderControl1.SuspendLayout()
        Me.GeneratorGroupBox.SuspendLayout()
        Me.FileGroupPanel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'rbnNoSerialNumbers
        '
        Me.rbnNoSerialNumbers.AutoSize = True
        Me.rbnNoSerialNumbers.BackColor = System.Drawing.Color.Transparent
        Me.rbnNoSerialNumbers.Checked = True
        Me.rbnNoSerialNumbers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rbnNoSerialNumbers.Location = New System.Drawing.Point(12, 12)
        Me.rbnNoSerialNumbers.Name = "rbnNoSerialNumbers"
        Me.rbnNoSerialNumbers.Size = New System.Drawing.Size(148, 17)
        Me.rbnNoSerialNumbers.TabIndex = 55
        Me.rbnNoSerialNumbers.TabStop = True
        Me.rbnNoSerialNumbers.Text = "Don't insert serial numbers"
        Me.rbnNoSerialNumbers.TextStringID = 95
        Me.rbnNoSerialNumbers.TextWithColon = False
        Me.rbnNoSerialNumbers.UseVisualStyleBackColor = False
        '
        'rbnUseSerialNumberGenerator
        '
        Me.rbnUseSerialNumberGenerator.AutoSize = True
        Me.rbnUseSerialNumberGenerator.BackColor = System.Drawing.Color.Transparent
        Me.rbnUseSerialNumberGenerator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rbnUseSerialNumberGenerator.Location = New System.Drawing.Point(12, 131)
        Me.rbnUseSerialNumberGenerator.Name = "rbnUseSerialNumberGenerator"
        Me.rbnUseSerialNumberGenerator.Size = New System.Drawing.Size(157, 17)
        Me.rbnUseSerialNumberGenerator.TabIndex = 6
        Me.rbnUseSerialNumberGenerator.Text = "Use serial number generator"
        Me.rbnUseSerialNumberGenerator.TextStringID = 210
        Me.rbnUseSerialNumberGenerator.TextWithColon = False
        Me.rbnUseSerialNumberGenerator.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(0, 27)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 13)
        Me.Label6.SkipEvents = False
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "Current position"
        Me.Label6.TextStringID = 47
        '
        'rbnLoadSerialNumbersFromFile
        '
        Me.rbnLoadSerialNumbersFromFile.AutoSize = True
        Me.rbnLoadSerialNumbersFromFile.BackColor = System.Drawing.Color.Transparent
        Me.rbnLoadSerialNumbersFromFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rbnLoadSerialNumbersFromFile.Location = New System.Drawing.Point(12, 38)
        Me.rbnLoadSerialNumbersFromFile.Name = "rbnLoadSerialNumbersFromFile"
        Me.rbnLoadSerialNumbersFromFile.Size = New System.Drawing.Size(158, 17)
        Me.rbnLoadSerialNumbersFromFile.TabIndex = 1
        Me.rbnLoadSerialNumbersFromFile.Text = "Load serial numbers from file"
        Me.rbnLoadSerialNumbersFromFile.TextStringID = 122
        Me.rbnLoadSerialNumbersFromFile.TextWithColon = False
        Me.rbnLoadSerialNumbersFromFile.UseVisualStyleBackColor = False
        '
        'txtShowNextAsAscii
        '
        Me.txtShowNextAsAscii.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtShowNextAsAscii.Location = New System.Drawing.Point(333, 178)
        Me.txtShowNextAsAscii.Name = "txtShowNextAsAscii"
        Me.txtShowNextAsAscii.ReadOnly = True
        Me.txtShowNextAsAscii.Size = New System.Drawing.Size(83, 20)
        Me.txtShowNextAsAscii.TabIndex = 41
        Me.txtShowNextAsAscii.Text = "00000000"
        '
        'txtShowNextAsHexCode
        '
        Me.txtShowNextAsHexCode.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtShowNextAsHexCode.Location = New System.Drawing.Point(3, 178)
        Me.txtShowNextAsHexCode.Name = "txtShowNextAsHexCode"
        Me.txtShowNextAsHexCode.ReadOnly = True
        Me.txtShowNextAsHexCode.Size = New System.Drawing.Size(324, 20)
        Me.txtShowNextAsHexCode.TabIndex = 40
        Me.txtShowNextAsHexCode.Text = "30 30 30 30 30 30 30 30"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(331, 159)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(34, 13)
        Me.Label8.SkipEvents = False
        Me.Label8.TabIndex = 39
        Me.Label8.Text = "ASCII"
        Me.Label8.TextStringID = 53
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(0, 159)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 13)
        Me.Label7.SkipEvents = False
        Me.Label7.TabIndex = 38
        Me.Label7.Text = "Hexcode"
        Me.Label7.TextStringID = 110
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(0, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(207, 13)
        Me.Label4.SkipEvents = False
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Next serial number"
        Me.Label4.TextStringID = 139
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(0, 121)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 13)
        Me.Label3.SkipEvents = False
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Increment each step by: "
        Me.Label3.TextStringID = 115
        Me.Label3.TextWithColon = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(207, 13)
        Me.Label2.SkipEvents = False
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Number of serial number bytes"
        Me.Label2.TextStringID = 145
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(207, 13)
        Me.Label1.SkipEvents = False
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Chip address for the first serial number byte"
        Me.Label1.TextStringID = 72
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.BackColor = System.Drawing.Color.Transparent
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.OkButton.FakeEnabled = False
        Me.OkButton.Image = Nothing
        Me.OkButton.Location = New System.Drawing.Point(254, 13)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.RaiseClickedOnButtonClicked = False
        Me.OkButton.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.OkButton.Size = New System.Drawing.Size(105, 30)
        Me.OkButton.TabIndex = 64
        Me.OkButton.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.OkButton.TextStringID = 148
        Me.OkButton.TextWithColon = False
        Me.OkButton.Title = Nothing
        Me.OkButton.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'myCancelButton
        '
        Me.myCancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.myCancelButton.BackColor = System.Drawing.Color.Transparent
        Me.myCancelButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.myCancelButton.FakeEnabled = False
        Me.myCancelButton.Image = Nothing
        Me.myCancelButton.Location = New System.Drawing.Point(365, 13)
        Me.myCancelButton.Name = "myCancelButton"
        Me.myCancelButton.RaiseClickedOnButtonClicked = False
        Me.myCancelButton.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.myCancelButton.Size = New System.Drawing.Size(105, 30)
        Me.myCancelButton.TabIndex = 65
        Me.myCancelButton.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.myCancelButton.TextStringID = 303
        Me.myCancelButton.TextWithColon = False
        Me.myCancelButton.Title = Nothing
        Me.myCancelButton.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'BxHeaderControl1
        '
        Me.BxHeaderControl1.BackColor = System.Drawing.Color.White
        Me.BxHeaderControl1.Controls.Add(Me.GeneratorGroupBox)
        Me.BxHeaderControl1.Controls.Add(Me.FileGroupPanel)
        Me.BxHeaderControl1.Controls.Add(Me.rbnNoSerialNumbers)
        Me.BxHeaderControl1.Controls.Add(Me.rbnLoadSerialNumbersFromFile)
        Me.BxHeaderControl1.Controls.Add(Me.rbnUseSerialNumberGenerator)
        Me.BxHeaderControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BxHeaderControl1.Location = New System.Drawing.Point(0, 0)
        Me.BxHeaderControl1.Name = "BxHeaderControl1"
        Me.BxHeaderControl1.Size = New System.Drawing.Size(482, 425)
        Me.BxHeaderControl1.TabIndex = 66
        '
        'GeneratorGroupBox
        '
        Me.GeneratorGroupBox.Controls.Add(Me.txtShowNextAsAscii)
        Me.GeneratorGroupBox.Controls.Add(Me.NumberFormatComboBox)
        Me.GeneratorGroupBox.Controls.Add(Me.Label1)
        Me.GeneratorGroupBox.Controls.Add(Me.BxLabel3)
        Me.GeneratorGroupBox.Controls.Add(Me.Label8)
        Me.GeneratorGroupBox.Controls.Add(Me.Label2)
        Me.GeneratorGroupBox.Controls.Add(Me.NumberbaseComboBox)
        Me.GeneratorGroupBox.Controls.Add(Me.Label4)
        Me.GeneratorGroupBox.Controls.Add(Me.BxLabel2)
        Me.GeneratorGroupBox.Controls.Add(Me.Label7)
        Me.GeneratorGroupBox.Controls.Add(Me.txtShowNextAsHexCode)
        Me.GeneratorGroupBox.Controls.Add(Me.BxLabel1)
        Me.GeneratorGroupBox.Controls.Add(Me.EndianComboBox)
        Me.GeneratorGroupBox.Controls.Add(Me.IncrementNumberBox)
        Me.GeneratorGroupBox.Controls.Add(Me.ChipAddressNumberBox)
        Me.GeneratorGroupBox.Controls.Add(Me.ByteCountNumberBox)
        Me.GeneratorGroupBox.Controls.Add(Me.NextNumberNumberBox)
        Me.GeneratorGroupBox.Controls.Add(Me.Label3)
        Me.GeneratorGroupBox.Location = New System.Drawing.Point(32, 153)
        Me.GeneratorGroupBox.Name = "GeneratorGroupBox"
        Me.GeneratorGroupBox.Size = New System.Drawing.Size(447, 211)
        Me.GeneratorGroupBox.TabIndex = 69
        '
        'NumberFormatComboBox
        '
        Me.NumberFormatComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NumberFormatComboBox.FormattingEnabled = True
        Me.NumberFormatComboBox.Location = New System.Drawing.Point(216, 97)
        Me.NumberFormatComboBox.Name = "NumberFormatComboBox"
        Me.NumberFormatComboBox.Size = New System.Drawing.Size(200, 21)
        Me.NumberFormatComboBox.TabIndex = 76
        '
        'BxLabel3
        '
        Me.BxLabel3.AutoSize = True
        Me.BxLabel3.Location = New System.Drawing.Point(213, 83)
        Me.BxLabel3.Name = "BxLabel3"
        Me.BxLabel3.Size = New System.Drawing.Size(76, 13)
        Me.BxLabel3.SkipEvents = False
        Me.BxLabel3.TabIndex = 75
        Me.BxLabel3.Text = "Number format"
        Me.BxLabel3.TextStringID = 144
        '
        'NumberbaseComboBox
        '
        Me.NumberbaseComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NumberbaseComboBox.FormattingEnabled = True
        Me.NumberbaseComboBox.Location = New System.Drawing.Point(216, 59)
        Me.NumberbaseComboBox.Name = "NumberbaseComboBox"
        Me.NumberbaseComboBox.Size = New System.Drawing.Size(200, 21)
        Me.NumberbaseComboBox.TabIndex = 74
        '
        'BxLabel2
        '
        Me.BxLabel2.AutoSize = True
        Me.BxLabel2.Location = New System.Drawing.Point(213, 43)
        Me.BxLabel2.Name = "BxLabel2"
        Me.BxLabel2.Size = New System.Drawing.Size(70, 13)
        Me.BxLabel2.SkipEvents = False
        Me.BxLabel2.TabIndex = 73
        Me.BxLabel2.Text = "Number base"
        Me.BxLabel2.TextStringID = 143
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Location = New System.Drawing.Point(213, 0)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(40, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 72
        Me.BxLabel1.Text = "Endian"
        Me.BxLabel1.TextStringID = 97
        '
        'EndianComboBox
        '
        Me.EndianComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EndianComboBox.FormattingEnabled = True
        Me.EndianComboBox.Location = New System.Drawing.Point(216, 19)
        Me.EndianComboBox.Name = "EndianComboBox"
        Me.EndianComboBox.Size = New System.Drawing.Size(200, 21)
        Me.EndianComboBox.TabIndex = 71
        '
        'IncrementNumberBox
        '
        Me.IncrementNumberBox.AbsolutMinimum = CType(0, ULong)
        Me.IncrementNumberBox.AllowedBases = CType((Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal), Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.IncrementNumberBox.BackColor = System.Drawing.SystemColors.Window
        Me.IncrementNumberBox.ForeColor = System.Drawing.Color.Black
        Me.IncrementNumberBox.Location = New System.Drawing.Point(3, 136)
        Me.IncrementNumberBox.LongValue = CType(1, Long)
        Me.IncrementNumberBox.Maximum = CType(2147483647, ULong)
        Me.IncrementNumberBox.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.IncrementNumberBox.MinimumSize = New System.Drawing.Size(100, 20)
        Me.IncrementNumberBox.Name = "IncrementNumberBox"
        Me.IncrementNumberBox.NumberText = "1"
        Me.IncrementNumberBox.SelectionLength = 0
        Me.IncrementNumberBox.SelectionStart = 0
        Me.IncrementNumberBox.Size = New System.Drawing.Size(200, 20)
        Me.IncrementNumberBox.TabIndex = 69
        Me.IncrementNumberBox.Value = CType(1, ULong)
        '
        'ChipAddressNumberBox
        '
        Me.ChipAddressNumberBox.AbsolutMinimum = CType(0, ULong)
        Me.ChipAddressNumberBox.AllowedBases = CType((Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal), Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.ChipAddressNumberBox.BackColor = System.Drawing.SystemColors.Window
        Me.ChipAddressNumberBox.ForeColor = System.Drawing.Color.Black
        Me.ChipAddressNumberBox.Location = New System.Drawing.Point(3, 19)
        Me.ChipAddressNumberBox.LongValue = CType(1, Long)
        Me.ChipAddressNumberBox.Maximum = CType(2147483647, ULong)
        Me.ChipAddressNumberBox.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.ChipAddressNumberBox.MinimumSize = New System.Drawing.Size(100, 20)
        Me.ChipAddressNumberBox.Name = "ChipAddressNumberBox"
        Me.ChipAddressNumberBox.NumberText = "1"
        Me.ChipAddressNumberBox.SelectionLength = 0
        Me.ChipAddressNumberBox.SelectionStart = 0
        Me.ChipAddressNumberBox.Size = New System.Drawing.Size(200, 20)
        Me.ChipAddressNumberBox.TabIndex = 68
        Me.ChipAddressNumberBox.Value = CType(1, ULong)
        '
        'ByteCountNumberBox
        '
        Me.ByteCountNumberBox.AbsolutMinimum = CType(0, ULong)
        Me.ByteCountNumberBox.AllowedBases = CType((Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal), Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.ByteCountNumberBox.BackColor = System.Drawing.SystemColors.Window
        Me.ByteCountNumberBox.CurrentBase = Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal
        Me.ByteCountNumberBox.ForeColor = System.Drawing.Color.Black
        Me.ByteCountNumberBox.Location = New System.Drawing.Point(3, 59)
        Me.ByteCountNumberBox.LongValue = CType(1, Long)
        Me.ByteCountNumberBox.Maximum = CType(2147483647, ULong)
        Me.ByteCountNumberBox.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.ByteCountNumberBox.MinimumSize = New System.Drawing.Size(100, 20)
        Me.ByteCountNumberBox.Name = "ByteCountNumberBox"
        Me.ByteCountNumberBox.NumberText = "1"
        Me.ByteCountNumberBox.SelectionLength = 0
        Me.ByteCountNumberBox.SelectionStart = 0
        Me.ByteCountNumberBox.Size = New System.Drawing.Size(200, 20)
        Me.ByteCountNumberBox.TabIndex = 69
        Me.ByteCountNumberBox.Value = CType(1, ULong)
        '
        'NextNumberNumberBox
        '
        Me.NextNumberNumberBox.AbsolutMinimum = CType(0, ULong)
        Me.NextNumberNumberBox.AllowedBases = CType((Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal), Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.NextNumberNumberBox.BackColor = System.Drawing.SystemColors.Window
        Me.NextNumberNumberBox.CurrentBase = Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal
        Me.NextNumberNumberBox.ForeColor = System.Drawing.Color.Black
        Me.NextNumberNumberBox.Location = New System.Drawing.Point(3, 98)
        Me.NextNumberNumberBox.LongValue = CType(1, Long)
        Me.NextNumberNumberBox.Maximum = CType(2147483647, ULong)
        Me.NextNumberNumberBox.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.NextNumberNumberBox.MinimumSize = New System.Drawing.Size(100, 20)
        Me.NextNumberNumberBox.Name = "NextNumberNumberBox"
        Me.NextNumberNumberBox.NumberText = "1"
        Me.NextNumberNumberBox.SelectionLength = 0
        Me.NextNumberNumberBox.SelectionStart = 0
        Me.NextNumberNumberBox.Size = New System.Drawing.Size(200, 20)
        Me.NextNumberNumberBox.TabIndex = 70
        Me.NextNumberNumberBox.Value = CType(1, ULong)
        '
        'FileGroupPanel
        '
        Me.FileGroupPanel.Controls.Add(Me.BxFileChooser1)
        Me.FileGroupPanel.Controls.Add(Me.CurrentPositionNumber)
        Me.FileGroupPanel.Controls.Add(Me.Label6)
        Me.FileGroupPanel.Enabled = False
        Me.FileGroupPanel.Location = New System.Drawing.Point(32, 62)
        Me.FileGroupPanel.Name = "FileGroupPanel"
        Me.FileGroupPanel.Size = New System.Drawing.Size(447, 71)
        Me.FileGroupPanel.TabIndex = 68
        '
        'BxFileChooser1
        '
        Me.BxFileChooser1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxFileChooser1.CheckFileExists = False
        Me.BxFileChooser1.InitialDirectory = Nothing
        Me.BxFileChooser1.Location = New System.Drawing.Point(3, 3)
        Me.BxFileChooser1.Name = "BxFileChooser1"
        Me.BxFileChooser1.SelectedPath = ""
        Me.BxFileChooser1.Size = New System.Drawing.Size(413, 21)
        Me.BxFileChooser1.Style = Bridalio.Windows.Forms.BxFileChooserStyle.ChooseFile
        Me.BxFileChooser1.TabIndex = 66
        '
        'CurrentPositionNumber
        '
        Me.CurrentPositionNumber.AbsolutMinimum = CType(0, ULong)
        Me.CurrentPositionNumber.AllowedBases = CType((Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal), Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.CurrentPositionNumber.BackColor = System.Drawing.SystemColors.Window
        Me.CurrentPositionNumber.CurrentBase = Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal
        Me.CurrentPositionNumber.ForeColor = System.Drawing.Color.Black
        Me.CurrentPositionNumber.Location = New System.Drawing.Point(3, 43)
        Me.CurrentPositionNumber.LongValue = CType(1, Long)
        Me.CurrentPositionNumber.Maximum = CType(2147483647, ULong)
        Me.CurrentPositionNumber.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.CurrentPositionNumber.MinimumSize = New System.Drawing.Size(100, 20)
        Me.CurrentPositionNumber.Name = "CurrentPositionNumber"
        Me.CurrentPositionNumber.NumberText = "1"
        Me.CurrentPositionNumber.SelectionLength = 0
        Me.CurrentPositionNumber.SelectionStart = 0
        Me.CurrentPositionNumber.Size = New System.Drawing.Size(200, 20)
        Me.CurrentPositionNumber.TabIndex = 67
        Me.CurrentPositionNumber.Value = CType(1, ULong)
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.myCancelButton)
        Me.Panel1.Controls.Add(Me.OkButton)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 370)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(482, 55)
        Me.Panel1.TabIndex = 70
        '
        'SerialNumbers
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(482, 425)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BxHeaderControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SerialNumbers"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Serial Numbers"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BxHeaderControl1.ResumeLayout(False)
        Me.BxHeaderControl1.PerformLayout()
        Me.GeneratorGroupBox.ResumeLayout(False)
        Me.GeneratorGroupBox.PerformLayout()
        Me.FileGroupPanel.ResumeLayout(False)
        Me.FileGroupPanel.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents Label2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents Label3 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents Label4 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents rbnLoadSerialNumbersFromFile As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents Label6 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents rbnUseSerialNumberGenerator As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents txtShowNextAsAscii As System.Windows.Forms.TextBox
    Friend WithEvents txtShowNextAsHexCode As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents Label7 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents rbnNoSerialNumbers As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents myCancelButton As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents OkButton As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents BxHeaderControl1 As System.Windows.Forms.Panel
    Friend WithEvents BxFileChooser1 As Bridalio.Windows.Forms.BxFileChooser
    Friend WithEvents CurrentPositionNumber As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents ChipAddressNumberBox As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents ByteCountNumberBox As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents NextNumberNumberBox As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents IncrementNumberBox As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents EndianComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents NumberbaseComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents NumberFormatComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents BxLabel3 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents FileGroupPanel As System.Windows.Forms.Panel
    Friend WithEvents GeneratorGroupBox As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
End Namespace
