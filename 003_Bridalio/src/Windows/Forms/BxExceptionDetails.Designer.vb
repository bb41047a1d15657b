Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxExceptionDetails
    Inherits System.Windows.Forms.Form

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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.MessageTextbox = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.StackTextbox = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.HelpTextBox = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.SourceTextBox = New System.Windows.Forms.TextBox()
        Me.InnerExceptionBtn = New Bridalio.Windows.Forms.BxButton()
        Me.CloseButton = New Bridalio.Windows.Forms.BxButton()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(477, 327)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.MessageTextbox)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(469, 301)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Message"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'MessageTextbox
        '
        Me.MessageTextbox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MessageTextbox.Location = New System.Drawing.Point(3, 3)
        Me.MessageTextbox.Multiline = True
        Me.MessageTextbox.Name = "MessageTextbox"
        Me.MessageTextbox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.MessageTextbox.Size = New System.Drawing.Size(463, 295)
        Me.MessageTextbox.TabIndex = 0
        Me.MessageTextbox.WordWrap = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.StackTextbox)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(469, 301)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Call Stack"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'StackTextbox
        '
        Me.StackTextbox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StackTextbox.Location = New System.Drawing.Point(3, 3)
        Me.StackTextbox.Multiline = True
        Me.StackTextbox.Name = "StackTextbox"
        Me.StackTextbox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.StackTextbox.Size = New System.Drawing.Size(463, 295)
        Me.StackTextbox.TabIndex = 1
        Me.StackTextbox.WordWrap = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.HelpTextBox)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(469, 301)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "HelpLink"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'HelpTextBox
        '
        Me.HelpTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpTextBox.Location = New System.Drawing.Point(3, 3)
        Me.HelpTextBox.Multiline = True
        Me.HelpTextBox.Name = "HelpTextBox"
        Me.HelpTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.HelpTextBox.Size = New System.Drawing.Size(463, 295)
        Me.HelpTextBox.TabIndex = 2
        Me.HelpTextBox.WordWrap = False
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.SourceTextBox)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(469, 301)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Source"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'SourceTextBox
        '
        Me.SourceTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SourceTextBox.Location = New System.Drawing.Point(3, 3)
        Me.SourceTextBox.Multiline = True
        Me.SourceTextBox.Name = "SourceTextBox"
        Me.SourceTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.SourceTextBox.Size = New System.Drawing.Size(463, 295)
        Me.SourceTextBox.TabIndex = 3
        Me.SourceTextBox.WordWrap = False
        '
        'InnerExceptionBtn
        '
        Me.InnerExceptionBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.InnerExceptionBtn.Location = New System.Drawing.Point(12, 345)
        Me.InnerExceptionBtn.Name = "InnerExceptionBtn"
        Me.InnerExceptionBtn.Size = New System.Drawing.Size(162, 23)
        Me.InnerExceptionBtn.TabIndex = 2
        Me.InnerExceptionBtn.TextStringID = 1847
        Me.InnerExceptionBtn.TextWithColon = False
        Me.InnerExceptionBtn.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Location = New System.Drawing.Point(356, 345)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(133, 23)
        Me.CloseButton.TabIndex = 0
        Me.CloseButton.Text = "Schließen"
        Me.CloseButton.TextStringID = 81
        Me.CloseButton.TextWithColon = False
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'ExceptionDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(501, 392)
        Me.Controls.Add(Me.InnerExceptionBtn)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CloseButton)
        Me.Name = "ExceptionDetails"
        Me.Text = "ExceptionDetails"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CloseButton As Bridalio.Windows.Forms.BxButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents MessageTextbox As System.Windows.Forms.TextBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents StackTextbox As System.Windows.Forms.TextBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents HelpTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents SourceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InnerExceptionBtn As Bridalio.Windows.Forms.BxButton
End Class
End Namespace
