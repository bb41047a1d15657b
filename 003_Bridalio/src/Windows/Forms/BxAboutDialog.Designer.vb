Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Runtime.InteropServices.ComVisible(True)> _
Partial Class BxAboutDialog
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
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
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxAboutDialog))
    Me.Panel1 = New System.Windows.Forms.Panel
    Me.PictureBox1 = New System.Windows.Forms.PictureBox
    Me.VersionLabel = New System.Windows.Forms.Label
    Me.CommonAppDataLinkLabel = New System.Windows.Forms.LinkLabel
    Me.MyAppDataFolderLinkLabel = New System.Windows.Forms.LinkLabel
    Me.MySettingsFolderLinkLabel = New System.Windows.Forms.LinkLabel
    Me.UserConfigFolderLinkLabel = New System.Windows.Forms.LinkLabel
    Me.SystemInformation = New System.Windows.Forms.Label
    Me.CopyrightLbl = New System.Windows.Forms.Label
    Me.Label3 = New System.Windows.Forms.Label
    Me.ImagePanel = New System.Windows.Forms.Panel
    Me.HomepageLinkLabel = New System.Windows.Forms.LinkLabel
    Me.SpecialFolder = New System.Windows.Forms.Label
    Me.SystemPlatformLabel = New System.Windows.Forms.Label
    Me.SystemNameLabel = New System.Windows.Forms.Label
    Me.PhysicalMemoryLabel = New System.Windows.Forms.Label
    Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
    Me.SystemVersionLabel = New System.Windows.Forms.Label
    Me.VirtualMemoryLabel = New System.Windows.Forms.Label
    Me.ApplicationFolderLink = New System.Windows.Forms.LinkLabel
    Me.Panel1.SuspendLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Panel1
    '
    Me.Panel1.BackColor = System.Drawing.Color.Black
    Me.Panel1.Controls.Add(Me.PictureBox1)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel1.Location = New System.Drawing.Point(0, 0)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(374, 24)
    Me.Panel1.TabIndex = 0
    '
    'PictureBox1
    '
    Me.PictureBox1.Image = My.Resources.Resources.Bridalio
    Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(100, 18)
    Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.PictureBox1.TabIndex = 1
    Me.PictureBox1.TabStop = False
    '
    'VersionLabel
    '
    Me.VersionLabel.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.VersionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.VersionLabel.Location = New System.Drawing.Point(0, 158)
    Me.VersionLabel.Name = "VersionLabel"
    Me.VersionLabel.Size = New System.Drawing.Size(374, 23)
    Me.VersionLabel.TabIndex = 1
    Me.VersionLabel.Text = "Name and Version Info"
    Me.VersionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'CommonAppDataLinkLabel
    '
    Me.CommonAppDataLinkLabel.AutoEllipsis = True
    Me.CommonAppDataLinkLabel.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.CommonAppDataLinkLabel.LinkColor = System.Drawing.Color.RoyalBlue
    Me.CommonAppDataLinkLabel.Location = New System.Drawing.Point(0, 413)
    Me.CommonAppDataLinkLabel.Name = "CommonAppDataLinkLabel"
    Me.CommonAppDataLinkLabel.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
    Me.CommonAppDataLinkLabel.Size = New System.Drawing.Size(374, 23)
    Me.CommonAppDataLinkLabel.TabIndex = 5
    Me.CommonAppDataLinkLabel.TabStop = True
    Me.CommonAppDataLinkLabel.Text = "Application Data Folder (shared by all users)"
    '
    'MyAppDataFolderLinkLabel
    '
    Me.MyAppDataFolderLinkLabel.AutoEllipsis = True
    Me.MyAppDataFolderLinkLabel.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.MyAppDataFolderLinkLabel.LinkColor = System.Drawing.Color.RoyalBlue
    Me.MyAppDataFolderLinkLabel.Location = New System.Drawing.Point(0, 436)
    Me.MyAppDataFolderLinkLabel.Name = "MyAppDataFolderLinkLabel"
    Me.MyAppDataFolderLinkLabel.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
    Me.MyAppDataFolderLinkLabel.Size = New System.Drawing.Size(374, 23)
    Me.MyAppDataFolderLinkLabel.TabIndex = 7
    Me.MyAppDataFolderLinkLabel.TabStop = True
    Me.MyAppDataFolderLinkLabel.Text = "My roaming Application Data Folder"
    '
    'MySettingsFolderLinkLabel
    '
    Me.MySettingsFolderLinkLabel.AutoEllipsis = True
    Me.MySettingsFolderLinkLabel.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.MySettingsFolderLinkLabel.LinkColor = System.Drawing.Color.RoyalBlue
    Me.MySettingsFolderLinkLabel.Location = New System.Drawing.Point(0, 459)
    Me.MySettingsFolderLinkLabel.Name = "MySettingsFolderLinkLabel"
    Me.MySettingsFolderLinkLabel.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
    Me.MySettingsFolderLinkLabel.Size = New System.Drawing.Size(374, 23)
    Me.MySettingsFolderLinkLabel.TabIndex = 9
    Me.MySettingsFolderLinkLabel.TabStop = True
    Me.MySettingsFolderLinkLabel.Text = "My local Application Data Folder"
    '
    'UserConfigFolderLinkLabel
    '
    Me.UserConfigFolderLinkLabel.AutoEllipsis = True
    Me.UserConfigFolderLinkLabel.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.UserConfigFolderLinkLabel.LinkColor = System.Drawing.Color.RoyalBlue
    Me.UserConfigFolderLinkLabel.Location = New System.Drawing.Point(0, 482)
    Me.UserConfigFolderLinkLabel.Name = "UserConfigFolderLinkLabel"
    Me.UserConfigFolderLinkLabel.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
    Me.UserConfigFolderLinkLabel.Size = New System.Drawing.Size(374, 23)
    Me.UserConfigFolderLinkLabel.TabIndex = 11
    Me.UserConfigFolderLinkLabel.TabStop = True
    Me.UserConfigFolderLinkLabel.Text = "Folder of my user.config file"
    '
    'SystemInformation
    '
    Me.SystemInformation.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.SystemInformation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SystemInformation.Location = New System.Drawing.Point(0, 250)
    Me.SystemInformation.Name = "SystemInformation"
    Me.SystemInformation.Size = New System.Drawing.Size(374, 20)
    Me.SystemInformation.TabIndex = 12
    Me.SystemInformation.Text = "System Information"
    '
    'CopyrightLbl
    '
    Me.CopyrightLbl.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.CopyrightLbl.Location = New System.Drawing.Point(0, 181)
    Me.CopyrightLbl.Name = "CopyrightLbl"
    Me.CopyrightLbl.Size = New System.Drawing.Size(374, 23)
    Me.CopyrightLbl.TabIndex = 2
    Me.CopyrightLbl.Text = "© 2009 Bridalio Electronics"
    Me.CopyrightLbl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label3
    '
    Me.Label3.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Label3.Location = New System.Drawing.Point(0, 227)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(374, 23)
    Me.Label3.TabIndex = 13
    Me.Label3.Text = "by Dipl.-Ing. (FH) A. Sample"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'ImagePanel
    '
    Me.ImagePanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
    Me.ImagePanel.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ImagePanel.Location = New System.Drawing.Point(0, 24)
    Me.ImagePanel.Name = "ImagePanel"
    Me.ImagePanel.Size = New System.Drawing.Size(374, 134)
    Me.ImagePanel.TabIndex = 2
    '
    'HomepageLinkLabel
    '
    Me.HomepageLinkLabel.AutoEllipsis = True
    Me.HomepageLinkLabel.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.HomepageLinkLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.HomepageLinkLabel.LinkColor = System.Drawing.SystemColors.WindowText
    Me.HomepageLinkLabel.Location = New System.Drawing.Point(0, 204)
    Me.HomepageLinkLabel.Name = "HomepageLinkLabel"
    Me.HomepageLinkLabel.Size = New System.Drawing.Size(374, 23)
    Me.HomepageLinkLabel.TabIndex = 14
    Me.HomepageLinkLabel.TabStop = True
    Me.HomepageLinkLabel.Text = "www.bridalio.com"
    Me.HomepageLinkLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'SpecialFolder
    '
    Me.SpecialFolder.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.SpecialFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SpecialFolder.Location = New System.Drawing.Point(0, 370)
    Me.SpecialFolder.Name = "SpecialFolder"
    Me.SpecialFolder.Size = New System.Drawing.Size(374, 20)
    Me.SpecialFolder.TabIndex = 15
    Me.SpecialFolder.Text = "Special Folder"
    '
    'SystemPlatformLabel
    '
    Me.SystemPlatformLabel.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.SystemPlatformLabel.Location = New System.Drawing.Point(0, 310)
    Me.SystemPlatformLabel.Name = "SystemPlatformLabel"
    Me.SystemPlatformLabel.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
    Me.SystemPlatformLabel.Size = New System.Drawing.Size(374, 20)
    Me.SystemPlatformLabel.TabIndex = 16
    Me.SystemPlatformLabel.Text = "OSPlatform:"
    '
    'SystemNameLabel
    '
    Me.SystemNameLabel.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.SystemNameLabel.Location = New System.Drawing.Point(0, 270)
    Me.SystemNameLabel.Name = "SystemNameLabel"
    Me.SystemNameLabel.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
    Me.SystemNameLabel.Size = New System.Drawing.Size(374, 20)
    Me.SystemNameLabel.TabIndex = 17
    Me.SystemNameLabel.Text = "OS:"
    '
    'PhysicalMemoryLabel
    '
    Me.PhysicalMemoryLabel.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.PhysicalMemoryLabel.Location = New System.Drawing.Point(0, 330)
    Me.PhysicalMemoryLabel.Name = "PhysicalMemoryLabel"
    Me.PhysicalMemoryLabel.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
    Me.PhysicalMemoryLabel.Size = New System.Drawing.Size(374, 20)
    Me.PhysicalMemoryLabel.TabIndex = 18
    Me.PhysicalMemoryLabel.Text = "PhysicalMemory:"
    '
    'Timer1
    '
    Me.Timer1.Enabled = True
    Me.Timer1.Interval = 1000
    '
    'SystemVersionLabel
    '
    Me.SystemVersionLabel.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.SystemVersionLabel.Location = New System.Drawing.Point(0, 290)
    Me.SystemVersionLabel.Name = "SystemVersionLabel"
    Me.SystemVersionLabel.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
    Me.SystemVersionLabel.Size = New System.Drawing.Size(374, 20)
    Me.SystemVersionLabel.TabIndex = 19
    Me.SystemVersionLabel.Text = "OSVersion:"
    '
    'VirtualMemoryLabel
    '
    Me.VirtualMemoryLabel.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.VirtualMemoryLabel.Location = New System.Drawing.Point(0, 350)
    Me.VirtualMemoryLabel.Name = "VirtualMemoryLabel"
    Me.VirtualMemoryLabel.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
    Me.VirtualMemoryLabel.Size = New System.Drawing.Size(374, 20)
    Me.VirtualMemoryLabel.TabIndex = 20
    Me.VirtualMemoryLabel.Text = "Virtual Memory:"
    '
    'ApplicationFolderLink
    '
    Me.ApplicationFolderLink.AutoEllipsis = True
    Me.ApplicationFolderLink.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.ApplicationFolderLink.LinkColor = System.Drawing.Color.RoyalBlue
    Me.ApplicationFolderLink.Location = New System.Drawing.Point(0, 390)
    Me.ApplicationFolderLink.Name = "ApplicationFolderLink"
    Me.ApplicationFolderLink.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
    Me.ApplicationFolderLink.Size = New System.Drawing.Size(374, 23)
    Me.ApplicationFolderLink.TabIndex = 21
    Me.ApplicationFolderLink.TabStop = True
    Me.ApplicationFolderLink.Text = "Application Folder"
    '
    'BxAboutDialog
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.White
    Me.ClientSize = New System.Drawing.Size(374, 505)
    Me.Controls.Add(Me.ImagePanel)
    Me.Controls.Add(Me.VersionLabel)
    Me.Controls.Add(Me.CopyrightLbl)
    Me.Controls.Add(Me.HomepageLinkLabel)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.SystemInformation)
    Me.Controls.Add(Me.SystemNameLabel)
    Me.Controls.Add(Me.SystemVersionLabel)
    Me.Controls.Add(Me.SystemPlatformLabel)
    Me.Controls.Add(Me.PhysicalMemoryLabel)
    Me.Controls.Add(Me.VirtualMemoryLabel)
    Me.Controls.Add(Me.SpecialFolder)
    Me.Controls.Add(Me.ApplicationFolderLink)
    Me.Controls.Add(Me.CommonAppDataLinkLabel)
    Me.Controls.Add(Me.MyAppDataFolderLinkLabel)
    Me.Controls.Add(Me.MySettingsFolderLinkLabel)
    Me.Controls.Add(Me.UserConfigFolderLinkLabel)
    Me.Controls.Add(Me.Panel1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "BxAboutDialog"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "About Bridalio Editor"
    Me.Panel1.ResumeLayout(False)
    Me.Panel1.PerformLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
  Friend WithEvents VersionLabel As System.Windows.Forms.Label
  Friend WithEvents ImagePanel As System.Windows.Forms.Panel
  Friend WithEvents CommonAppDataLinkLabel As System.Windows.Forms.LinkLabel
  Friend WithEvents MyAppDataFolderLinkLabel As System.Windows.Forms.LinkLabel
  Friend WithEvents MySettingsFolderLinkLabel As System.Windows.Forms.LinkLabel
  Friend WithEvents UserConfigFolderLinkLabel As System.Windows.Forms.LinkLabel
  Friend WithEvents SystemInformation As System.Windows.Forms.Label
  Friend WithEvents CopyrightLbl As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents HomepageLinkLabel As System.Windows.Forms.LinkLabel
  Friend WithEvents SpecialFolder As System.Windows.Forms.Label
  Friend WithEvents SystemPlatformLabel As System.Windows.Forms.Label
  Friend WithEvents SystemNameLabel As System.Windows.Forms.Label
  Friend WithEvents PhysicalMemoryLabel As System.Windows.Forms.Label
  Friend WithEvents Timer1 As System.Windows.Forms.Timer
  Friend WithEvents SystemVersionLabel As System.Windows.Forms.Label
  Friend WithEvents VirtualMemoryLabel As System.Windows.Forms.Label
  Friend WithEvents ApplicationFolderLink As System.Windows.Forms.LinkLabel
End Class
End Namespace
