Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxSectorProtectionControl
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.grpBuffer = New Bridalio.Windows.Forms.BxGroupBox
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
        Me.txtSectorArray = New System.Windows.Forms.TextBox
        Me.grpBuffer.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpBuffer
        '
        Me.grpBuffer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grpBuffer.BackColor = System.Drawing.Color.Transparent
        Me.grpBuffer.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.grpBuffer.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.grpBuffer.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.LineOnly
        Me.grpBuffer.Controls.Add(Me.BxLabel1)
        Me.grpBuffer.Controls.Add(Me.txtSectorArray)
        Me.grpBuffer.Location = New System.Drawing.Point(3, 3)
        Me.grpBuffer.Name = "grpBuffer"
        Me.grpBuffer.Size = New System.Drawing.Size(501, 67)
        Me.grpBuffer.TabIndex = 17
        Me.grpBuffer.TabStop = False
        Me.grpBuffer.Tag = ""
        Me.grpBuffer.Text = "Protection Bits"
        Me.grpBuffer.TextStringID = 1165
        Me.grpBuffer.TextWithColon = False
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Location = New System.Drawing.Point(9, 23)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(301, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 28
        Me.BxLabel1.Text = "Die zu schützenden Sektoren eintragen (z.B. 0,3,5-7 oder 'all')."
        Me.BxLabel1.TextStringID = 1764
        '
        'txtSectorArray
        '
        Me.txtSectorArray.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSectorArray.Location = New System.Drawing.Point(12, 39)
        Me.txtSectorArray.Name = "txtSectorArray"
        Me.txtSectorArray.Size = New System.Drawing.Size(483, 20)
        Me.txtSectorArray.TabIndex = 27
        '
        'BxSectorProtectionControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpBuffer)
        Me.Name = "BxSectorProtectionControl"
        Me.Size = New System.Drawing.Size(507, 73)
        Me.grpBuffer.ResumeLayout(False)
        Me.grpBuffer.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpBuffer As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents txtSectorArray As System.Windows.Forms.TextBox
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel

End Class
End Namespace
