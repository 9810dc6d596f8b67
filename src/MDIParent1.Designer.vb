<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIParent1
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
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.mnuMaster = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLocation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReaders = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnulogStorePath = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFTPSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSMTPSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOperations = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReaderSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDataCollection = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDownloadUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUploadUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteAdminAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEnableUsers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewDeviceStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewDeviceLogList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeviceConnectivity = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreateUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.MenuStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.BackColor = System.Drawing.Color.LightSteelBlue
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMaster, Me.mnuOperations, Me.mnuView, Me.mnuCreateUser, Me.mnuExit})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(632, 24)
        Me.MenuStrip.TabIndex = 5
        Me.MenuStrip.Text = "MenuStrip"
        '
        'mnuMaster
        '
        Me.mnuMaster.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLocation, Me.mnuReaders, Me.mnulogStorePath, Me.mnuFTPSettings, Me.mnuSMTPSettings})
        Me.mnuMaster.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.mnuMaster.Name = "mnuMaster"
        Me.mnuMaster.Size = New System.Drawing.Size(60, 20)
        Me.mnuMaster.Text = "&Masters"
        '
        'mnuLocation
        '
        Me.mnuLocation.Name = "mnuLocation"
        Me.mnuLocation.Size = New System.Drawing.Size(160, 22)
        Me.mnuLocation.Text = "&Location"
        '
        'mnuReaders
        '
        Me.mnuReaders.Name = "mnuReaders"
        Me.mnuReaders.Size = New System.Drawing.Size(160, 22)
        Me.mnuReaders.Text = "&Readers"
        '
        'mnulogStorePath
        '
        Me.mnulogStorePath.Name = "mnulogStorePath"
        Me.mnulogStorePath.Size = New System.Drawing.Size(160, 22)
        Me.mnulogStorePath.Text = "Logs Strore Path"
        '
        'mnuFTPSettings
        '
        Me.mnuFTPSettings.Name = "mnuFTPSettings"
        Me.mnuFTPSettings.Size = New System.Drawing.Size(160, 22)
        Me.mnuFTPSettings.Text = "FTP Settings"
        '
        'mnuSMTPSettings
        '
        Me.mnuSMTPSettings.Name = "mnuSMTPSettings"
        Me.mnuSMTPSettings.Size = New System.Drawing.Size(160, 22)
        Me.mnuSMTPSettings.Text = "SMTP Settings"
        '
        'mnuOperations
        '
        Me.mnuOperations.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReaderSettings, Me.mnuDataCollection, Me.mnuDownloadUser, Me.mnuUploadUser, Me.mnuDeleteUser, Me.mnuDeleteAdminAll, Me.mnuEnableUsers})
        Me.mnuOperations.Name = "mnuOperations"
        Me.mnuOperations.Size = New System.Drawing.Size(77, 20)
        Me.mnuOperations.Text = "Operations"
        '
        'mnuReaderSettings
        '
        Me.mnuReaderSettings.Name = "mnuReaderSettings"
        Me.mnuReaderSettings.Size = New System.Drawing.Size(207, 22)
        Me.mnuReaderSettings.Text = "Reader Settings"
        '
        'mnuDataCollection
        '
        Me.mnuDataCollection.Name = "mnuDataCollection"
        Me.mnuDataCollection.Size = New System.Drawing.Size(207, 22)
        Me.mnuDataCollection.Text = "Data Collection"
        '
        'mnuDownloadUser
        '
        Me.mnuDownloadUser.Name = "mnuDownloadUser"
        Me.mnuDownloadUser.Size = New System.Drawing.Size(207, 22)
        Me.mnuDownloadUser.Text = "Download Users"
        '
        'mnuUploadUser
        '
        Me.mnuUploadUser.Name = "mnuUploadUser"
        Me.mnuUploadUser.Size = New System.Drawing.Size(207, 22)
        Me.mnuUploadUser.Text = "Upload Users"
        '
        'mnuDeleteUser
        '
        Me.mnuDeleteUser.Name = "mnuDeleteUser"
        Me.mnuDeleteUser.Size = New System.Drawing.Size(207, 22)
        Me.mnuDeleteUser.Text = "Delete Users"
        '
        'mnuDeleteAdminAll
        '
        Me.mnuDeleteAdminAll.Name = "mnuDeleteAdminAll"
        Me.mnuDeleteAdminAll.Size = New System.Drawing.Size(207, 22)
        Me.mnuDeleteAdminAll.Text = "Delete Admin && All Users"
        '
        'mnuEnableUsers
        '
        Me.mnuEnableUsers.Name = "mnuEnableUsers"
        Me.mnuEnableUsers.Size = New System.Drawing.Size(207, 22)
        Me.mnuEnableUsers.Text = "Enable/Disable Users"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewDeviceStatus, Me.mnuViewDeviceLogList, Me.mnuDeviceConnectivity})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(44, 20)
        Me.mnuView.Text = "&View"
        '
        'mnuViewDeviceStatus
        '
        Me.mnuViewDeviceStatus.Name = "mnuViewDeviceStatus"
        Me.mnuViewDeviceStatus.Size = New System.Drawing.Size(179, 22)
        Me.mnuViewDeviceStatus.Text = "Device &Status"
        '
        'mnuViewDeviceLogList
        '
        Me.mnuViewDeviceLogList.Name = "mnuViewDeviceLogList"
        Me.mnuViewDeviceLogList.Size = New System.Drawing.Size(179, 22)
        Me.mnuViewDeviceLogList.Text = "Device &LogList"
        '
        'mnuDeviceConnectivity
        '
        Me.mnuDeviceConnectivity.Name = "mnuDeviceConnectivity"
        Me.mnuDeviceConnectivity.Size = New System.Drawing.Size(179, 22)
        Me.mnuDeviceConnectivity.Text = "Device &Connectivity"
        '
        'mnuCreateUser
        '
        Me.mnuCreateUser.Name = "mnuCreateUser"
        Me.mnuCreateUser.Size = New System.Drawing.Size(79, 20)
        Me.mnuCreateUser.Text = "Create User"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(38, 20)
        Me.mnuExit.Text = "E&xit"
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 431)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(632, 22)
        Me.StatusStrip.TabIndex = 7
        Me.StatusStrip.Text = "StatusStrip"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel.Text = "Status"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(143, 6)
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save &As"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(143, 6)
        '
        'PrintSetupToolStripMenuItem
        '
        Me.PrintSetupToolStripMenuItem.Name = "PrintSetupToolStripMenuItem"
        Me.PrintSetupToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.PrintSetupToolStripMenuItem.Text = "Print Setup"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(143, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox1.Location = New System.Drawing.Point(0, 27)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(630, 37)
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'MDIParent1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.BackgroundImage = My.Resources.Resources.bg1
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(632, 453)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.StatusStrip)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "MDIParent1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SmartFP.Net"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents mnuMaster As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuLocation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReaders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOperations As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReaderSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents mnuDataCollection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDownloadUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUploadUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreateUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteAdminAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewDeviceStatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnulogStorePath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFTPSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSMTPSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewDeviceLogList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeviceConnectivity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEnableUsers As System.Windows.Forms.ToolStripMenuItem

End Class
