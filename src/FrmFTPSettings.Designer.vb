<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFTPSettings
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtURL = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtFTPUser = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtFTPPassword = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtFTPFolder = New System.Windows.Forms.TextBox()
        Me.ButSave = New System.Windows.Forms.Button()
        Me.ButExit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "URL"
        '
        'TxtURL
        '
        Me.TxtURL.Location = New System.Drawing.Point(131, 23)
        Me.TxtURL.Name = "TxtURL"
        Me.TxtURL.Size = New System.Drawing.Size(250, 20)
        Me.TxtURL.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "User"
        '
        'TxtFTPUser
        '
        Me.TxtFTPUser.Location = New System.Drawing.Point(131, 55)
        Me.TxtFTPUser.Name = "TxtFTPUser"
        Me.TxtFTPUser.Size = New System.Drawing.Size(250, 20)
        Me.TxtFTPUser.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Password"
        '
        'TxtFTPPassword
        '
        Me.TxtFTPPassword.Location = New System.Drawing.Point(131, 87)
        Me.TxtFTPPassword.Name = "TxtFTPPassword"
        Me.TxtFTPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtFTPPassword.Size = New System.Drawing.Size(250, 20)
        Me.TxtFTPPassword.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 122)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Folder"
        '
        'TxtFTPFolder
        '
        Me.TxtFTPFolder.Location = New System.Drawing.Point(131, 119)
        Me.TxtFTPFolder.Name = "TxtFTPFolder"
        Me.TxtFTPFolder.Size = New System.Drawing.Size(250, 20)
        Me.TxtFTPFolder.TabIndex = 7
        '
        'ButSave
        '
        Me.ButSave.Location = New System.Drawing.Point(131, 163)
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(85, 24)
        Me.ButSave.TabIndex = 8
        Me.ButSave.Text = "&Save"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'ButExit
        '
        Me.ButExit.Location = New System.Drawing.Point(231, 163)
        Me.ButExit.Name = "ButExit"
        Me.ButExit.Size = New System.Drawing.Size(85, 24)
        Me.ButExit.TabIndex = 9
        Me.ButExit.Text = "E&xit"
        Me.ButExit.UseVisualStyleBackColor = True
        '
        'FrmFTPSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(397, 202)
        Me.Controls.Add(Me.ButExit)
        Me.Controls.Add(Me.ButSave)
        Me.Controls.Add(Me.TxtFTPFolder)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TxtFTPPassword)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxtFTPUser)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtURL)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FrmFTPSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FTP Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtURL As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtFTPUser As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtFTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtFTPFolder As System.Windows.Forms.TextBox
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents ButExit As System.Windows.Forms.Button
End Class
