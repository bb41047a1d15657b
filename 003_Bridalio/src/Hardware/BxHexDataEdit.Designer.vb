Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class BxHexDataEdit
    Inherits System.Windows.Forms.UserControl

    'UserControl1 überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.tbValue = New System.Windows.Forms.TrackBar
        Me.BxGroupBox2 = New Bridalio.Windows.Forms.BxGroupBox
        Me.rbnModificateByPercent = New Bridalio.Windows.Forms.BxRadioButton
        Me.rbnModificateByValue = New Bridalio.Windows.Forms.BxRadioButton
        Me.BxGroupBox1 = New Bridalio.Windows.Forms.BxGroupBox
        Me.rbnOriginalData = New Bridalio.Windows.Forms.BxRadioButton
        Me.rbnActualData = New Bridalio.Windows.Forms.BxRadioButton
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.cboPreview = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxPanel1 = New Bridalio.Windows.Forms.BxPanel
        Me.btnAbort = New Bridalio.Windows.Forms.BxGdiButton
        Me.btnOK = New Bridalio.Windows.Forms.BxGdiButton
        CType(Me.tbValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BxGroupBox2.SuspendLayout()
        Me.BxGroupBox1.SuspendLayout()
        Me.BxPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbValue
        '
        Me.tbValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbValue.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.tbValue.Location = New System.Drawing.Point(9, 152)
        Me.tbValue.Maximum = 127
        Me.tbValue.Minimum = -128
        Me.tbValue.Name = "tbValue"
        Me.tbValue.Size = New System.Drawing.Size(218, 45)
        Me.tbValue.TabIndex = 103
        Me.tbValue.TickFrequency = 16
        '
        'BxGroupBox2
        '
        Me.BxGroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.BxGroupBox2.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BxGroupBox2.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxGroupBox2.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.LineOnly
        Me.BxGroupBox2.Controls.Add(Me.rbnModificateByPercent)
        Me.BxGroupBox2.Controls.Add(Me.rbnModificateByValue)
        Me.BxGroupBox2.Location = New System.Drawing.Point(3, 78)
        Me.BxGroupBox2.Name = "BxGroupBox2"
        Me.BxGroupBox2.Size = New System.Drawing.Size(279, 68)
        Me.BxGroupBox2.TabIndex = 2
        Me.BxGroupBox2.TabStop = False
        Me.BxGroupBox2.Text = "Änderungsart"
        Me.BxGroupBox2.TextStringID = 1626
        Me.BxGroupBox2.TextWithColon = False
        '
        'rbnModificateByPercent
        '
        Me.rbnModificateByPercent.AutoSize = True
        Me.rbnModificateByPercent.Checked = True
        Me.rbnModificateByPercent.Location = New System.Drawing.Point(6, 42)
        Me.rbnModificateByPercent.Name = "rbnModificateByPercent"
        Me.rbnModificateByPercent.Size = New System.Drawing.Size(130, 17)
        Me.rbnModificateByPercent.TabIndex = 107
        Me.rbnModificateByPercent.TabStop = True
        Me.rbnModificateByPercent.Text = "Prozentuale Änderung"
        Me.rbnModificateByPercent.TextStringID = 1628
        Me.rbnModificateByPercent.TextWithColon = False
        Me.rbnModificateByPercent.UseVisualStyleBackColor = True
        '
        'rbnModificateByValue
        '
        Me.rbnModificateByValue.AutoSize = True
        Me.rbnModificateByValue.Location = New System.Drawing.Point(6, 19)
        Me.rbnModificateByValue.Name = "rbnModificateByValue"
        Me.rbnModificateByValue.Size = New System.Drawing.Size(143, 17)
        Me.rbnModificateByValue.TabIndex = 106
        Me.rbnModificateByValue.Text = "Änderung um einen Wert"
        Me.rbnModificateByValue.TextStringID = 1627
        Me.rbnModificateByValue.TextWithColon = False
        Me.rbnModificateByValue.UseVisualStyleBackColor = True
        '
        'BxGroupBox1
        '
        Me.BxGroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.BxGroupBox1.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BxGroupBox1.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxGroupBox1.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.LineOnly
        Me.BxGroupBox1.Controls.Add(Me.rbnOriginalData)
        Me.BxGroupBox1.Controls.Add(Me.rbnActualData)
        Me.BxGroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.BxGroupBox1.Name = "BxGroupBox1"
        Me.BxGroupBox1.Size = New System.Drawing.Size(279, 69)
        Me.BxGroupBox1.TabIndex = 1
        Me.BxGroupBox1.TabStop = False
        Me.BxGroupBox1.Text = "Datenquelle"
        Me.BxGroupBox1.TextStringID = 1623
        Me.BxGroupBox1.TextWithColon = False
        '
        'rbnOriginalData
        '
        Me.rbnOriginalData.AutoSize = True
        Me.rbnOriginalData.Location = New System.Drawing.Point(6, 42)
        Me.rbnOriginalData.Name = "rbnOriginalData"
        Me.rbnOriginalData.Size = New System.Drawing.Size(174, 17)
        Me.rbnOriginalData.TabIndex = 105
        Me.rbnOriginalData.Text = "Von original Werten ausgehend"
        Me.rbnOriginalData.TextStringID = 1625
        Me.rbnOriginalData.TextWithColon = False
        Me.rbnOriginalData.UseVisualStyleBackColor = True
        '
        'rbnActualData
        '
        Me.rbnActualData.AutoSize = True
        Me.rbnActualData.Checked = True
        Me.rbnActualData.Location = New System.Drawing.Point(6, 19)
        Me.rbnActualData.Name = "rbnActualData"
        Me.rbnActualData.Size = New System.Drawing.Size(184, 17)
        Me.rbnActualData.TabIndex = 104
        Me.rbnActualData.TabStop = True
        Me.rbnActualData.Text = "Von aktuellen Werten ausgehend"
        Me.rbnActualData.TextStringID = 1624
        Me.rbnActualData.TextWithColon = False
        Me.rbnActualData.UseVisualStyleBackColor = True
        '
        'txtValue
        '
        Me.txtValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtValue.BackColor = System.Drawing.SystemColors.Window
        Me.txtValue.Location = New System.Drawing.Point(233, 152)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.ReadOnly = True
        Me.txtValue.Size = New System.Drawing.Size(43, 20)
        Me.txtValue.TabIndex = 104
        Me.txtValue.Text = "0"
        '
        'cboPreview
        '
        Me.cboPreview.BackColor = System.Drawing.Color.Transparent
        Me.cboPreview.Checked = True
        Me.cboPreview.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cboPreview.Location = New System.Drawing.Point(9, 200)
        Me.cboPreview.Name = "cboPreview"
        Me.cboPreview.Size = New System.Drawing.Size(248, 17)
        Me.cboPreview.TabIndex = 106
        Me.cboPreview.Text = "Vorschau"
        Me.cboPreview.TextStringID = 1150
        Me.cboPreview.UseVisualStyleBackColor = False
        '
        'BxPanel1
        '
        Me.BxPanel1.Controls.Add(Me.btnAbort)
        Me.BxPanel1.Controls.Add(Me.btnOK)
        Me.BxPanel1.Controls.Add(Me.cboPreview)
        Me.BxPanel1.Controls.Add(Me.txtValue)
        Me.BxPanel1.Controls.Add(Me.BxGroupBox2)
        Me.BxPanel1.Controls.Add(Me.BxGroupBox1)
        Me.BxPanel1.Controls.Add(Me.tbValue)
        Me.BxPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BxPanel1.Location = New System.Drawing.Point(0, 0)
        Me.BxPanel1.Name = "BxPanel1"
        Me.BxPanel1.PaintTopBorder = False
        Me.BxPanel1.Size = New System.Drawing.Size(285, 290)
        Me.BxPanel1.TabIndex = 106
        '
        'btnAbort
        '
        Me.btnAbort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAbort.BackColor = System.Drawing.Color.Transparent
        Me.btnAbort.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnAbort.FakeEnabled = False
        Me.btnAbort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAbort.Image = Nothing
        Me.btnAbort.Location = New System.Drawing.Point(9, 245)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.RaiseClickedOnButtonClicked = False
        Me.btnAbort.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.btnAbort.Size = New System.Drawing.Size(267, 23)
        Me.btnAbort.TabIndex = 136
        Me.btnAbort.Tag = ""
        Me.btnAbort.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnAbort.TextStringID = CType(303, Long)
        Me.btnAbort.TextWithColon = False
        Me.btnAbort.Title = Nothing
        Me.btnAbort.TitleColor = System.Drawing.SystemColors.ControlText
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.Transparent
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOK.FakeEnabled = False
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Image = Nothing
        Me.btnOK.Location = New System.Drawing.Point(9, 216)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RaiseClickedOnButtonClicked = False
        Me.btnOK.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.btnOK.Size = New System.Drawing.Size(267, 23)
        Me.btnOK.TabIndex = 135
        Me.btnOK.Tag = ""
        Me.btnOK.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnOK.TextStringID = CType(148, Long)
        Me.btnOK.TextWithColon = False
        Me.btnOK.Title = Nothing
        Me.btnOK.TitleColor = System.Drawing.SystemColors.ControlText
        '
        'BxHexDataEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BxPanel1)
        Me.Name = "BxHexDataEdit"
        Me.Size = New System.Drawing.Size(285, 290)
        CType(Me.tbValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BxGroupBox2.ResumeLayout(False)
        Me.BxGroupBox2.PerformLayout()
        Me.BxGroupBox1.ResumeLayout(False)
        Me.BxGroupBox1.PerformLayout()
        Me.BxPanel1.ResumeLayout(False)
        Me.BxPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BxGroupBox1 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents rbnOriginalData As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents rbnActualData As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents BxGroupBox2 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents rbnModificateByPercent As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents rbnModificateByValue As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents tbValue As System.Windows.Forms.TrackBar
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents cboPreview As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxPanel1 As Bridalio.Windows.Forms.BxPanel
    Private WithEvents btnOK As Bridalio.Windows.Forms.BxGdiButton
    Private WithEvents btnAbort As Bridalio.Windows.Forms.BxGdiButton
End Class
End Namespace
