Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxHexeditorInsertBytesDialog
    Inherits BxCustomForm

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
        Me.QuantityLabel = New BxLabel()
        Me.QuantityNumber = New BxNumberBox()
        Me.ValueLabel = New BxLabel()
        Me.ValueNumber = New BxNumberBox()
        Me.DescriptionCaptionLabel = New BxLabel()
        Me.DescriptionLabel = New BxLabel()
        Me.OkayButton = New BxGdiButton()
        Me.AbortButton = New BxGdiButton()
        Me.SuspendLayout()
        '
        'QuantityLabel
        '
        Me.QuantityLabel.AutoSize = True
        Me.QuantityLabel.Location = New System.Drawing.Point(12, 76)
        Me.QuantityLabel.Name = "QuantityLabel"
        Me.QuantityLabel.Size = New System.Drawing.Size(45, 13)
        Me.QuantityLabel.SkipEvents = False
        Me.QuantityLabel.TabIndex = 5
        Me.QuantityLabel.Text = "Anzahl: "
        Me.QuantityLabel.TextStringID = 1542
        Me.QuantityLabel.TextWithColon = True
        '
        'QuantityNumber
        '
        Me.QuantityNumber.AllowMinus = False
        Me.QuantityNumber.BackColor = System.Drawing.SystemColors.Window
        Me.QuantityNumber.CurrentBase = BxAllowedNumberBase.Decimal
        Me.QuantityNumber.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.QuantityNumber.IntegerValue = 1024
        Me.QuantityNumber.Location = New System.Drawing.Point(15, 92)
        Me.QuantityNumber.LongValue = CType(1024, Long)
        Me.QuantityNumber.Maximum = CType(68719476736, ULong)
        Me.QuantityNumber.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.QuantityNumber.Minimum = CType(-2147483648, Long)
        Me.QuantityNumber.MinimumIsNegative = True
        Me.QuantityNumber.MinimumSize = New System.Drawing.Size(100, 20)
        Me.QuantityNumber.Name = "QuantityNumber"
        Me.QuantityNumber.NumberText = "1024"
        Me.QuantityNumber.SelectionLength = 0
        Me.QuantityNumber.SelectionStart = 0
        Me.QuantityNumber.Size = New System.Drawing.Size(285, 20)
        Me.QuantityNumber.TabIndex = 4
        Me.QuantityNumber.Value = CType(1024, ULong)
        '
        'ValueLabel
        '
        Me.ValueLabel.AutoSize = True
        Me.ValueLabel.Location = New System.Drawing.Point(12, 120)
        Me.ValueLabel.Name = "ValueLabel"
        Me.ValueLabel.Size = New System.Drawing.Size(30, 13)
        Me.ValueLabel.SkipEvents = False
        Me.ValueLabel.TabIndex = 3
        Me.ValueLabel.Text = "Wert"
        Me.ValueLabel.TextStringID = 1002
        '
        'ValueNumber
        '
        Me.ValueNumber.AllowMinus = False
        Me.ValueNumber.BackColor = System.Drawing.SystemColors.Window
        Me.ValueNumber.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ValueNumber.IntegerValue = 255
        Me.ValueNumber.Location = New System.Drawing.Point(15, 136)
        Me.ValueNumber.LongValue = CType(255, Long)
        Me.ValueNumber.Maximum = CType(255, ULong)
        Me.ValueNumber.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.ValueNumber.Minimum = CType(-2147483648, Long)
        Me.ValueNumber.MinimumIsNegative = True
        Me.ValueNumber.MinimumSize = New System.Drawing.Size(100, 20)
        Me.ValueNumber.Name = "ValueNumber"
        Me.ValueNumber.NumberText = "FF"
        Me.ValueNumber.SelectionLength = 0
        Me.ValueNumber.SelectionStart = 0
        Me.ValueNumber.Size = New System.Drawing.Size(285, 20)
        Me.ValueNumber.TabIndex = 2
        Me.ValueNumber.Value = CType(255, ULong)
        '
        'DescriptionCaptionLabel
        '
        Me.DescriptionCaptionLabel.AutoSize = True
        Me.DescriptionCaptionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescriptionCaptionLabel.Location = New System.Drawing.Point(12, 9)
        Me.DescriptionCaptionLabel.Name = "DescriptionCaptionLabel"
        Me.DescriptionCaptionLabel.Size = New System.Drawing.Size(92, 13)
        Me.DescriptionCaptionLabel.SkipEvents = False
        Me.DescriptionCaptionLabel.TabIndex = 1
        Me.DescriptionCaptionLabel.Text = "Beschreibung: "
        Me.DescriptionCaptionLabel.TextStringID = 1054
        Me.DescriptionCaptionLabel.TextWithColon = True
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Location = New System.Drawing.Point(12, 27)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(288, 49)
        Me.DescriptionLabel.SkipEvents = False
        Me.DescriptionLabel.TabIndex = 0
        Me.DescriptionLabel.Text = "Die aktuelle Auswahl wird mit {0} Bytes mit dem Wert {1} ersetzt. Ist die Auswahl " &
    "leer, werden die Bytes eingefügt."
        Me.DescriptionLabel.TextStringID = 1541
        '
        'OkayButton
        '
        Me.OkayButton.BackColor = System.Drawing.Color.Transparent
        Me.OkayButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.OkayButton.FakeEnabled = False
        Me.OkayButton.Image = Nothing
        Me.OkayButton.Location = New System.Drawing.Point(144, 184)
        Me.OkayButton.Name = "OkayButton"
        Me.OkayButton.Renderer = BxRenderer.ProgExpress
        Me.OkayButton.Size = New System.Drawing.Size(75, 23)
        Me.OkayButton.TabIndex = 10
        Me.OkayButton.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.OkayButton.TextStringID = 148
        Me.OkayButton.TextWithColon = False
        Me.OkayButton.Title = Nothing
        Me.OkayButton.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'AbortButton
        '
        Me.AbortButton.BackColor = System.Drawing.Color.Transparent
        Me.AbortButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.AbortButton.FakeEnabled = False
        Me.AbortButton.Image = Nothing
        Me.AbortButton.Location = New System.Drawing.Point(225, 184)
        Me.AbortButton.Name = "AbortButton"
        Me.AbortButton.Renderer = BxRenderer.ProgExpress
        Me.AbortButton.Size = New System.Drawing.Size(75, 23)
        Me.AbortButton.TabIndex = 11
        Me.AbortButton.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.AbortButton.TextStringID = 544
        Me.AbortButton.TextWithColon = False
        Me.AbortButton.Title = Nothing
        Me.AbortButton.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'BxHexeditorInsertBytesDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(312, 219)
        Me.Controls.Add(Me.AbortButton)
        Me.Controls.Add(Me.OkayButton)
        Me.Controls.Add(Me.QuantityLabel)
        Me.Controls.Add(Me.QuantityNumber)
        Me.Controls.Add(Me.ValueLabel)
        Me.Controls.Add(Me.ValueNumber)
        Me.Controls.Add(Me.DescriptionCaptionLabel)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BxHexeditorInsertBytesDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Einfügen / Ersetzen"
        Me.TextStringID = 1543
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DescriptionLabel As BxLabel
    Friend WithEvents DescriptionCaptionLabel As BxLabel
    Friend WithEvents ValueNumber As BxNumberBox
    Friend WithEvents ValueLabel As BxLabel
    Friend WithEvents QuantityNumber As BxNumberBox
    Friend WithEvents QuantityLabel As BxLabel
    Friend WithEvents OkayButton As BxGdiButton
    Friend WithEvents AbortButton As BxGdiButton
End Class
End Namespace
