<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDeleteUsers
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
    Me.ChkSelectAll = New System.Windows.Forms.CheckBox()
    Me.LVStatus = New System.Windows.Forms.ListView()
    Me.LV = New System.Windows.Forms.ListView()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.ButViewDownloadUsers = New System.Windows.Forms.Button()
    Me.ChkSelectAllUsers = New System.Windows.Forms.CheckBox()
    Me.ChkDeleteDB = New System.Windows.Forms.CheckBox()
    Me.Panel3 = New System.Windows.Forms.Panel()
    Me.ButFind = New System.Windows.Forms.Button()
    Me.TxtCode = New System.Windows.Forms.TextBox()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.TxtEnrollNo = New System.Windows.Forms.TextBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.BtnXLS = New System.Windows.Forms.Button()
    Me.ButExit = New System.Windows.Forms.Button()
    Me.ButDeleteUsers = New System.Windows.Forms.Button()
    Me.OFD = New System.Windows.Forms.OpenFileDialog()
    Me.Panel1.SuspendLayout()
    Me.Panel3.SuspendLayout()
    Me.Panel2.SuspendLayout()
    Me.SuspendLayout()
    '
    'ChkSelectAll
    '
    Me.ChkSelectAll.AutoSize = True
    Me.ChkSelectAll.Location = New System.Drawing.Point(6, 147)
    Me.ChkSelectAll.Name = "ChkSelectAll"
    Me.ChkSelectAll.Size = New System.Drawing.Size(70, 17)
    Me.ChkSelectAll.TabIndex = 11
    Me.ChkSelectAll.Text = "Select All"
    Me.ChkSelectAll.UseVisualStyleBackColor = True
    '
    'LVStatus
    '
    Me.LVStatus.BackColor = System.Drawing.Color.LightSteelBlue
    Me.LVStatus.CheckBoxes = True
    Me.LVStatus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LVStatus.GridLines = True
    Me.LVStatus.Location = New System.Drawing.Point(2, 170)
    Me.LVStatus.Name = "LVStatus"
    Me.LVStatus.Size = New System.Drawing.Size(979, 344)
    Me.LVStatus.TabIndex = 10
    Me.LVStatus.UseCompatibleStateImageBehavior = False
    '
    'LV
    '
    Me.LV.BackColor = System.Drawing.Color.LightSteelBlue
    Me.LV.CheckBoxes = True
    Me.LV.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LV.GridLines = True
    Me.LV.Location = New System.Drawing.Point(2, 2)
    Me.LV.Name = "LV"
    Me.LV.Size = New System.Drawing.Size(781, 139)
    Me.LV.TabIndex = 9
    Me.LV.UseCompatibleStateImageBehavior = False
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.ButViewDownloadUsers)
    Me.Panel1.Location = New System.Drawing.Point(808, 40)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(164, 30)
    Me.Panel1.TabIndex = 12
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
    'ChkSelectAllUsers
    '
    Me.ChkSelectAllUsers.AutoSize = True
    Me.ChkSelectAllUsers.Location = New System.Drawing.Point(6, 520)
    Me.ChkSelectAllUsers.Name = "ChkSelectAllUsers"
    Me.ChkSelectAllUsers.Size = New System.Drawing.Size(70, 17)
    Me.ChkSelectAllUsers.TabIndex = 18
    Me.ChkSelectAllUsers.Text = "Select All"
    Me.ChkSelectAllUsers.UseVisualStyleBackColor = True
    '
    'ChkDeleteDB
    '
    Me.ChkDeleteDB.AutoSize = True
    Me.ChkDeleteDB.Location = New System.Drawing.Point(246, 528)
    Me.ChkDeleteDB.Name = "ChkDeleteDB"
    Me.ChkDeleteDB.Size = New System.Drawing.Size(129, 17)
    Me.ChkDeleteDB.TabIndex = 21
    Me.ChkDeleteDB.Text = "Delete from Database"
    Me.ChkDeleteDB.UseVisualStyleBackColor = True
    '
    'Panel3
    '
    Me.Panel3.Controls.Add(Me.ButFind)
    Me.Panel3.Controls.Add(Me.TxtCode)
    Me.Panel3.Controls.Add(Me.Label4)
    Me.Panel3.Location = New System.Drawing.Point(797, 135)
    Me.Panel3.Name = "Panel3"
    Me.Panel3.Size = New System.Drawing.Size(184, 29)
    Me.Panel3.TabIndex = 24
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
    Me.TxtCode.Size = New System.Drawing.Size(75, 20)
    Me.TxtCode.TabIndex = 4
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(7, 9)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(32, 13)
    Me.Label4.TabIndex = 0
    Me.Label4.Text = "Code"
    '
    'TxtEnrollNo
    '
    Me.TxtEnrollNo.Location = New System.Drawing.Point(847, 12)
    Me.TxtEnrollNo.MaxLength = 10
    Me.TxtEnrollNo.Name = "TxtEnrollNo"
    Me.TxtEnrollNo.Size = New System.Drawing.Size(75, 20)
    Me.TxtEnrollNo.TabIndex = 26
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(804, 17)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(32, 13)
    Me.Label1.TabIndex = 25
    Me.Label1.Text = "Code"
    '
    'Panel2
    '
    Me.Panel2.Controls.Add(Me.BtnXLS)
    Me.Panel2.Controls.Add(Me.ButExit)
    Me.Panel2.Controls.Add(Me.ButDeleteUsers)
    Me.Panel2.Location = New System.Drawing.Point(402, 520)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(329, 34)
    Me.Panel2.TabIndex = 27
    '
    'BtnXLS
    '
    Me.BtnXLS.Location = New System.Drawing.Point(16, 3)
    Me.BtnXLS.Name = "BtnXLS"
    Me.BtnXLS.Size = New System.Drawing.Size(109, 25)
    Me.BtnXLS.TabIndex = 21
    Me.BtnXLS.Text = "&Select from XLS"
    Me.BtnXLS.UseVisualStyleBackColor = True
    '
    'ButExit
    '
    Me.ButExit.Location = New System.Drawing.Point(243, 3)
    Me.ButExit.Name = "ButExit"
    Me.ButExit.Size = New System.Drawing.Size(83, 25)
    Me.ButExit.TabIndex = 20
    Me.ButExit.Text = "E&xit"
    Me.ButExit.UseVisualStyleBackColor = True
    '
    'ButDeleteUsers
    '
    Me.ButDeleteUsers.Location = New System.Drawing.Point(131, 3)
    Me.ButDeleteUsers.Name = "ButDeleteUsers"
    Me.ButDeleteUsers.Size = New System.Drawing.Size(91, 25)
    Me.ButDeleteUsers.TabIndex = 1
    Me.ButDeleteUsers.Text = "&Delete Users"
    Me.ButDeleteUsers.UseVisualStyleBackColor = True
    '
    'OFD
    '
    Me.OFD.FileName = "OpenFileDialog1"
    '
    'FrmDeleteUsers
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(984, 560)
    Me.Controls.Add(Me.Panel2)
    Me.Controls.Add(Me.TxtEnrollNo)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.Panel3)
    Me.Controls.Add(Me.ChkDeleteDB)
    Me.Controls.Add(Me.ChkSelectAllUsers)
    Me.Controls.Add(Me.Panel1)
    Me.Controls.Add(Me.ChkSelectAll)
    Me.Controls.Add(Me.LVStatus)
    Me.Controls.Add(Me.LV)
    Me.Name = "FrmDeleteUsers"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Delete Users"
    Me.Panel1.ResumeLayout(False)
    Me.Panel3.ResumeLayout(False)
    Me.Panel3.PerformLayout()
    Me.Panel2.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents ChkSelectAll As System.Windows.Forms.CheckBox
  Friend WithEvents LVStatus As System.Windows.Forms.ListView
  Friend WithEvents LV As System.Windows.Forms.ListView
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents ButViewDownloadUsers As System.Windows.Forms.Button
  Friend WithEvents ChkSelectAllUsers As System.Windows.Forms.CheckBox
  Friend WithEvents ChkDeleteDB As System.Windows.Forms.CheckBox
  Friend WithEvents Panel3 As System.Windows.Forms.Panel
  Friend WithEvents ButFind As System.Windows.Forms.Button
  Friend WithEvents TxtCode As System.Windows.Forms.TextBox
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents TxtEnrollNo As System.Windows.Forms.TextBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Panel2 As System.Windows.Forms.Panel
  Friend WithEvents BtnXLS As System.Windows.Forms.Button
  Friend WithEvents ButExit As System.Windows.Forms.Button
  Friend WithEvents ButDeleteUsers As System.Windows.Forms.Button
  Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
End Class
