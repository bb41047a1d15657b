Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HexEditorFindReplaceForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HexEditorFindReplaceForm))
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.rbnSearchWithinBinaryCode = New Bridalio.Windows.Forms.BxRadioButton
        Me.rbnSearchWithinAnsiCode = New Bridalio.Windows.Forms.BxRadioButton
        Me.chkIgnoreCase = New Bridalio.Windows.Forms.BxCheckBox
        Me.Label4 = New Bridalio.Windows.Forms.BxLabel
        Me.GroupBox1 = New Bridalio.Windows.Forms.BxGroupBox
        Me.ReplaceGroupbox = New Bridalio.Windows.Forms.BxGroupBox
        Me.txtReplaceWith = New System.Windows.Forms.TextBox
        Me.Label1 = New Bridalio.Windows.Forms.BxLabel
        Me.GroupBox3 = New Bridalio.Windows.Forms.BxGroupBox
        Me.chkSearchWithinSelection = New Bridalio.Windows.Forms.BxCheckBox
        Me.chkSearchUp = New Bridalio.Windows.Forms.BxCheckBox
        Me.btnSearch = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
        Me.btnReplace = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
        Me.btnReplaceAll = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
        Me.btnClose = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
        Me.GroupBox1.SuspendLayout()
        Me.ReplaceGroupbox.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtSearch
        '
        resources.ApplyResources(Me.txtSearch, "txtSearch")
        Me.txtSearch.Name = "txtSearch"
        '
        'rbnSearchWithinBinaryCode
        '
        resources.ApplyResources(Me.rbnSearchWithinBinaryCode, "rbnSearchWithinBinaryCode")
        Me.rbnSearchWithinBinaryCode.Checked = True
        Me.rbnSearchWithinBinaryCode.Name = "rbnSearchWithinBinaryCode"
        Me.rbnSearchWithinBinaryCode.TabStop = True
        Me.rbnSearchWithinBinaryCode.TextStringID = CType(184, Short)
        Me.rbnSearchWithinBinaryCode.TextWithColon = False
        Me.rbnSearchWithinBinaryCode.UseVisualStyleBackColor = True
        '
        'rbnSearchWithinAnsiCode
        '
        resources.ApplyResources(Me.rbnSearchWithinAnsiCode, "rbnSearchWithinAnsiCode")
        Me.rbnSearchWithinAnsiCode.Name = "rbnSearchWithinAnsiCode"
        Me.rbnSearchWithinAnsiCode.TextStringID = CType(183, Short)
        Me.rbnSearchWithinAnsiCode.TextWithColon = False
        Me.rbnSearchWithinAnsiCode.UseVisualStyleBackColor = True
        '
        'chkIgnoreCase
        '
        resources.ApplyResources(Me.chkIgnoreCase, "chkIgnoreCase")
        Me.chkIgnoreCase.Name = "chkIgnoreCase"
        Me.chkIgnoreCase.TextStringID = CType(111, Short)
        Me.chkIgnoreCase.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        Me.Label4.SkipEvents = False
        Me.Label4.TextStringID = CType(189, Short)
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GroupBox1.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox1.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Standard
        Me.GroupBox1.Controls.Add(Me.txtSearch)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.rbnSearchWithinBinaryCode)
        Me.GroupBox1.Controls.Add(Me.rbnSearchWithinAnsiCode)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.TextStringID = CType(181, Short)
        Me.GroupBox1.TextWithColon = False
        '
        'ReplaceGroupbox
        '
        resources.ApplyResources(Me.ReplaceGroupbox, "ReplaceGroupbox")
        Me.ReplaceGroupbox.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ReplaceGroupbox.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ReplaceGroupbox.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Standard
        Me.ReplaceGroupbox.Controls.Add(Me.txtReplaceWith)
        Me.ReplaceGroupbox.Controls.Add(Me.Label1)
        Me.ReplaceGroupbox.Name = "ReplaceGroupbox"
        Me.ReplaceGroupbox.TabStop = False
        Me.ReplaceGroupbox.TextStringID = CType(175, Short)
        Me.ReplaceGroupbox.TextWithColon = False
        '
        'txtReplaceWith
        '
        resources.ApplyResources(Me.txtReplaceWith, "txtReplaceWith")
        Me.txtReplaceWith.Name = "txtReplaceWith"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        Me.Label1.SkipEvents = False
        Me.Label1.TextStringID = CType(189, Short)
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GroupBox3.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox3.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Standard
        Me.GroupBox3.Controls.Add(Me.chkSearchWithinSelection)
        Me.GroupBox3.Controls.Add(Me.chkSearchUp)
        Me.GroupBox3.Controls.Add(Me.chkIgnoreCase)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.TextStringID = CType(154, Short)
        Me.GroupBox3.TextWithColon = False
        '
        'chkSearchWithinSelection
        '
        resources.ApplyResources(Me.chkSearchWithinSelection, "chkSearchWithinSelection")
        Me.chkSearchWithinSelection.Name = "chkSearchWithinSelection"
        Me.chkSearchWithinSelection.TextStringID = CType(185, Short)
        Me.chkSearchWithinSelection.UseVisualStyleBackColor = True
        '
        'chkSearchUp
        '
        resources.ApplyResources(Me.chkSearchUp, "chkSearchUp")
        Me.chkSearchUp.Name = "chkSearchUp"
        Me.chkSearchUp.TextStringID = CType(182, Short)
        Me.chkSearchUp.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.btnSearch.BackColor = System.Drawing.Color.Transparent
        Me.btnSearch.ColorBase = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnSearch.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.btnSearch.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.btnSearch.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.btnSearch.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSearch.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSearch.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSearch.DisableFadeOut = False
        Me.btnSearch.FadingSpeed = 50
        Me.btnSearch.FlatAppearance.BorderSize = 0
        Me.btnSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSearch.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.None
        Me.btnSearch.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Top
        Me.btnSearch.ImageOffset = 0
        Me.btnSearch.ImageResizeToFit = False
        Me.btnSearch.IsPressed = False
        Me.btnSearch.KeepPress = False
        Me.btnSearch.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.btnSearch.MenuPos = New System.Drawing.Point(0, 0)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.OffsetImageAndText = 0
        Me.btnSearch.Radius = 2
        Me.btnSearch.ReservedWidthForButton = 0
        Me.btnSearch.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.Yes
        Me.btnSearch.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.No
        Me.btnSearch.SplitDistance = 0
        Me.btnSearch.TextColor = System.Drawing.SystemColors.ControlText
        Me.btnSearch.TextFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.TextStringID = CType(179, Short)
        Me.btnSearch.TextWithColon = False
        Me.btnSearch.Title = ""
        Me.btnSearch.TitleColor = System.Drawing.SystemColors.ControlText
        Me.btnSearch.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnReplace
        '
        resources.ApplyResources(Me.btnReplace, "btnReplace")
        Me.btnReplace.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.btnReplace.BackColor = System.Drawing.Color.Transparent
        Me.btnReplace.ColorBase = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnReplace.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.btnReplace.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.btnReplace.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.btnReplace.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnReplace.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnReplace.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnReplace.DisableFadeOut = False
        Me.btnReplace.FadingSpeed = 50
        Me.btnReplace.FlatAppearance.BorderSize = 0
        Me.btnReplace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnReplace.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.None
        Me.btnReplace.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Top
        Me.btnReplace.ImageOffset = 0
        Me.btnReplace.ImageResizeToFit = False
        Me.btnReplace.IsPressed = False
        Me.btnReplace.KeepPress = False
        Me.btnReplace.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.btnReplace.MenuPos = New System.Drawing.Point(0, 0)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.OffsetImageAndText = 0
        Me.btnReplace.Radius = 2
        Me.btnReplace.ReservedWidthForButton = 0
        Me.btnReplace.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.Yes
        Me.btnReplace.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.No
        Me.btnReplace.SplitDistance = 0
        Me.btnReplace.TextColor = System.Drawing.SystemColors.ControlText
        Me.btnReplace.TextFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReplace.TextStringID = CType(173, Short)
        Me.btnReplace.TextWithColon = False
        Me.btnReplace.Title = ""
        Me.btnReplace.TitleColor = System.Drawing.SystemColors.ControlText
        Me.btnReplace.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnReplace.UseVisualStyleBackColor = True
        '
        'btnReplaceAll
        '
        resources.ApplyResources(Me.btnReplaceAll, "btnReplaceAll")
        Me.btnReplaceAll.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.btnReplaceAll.BackColor = System.Drawing.Color.Transparent
        Me.btnReplaceAll.ColorBase = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnReplaceAll.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.btnReplaceAll.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.btnReplaceAll.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.btnReplaceAll.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnReplaceAll.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnReplaceAll.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnReplaceAll.DisableFadeOut = False
        Me.btnReplaceAll.FadingSpeed = 50
        Me.btnReplaceAll.FlatAppearance.BorderSize = 0
        Me.btnReplaceAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnReplaceAll.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.None
        Me.btnReplaceAll.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Top
        Me.btnReplaceAll.ImageOffset = 0
        Me.btnReplaceAll.ImageResizeToFit = False
        Me.btnReplaceAll.IsPressed = False
        Me.btnReplaceAll.KeepPress = False
        Me.btnReplaceAll.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.btnReplaceAll.MenuPos = New System.Drawing.Point(0, 0)
        Me.btnReplaceAll.Name = "btnReplaceAll"
        Me.btnReplaceAll.OffsetImageAndText = 0
        Me.btnReplaceAll.Radius = 2
        Me.btnReplaceAll.ReservedWidthForButton = 0
        Me.btnReplaceAll.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.Yes
        Me.btnReplaceAll.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.No
        Me.btnReplaceAll.SplitDistance = 0
        Me.btnReplaceAll.TextColor = System.Drawing.SystemColors.ControlText
        Me.btnReplaceAll.TextFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReplaceAll.TextStringID = CType(174, Short)
        Me.btnReplaceAll.TextWithColon = False
        Me.btnReplaceAll.Title = ""
        Me.btnReplaceAll.TitleColor = System.Drawing.SystemColors.ControlText
        Me.btnReplaceAll.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnReplaceAll.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.btnClose.BackColor = System.Drawing.Color.Transparent
        Me.btnClose.ColorBase = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnClose.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.btnClose.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.btnClose.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.btnClose.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnClose.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.DisableFadeOut = False
        Me.btnClose.FadingSpeed = 50
        Me.btnClose.FlatAppearance.BorderSize = 0
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.None
        Me.btnClose.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Top
        Me.btnClose.ImageOffset = 0
        Me.btnClose.ImageResizeToFit = False
        Me.btnClose.IsPressed = False
        Me.btnClose.KeepPress = False
        Me.btnClose.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.btnClose.MenuPos = New System.Drawing.Point(0, 0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.OffsetImageAndText = 0
        Me.btnClose.Radius = 2
        Me.btnClose.ReservedWidthForButton = 0
        Me.btnClose.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.Yes
        Me.btnClose.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.No
        Me.btnClose.SplitDistance = 0
        Me.btnClose.TextColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.TextFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.TextStringID = CType(81, Short)
        Me.btnClose.TextWithColon = False
        Me.btnClose.Title = ""
        Me.btnClose.TitleColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'HexEditorFindReplaceForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnReplaceAll)
        Me.Controls.Add(Me.btnReplace)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.ReplaceGroupbox)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HexEditorFindReplaceForm"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ReplaceGroupbox.ResumeLayout(False)
        Me.ReplaceGroupbox.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents rbnSearchWithinBinaryCode As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents rbnSearchWithinAnsiCode As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents chkIgnoreCase As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents Label4 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents GroupBox1 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents ReplaceGroupbox As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents txtReplaceWith As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents GroupBox3 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents chkSearchWithinSelection As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents chkSearchUp As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents btnSearch As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents btnReplace As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents btnReplaceAll As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents btnClose As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
End Class
End Namespace
