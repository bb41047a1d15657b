Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxFtpPathChooser
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        FtpBrowserDialog = New BxFtpBrowserDialog(components)
        TextButtonCtrl = New BxTextboxWithButton()
        SuspendLayout()
        '
        'FtpBrowserDialog
        '
        FtpBrowserDialog.FtpHost = Nothing
        FtpBrowserDialog.Password = Nothing
        FtpBrowserDialog.UserName = Nothing
        '
        'TextButtonCtrl
        '
        TextButtonCtrl.ButtonImage = My.Resources.Resources.dotdotdot_ftp_16x16_32bbp
        TextButtonCtrl.Dock = DockStyle.Fill
        TextButtonCtrl.Location = New Point(0, 0)
        TextButtonCtrl.Name = "TextButtonCtrl"
        TextButtonCtrl.Size = New Size(322, 22)
        TextButtonCtrl.TabIndex = 0
        '
        'BxFtpPathChooser
        '
        AutoScaleDimensions = New SizeF(6.0!, 13.0!)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(TextButtonCtrl)
        Name = "BxFtpPathChooser"
        Size = New Size(322, 22)
        ResumeLayout(False)

    End Sub

    Private WithEvents TextButtonCtrl As BxTextboxWithButton
    Private WithEvents FtpBrowserDialog As BxFtpBrowserDialog

End Class
End Namespace
