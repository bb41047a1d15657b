Namespace Windows.Forms

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class BxTextboxWithButton
        Inherits System.Windows.Forms.UserControl

        ' UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

        ' Wird vom Windows Form-Designer benötigt.
        Private components As System.ComponentModel.IContainer

        ' Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
        ' Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
        ' Das Bearbeiten mit dem Code-Editor ist nicht möglich.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container
            Me.ExtraBtn = New Bridalio.Windows.Forms.BxGdiButton
            Me.MainTextbox = New Bridalio.Windows.Forms.BxTextbox
            Me.BorderPanel = New Bridalio.Windows.Forms.BxTextboxWithButton.PanelWithBorder
            Me.ButtonToolTip = New System.Windows.Forms.ToolTip(Me.components)
            Me.BorderPanel.SuspendLayout()
            Me.SuspendLayout()
            '
            'ExtraBtn
            '
            Me.ExtraBtn.BackColor = System.Drawing.Color.Transparent
            Me.ExtraBtn.DialogResult = System.Windows.Forms.DialogResult.None
            Me.ExtraBtn.Dock = System.Windows.Forms.DockStyle.Right
            Me.ExtraBtn.FakeEnabled = False
            Me.ExtraBtn.Image = Nothing
            Me.ExtraBtn.Location = New System.Drawing.Point(283, 0)
            Me.ExtraBtn.Margin = New System.Windows.Forms.Padding(0)
            Me.ExtraBtn.Name = "ExtraBtn"
            Me.ExtraBtn.RaiseClickedOnButtonClicked = False
            Me.ExtraBtn.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
            Me.ExtraBtn.Size = New System.Drawing.Size(35, 22)
            Me.ExtraBtn.TabIndex = 30
            Me.ExtraBtn.TabStop = False
            Me.ExtraBtn.TextAreaPadding = New System.Windows.Forms.Padding(0)
            Me.ExtraBtn.TextWithColon = False
            Me.ExtraBtn.Title = Nothing
            Me.ExtraBtn.TitleColor = System.Drawing.SystemColors.WindowText
            '
            'MainTextbox
            '
            Me.MainTextbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.MainTextbox.BackColor = System.Drawing.Color.White
            Me.MainTextbox.BorderStyle = System.Windows.Forms.BorderStyle.None
            Me.MainTextbox.Location = New System.Drawing.Point(3, 4)
            Me.MainTextbox.Name = "MainTextbox"
            Me.MainTextbox.Size = New System.Drawing.Size(277, 13)
            Me.MainTextbox.TabIndex = 1
            '
            'BorderPanel
            '
            Me.BorderPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.BorderPanel.Controls.Add(Me.MainTextbox)
            Me.BorderPanel.Location = New System.Drawing.Point(0, 0)
            Me.BorderPanel.Name = "BorderPanel"
            Me.BorderPanel.Size = New System.Drawing.Size(283, 22)
            Me.BorderPanel.TabIndex = 32
            '
            'BxTextboxWithButton
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.BorderPanel)
            Me.Controls.Add(Me.ExtraBtn)
            Me.Name = "BxTextboxWithButton"
            Me.Size = New System.Drawing.Size(318, 22)
            Me.BorderPanel.ResumeLayout(False)
            Me.BorderPanel.PerformLayout()
            Me.ResumeLayout(False)

        End Sub

        Private WithEvents BorderPanel As PanelWithBorder
        Private WithEvents ExtraBtn As BxGdiButton
        Public WithEvents MainTextbox As BxTextbox
        Private WithEvents ButtonToolTip As System.Windows.Forms.ToolTip

    End Class

End Namespace
