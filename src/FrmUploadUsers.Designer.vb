<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmUploadUsers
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButViewDownloadUsers = New System.Windows.Forms.Button()
        Me.ButExit = New System.Windows.Forms.Button()
        Me.ChkSelectAllReaders = New System.Windows.Forms.CheckBox()
        Me.LVUsers = New System.Windows.Forms.ListView()
        Me.LVShow = New System.Windows.Forms.ListView()
        Me.LVUpload = New System.Windows.Forms.ListView()
        Me.ChkSelectAllUsers = New System.Windows.Forms.CheckBox()
        Me.ChkSelectAllUploadReaders = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ButUploadUsers = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ButFind = New System.Windows.Forms.Button()
        Me.TxtCode = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtEnrollNo = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ButViewDownloadUsers)
        Me.Panel1.Location = New System.Drawing.Point(806, 35)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(164, 34)
        Me.Panel1.TabIndex = 15
        '
        'ButViewDownloadUsers
        '
        Me.ButViewDownloadUsers.Location = New System.Drawing.Point(3, 3)
        Me.ButViewDownloadUsers.Name = "ButViewDownloadUsers"
        Me.ButViewDownloadUsers.Size = New System.Drawing.Size(155, 25)
        Me.ButViewDownloadUsers.TabIndex = 1
        Me.ButViewDownloadUsers.Text = "&View Downloaded Users"
        Me.ButViewDownloadUsers.UseVisualStyleBackColor = True
        '
        'ButExit
        '
        Me.ButExit.Location = New System.Drawing.Point(429, 617)
        Me.ButExit.Name = "ButExit"
        Me.ButExit.Size = New System.Drawing.Size(155, 25)
        Me.ButExit.TabIndex = 14
        Me.ButExit.Text = "E&xit"
        Me.ButExit.UseVisualStyleBackColor = True
        '
        'ChkSelectAllReaders
        '
        Me.ChkSelectAllReaders.AutoSize = True
        Me.ChkSelectAllReaders.Location = New System.Drawing.Point(6, 168)
        Me.ChkSelectAllReaders.Name = "ChkSelectAllReaders"
        Me.ChkSelectAllReaders.Size = New System.Drawing.Size(79, 17)
        Me.ChkSelectAllReaders.TabIndex = 13
        Me.ChkSelectAllReaders.Text = "Select All"
        Me.ChkSelectAllReaders.UseVisualStyleBackColor = True
        '
        'LVUsers
        '
        Me.LVUsers.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LVUsers.CheckBoxes = True
        Me.LVUsers.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVUsers.GridLines = True
        Me.LVUsers.Location = New System.Drawing.Point(6, 191)
        Me.LVUsers.Name = "LVUsers"
        Me.LVUsers.Size = New System.Drawing.Size(979, 243)
        Me.LVUsers.TabIndex = 12
        Me.LVUsers.UseCompatibleStateImageBehavior = False
        '
        'LVShow
        '
        Me.LVShow.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LVShow.CheckBoxes = True
        Me.LVShow.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVShow.GridLines = True
        Me.LVShow.Location = New System.Drawing.Point(6, 23)
        Me.LVShow.Name = "LVShow"
        Me.LVShow.Size = New System.Drawing.Size(781, 139)
        Me.LVShow.TabIndex = 11
        Me.LVShow.UseCompatibleStateImageBehavior = False
        '
        'LVUpload
        '
        Me.LVUpload.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LVUpload.CheckBoxes = True
        Me.LVUpload.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVUpload.GridLines = True
        Me.LVUpload.Location = New System.Drawing.Point(6, 472)
        Me.LVUpload.Name = "LVUpload"
        Me.LVUpload.Size = New System.Drawing.Size(781, 139)
        Me.LVUpload.TabIndex = 16
        Me.LVUpload.UseCompatibleStateImageBehavior = False
        '
        'ChkSelectAllUsers
        '
        Me.ChkSelectAllUsers.AutoSize = True
        Me.ChkSelectAllUsers.Location = New System.Drawing.Point(6, 440)
        Me.ChkSelectAllUsers.Name = "ChkSelectAllUsers"
        Me.ChkSelectAllUsers.Size = New System.Drawing.Size(79, 17)
        Me.ChkSelectAllUsers.TabIndex = 17
        Me.ChkSelectAllUsers.Text = "Select All"
        Me.ChkSelectAllUsers.UseVisualStyleBackColor = True
        '
        'ChkSelectAllUploadReaders
        '
        Me.ChkSelectAllUploadReaders.AutoSize = True
        Me.ChkSelectAllUploadReaders.Location = New System.Drawing.Point(6, 625)
        Me.ChkSelectAllUploadReaders.Name = "ChkSelectAllUploadReaders"
        Me.ChkSelectAllUploadReaders.Size = New System.Drawing.Size(79, 17)
        Me.ChkSelectAllUploadReaders.TabIndex = 18
        Me.ChkSelectAllUploadReaders.Text = "Select All"
        Me.ChkSelectAllUploadReaders.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ButUploadUsers)
        Me.Panel2.Location = New System.Drawing.Point(806, 509)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(164, 34)
        Me.Panel2.TabIndex = 19
        '
        'ButUploadUsers
        '
        Me.ButUploadUsers.Location = New System.Drawing.Point(6, 3)
        Me.ButUploadUsers.Name = "ButUploadUsers"
        Me.ButUploadUsers.Size = New System.Drawing.Size(155, 25)
        Me.ButUploadUsers.TabIndex = 1
        Me.ButUploadUsers.Text = "&Upload Users"
        Me.ButUploadUsers.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(247, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(224, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Reader List to view the Enrolled Users"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(316, 175)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Enrolled Users"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(247, 456)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(236, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Reader List to upload the Enrolled Users"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.ButFind)
        Me.Panel3.Controls.Add(Me.TxtCode)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Location = New System.Drawing.Point(801, 440)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(184, 29)
        Me.Panel3.TabIndex = 23
        '
        'ButFind
        '
        Me.ButFind.Location = New System.Drawing.Point(133, 7)
        Me.ButFind.Name = "ButFind"
        Me.ButFind.Size = New System.Drawing.Size(50, 20)
        Me.ButFind.TabIndex = 5
        Me.ButFind.Text = "&Find"
        Me.ButFind.UseVisualStyleBackColor = True
        '
        'TxtCode
        '
        Me.TxtCode.Location = New System.Drawing.Point(50, 4)
        Me.TxtCode.MaxLength = 10
        Me.TxtCode.Name = "TxtCode"
        Me.TxtCode.Size = New System.Drawing.Size(75, 21)
        Me.TxtCode.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Code"
        '
        'TxtEnrollNo
        '
        Me.TxtEnrollNo.Location = New System.Drawing.Point(851, 8)
        Me.TxtEnrollNo.MaxLength = 10
        Me.TxtEnrollNo.Name = "TxtEnrollNo"
        Me.TxtEnrollNo.Size = New System.Drawing.Size(75, 21)
        Me.TxtEnrollNo.TabIndex = 28
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(808, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 13)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Code"
        '
        'FrmUploadUsers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(989, 645)
        Me.Controls.Add(Me.TxtEnrollNo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ChkSelectAllUploadReaders)
        Me.Controls.Add(Me.ChkSelectAllUsers)
        Me.Controls.Add(Me.LVUpload)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ButExit)
        Me.Controls.Add(Me.ChkSelectAllReaders)
        Me.Controls.Add(Me.LVUsers)
        Me.Controls.Add(Me.LVShow)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.Name = "FrmUploadUsers"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Upload Users"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ButViewDownloadUsers As System.Windows.Forms.Button
    Friend WithEvents ButExit As System.Windows.Forms.Button
    Friend WithEvents ChkSelectAllReaders As System.Windows.Forms.CheckBox
    Friend WithEvents LVUsers As System.Windows.Forms.ListView
    Friend WithEvents LVShow As System.Windows.Forms.ListView
    Friend WithEvents LVUpload As System.Windows.Forms.ListView
    Friend WithEvents ChkSelectAllUsers As System.Windows.Forms.CheckBox
    Friend WithEvents ChkSelectAllUploadReaders As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ButUploadUsers As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtCode As System.Windows.Forms.TextBox
    Friend WithEvents ButFind As System.Windows.Forms.Button
    Friend WithEvents TxtEnrollNo As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
