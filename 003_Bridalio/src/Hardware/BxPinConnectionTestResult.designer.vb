Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxPinConnectionTestResult
    Inherits Windows.Forms.BxCustomForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxPinConnectionTestResult))
        Me.txtError = New System.Windows.Forms.TextBox()
        Me.btnAbort = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.btnIgnore = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.btnRetry = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.SuspendLayout()
        '
        'txtError
        '
        resources.ApplyResources(Me.txtError, "txtError")
        Me.txtError.Name = "txtError"
        '
        'btnAbort
        '
        resources.ApplyResources(Me.btnAbort, "btnAbort")
        Me.btnAbort.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.btnAbort.BackColor = System.Drawing.Color.Transparent
        Me.btnAbort.ColorBase = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnAbort.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.btnAbort.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.btnAbort.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.btnAbort.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAbort.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAbort.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.btnAbort.DisableFadeOut = False
        Me.btnAbort.FadingSpeed = 50
        Me.btnAbort.FlatAppearance.BorderSize = 0
        Me.btnAbort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAbort.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.None
        Me.btnAbort.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Top
        Me.btnAbort.ImageOffset = 0
        Me.btnAbort.ImageResizeToFit = False
        Me.btnAbort.IsPressed = False
        Me.btnAbort.KeepPress = False
        Me.btnAbort.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.btnAbort.MenuPos = New System.Drawing.Point(0, 0)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.OffsetImageAndText = 0
        Me.btnAbort.Radius = 2
        Me.btnAbort.ReservedWidthForButton = 0
        Me.btnAbort.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.Yes
        Me.btnAbort.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.No
        Me.btnAbort.SplitDistance = 0
        Me.btnAbort.TextColor = System.Drawing.SystemColors.ControlText
        Me.btnAbort.TextFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.TextStringID = 303
        Me.btnAbort.TextWithColon = False
        Me.btnAbort.Title = ""
        Me.btnAbort.TitleColor = System.Drawing.SystemColors.ControlText
        Me.btnAbort.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnAbort.UseVisualStyleBackColor = True
        '
        'btnIgnore
        '
        resources.ApplyResources(Me.btnIgnore, "btnIgnore")
        Me.btnIgnore.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.btnIgnore.BackColor = System.Drawing.Color.Transparent
        Me.btnIgnore.ColorBase = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnIgnore.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.btnIgnore.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.btnIgnore.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.btnIgnore.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnIgnore.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnIgnore.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.btnIgnore.DisableFadeOut = False
        Me.btnIgnore.FadingSpeed = 50
        Me.btnIgnore.FlatAppearance.BorderSize = 0
        Me.btnIgnore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnIgnore.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.None
        Me.btnIgnore.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Top
        Me.btnIgnore.ImageOffset = 0
        Me.btnIgnore.ImageResizeToFit = False
        Me.btnIgnore.IsPressed = False
        Me.btnIgnore.KeepPress = False
        Me.btnIgnore.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.btnIgnore.MenuPos = New System.Drawing.Point(0, 0)
        Me.btnIgnore.Name = "btnIgnore"
        Me.btnIgnore.OffsetImageAndText = 0
        Me.btnIgnore.Radius = 2
        Me.btnIgnore.ReservedWidthForButton = 0
        Me.btnIgnore.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.Yes
        Me.btnIgnore.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.No
        Me.btnIgnore.SplitDistance = 0
        Me.btnIgnore.TextColor = System.Drawing.SystemColors.ControlText
        Me.btnIgnore.TextFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIgnore.TextStringID = 1250
        Me.btnIgnore.TextWithColon = False
        Me.btnIgnore.Title = ""
        Me.btnIgnore.TitleColor = System.Drawing.SystemColors.ControlText
        Me.btnIgnore.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnIgnore.UseVisualStyleBackColor = True
        '
        'btnRetry
        '
        resources.ApplyResources(Me.btnRetry, "btnRetry")
        Me.btnRetry.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.btnRetry.BackColor = System.Drawing.Color.Transparent
        Me.btnRetry.ColorBase = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnRetry.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.btnRetry.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.btnRetry.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.btnRetry.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnRetry.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnRetry.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.btnRetry.DisableFadeOut = False
        Me.btnRetry.FadingSpeed = 50
        Me.btnRetry.FlatAppearance.BorderSize = 0
        Me.btnRetry.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRetry.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.None
        Me.btnRetry.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Top
        Me.btnRetry.ImageOffset = 0
        Me.btnRetry.ImageResizeToFit = False
        Me.btnRetry.IsPressed = False
        Me.btnRetry.KeepPress = False
        Me.btnRetry.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.btnRetry.MenuPos = New System.Drawing.Point(0, 0)
        Me.btnRetry.Name = "btnRetry"
        Me.btnRetry.OffsetImageAndText = 0
        Me.btnRetry.Radius = 2
        Me.btnRetry.ReservedWidthForButton = 0
        Me.btnRetry.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.Yes
        Me.btnRetry.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.No
        Me.btnRetry.SplitDistance = 0
        Me.btnRetry.TextColor = System.Drawing.SystemColors.ControlText
        Me.btnRetry.TextFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRetry.TextStringID = 1249
        Me.btnRetry.TextWithColon = False
        Me.btnRetry.Title = ""
        Me.btnRetry.TitleColor = System.Drawing.SystemColors.ControlText
        Me.btnRetry.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnRetry.UseVisualStyleBackColor = True
        '
        'BxPinConnectionTestResult
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnRetry)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.btnIgnore)
        Me.Controls.Add(Me.txtError)
        Me.Name = "BxPinConnectionTestResult"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents txtError As System.Windows.Forms.TextBox
    Private WithEvents btnAbort As Windows.Forms.RibbonStyle.BxRibbonButton
    Private WithEvents btnIgnore As Windows.Forms.RibbonStyle.BxRibbonButton
    Private WithEvents btnRetry As Windows.Forms.RibbonStyle.BxRibbonButton
End Class
End Namespace
