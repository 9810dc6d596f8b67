<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDownloadUsers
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
        Me.ButExit = New System.Windows.Forms.Button()
        Me.ChkSelectAll = New System.Windows.Forms.CheckBox()
        Me.LVStatus = New System.Windows.Forms.ListView()
        Me.LV = New System.Windows.Forms.ListView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButViewDownloadUsers = New System.Windows.Forms.Button()
        Me.ButDownloadUsers = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TxtCode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RBSingle = New System.Windows.Forms.RadioButton()
        Me.RBAll = New System.Windows.Forms.RadioButton()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ButFind = New System.Windows.Forms.Button()
        Me.txtFindCode = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButExit
        '
        Me.ButExit.Location = New System.Drawing.Point(426, 521)
        Me.ButExit.Name = "ButExit"
        Me.ButExit.Size = New System.Drawing.Size(155, 25)
        Me.ButExit.TabIndex = 9
        Me.ButExit.Text = "E&xit"
        Me.ButExit.UseVisualStyleBackColor = True
        '
        'ChkSelectAll
        '
        Me.ChkSelectAll.AutoSize = True
        Me.ChkSelectAll.Location = New System.Drawing.Point(6, 148)
        Me.ChkSelectAll.Name = "ChkSelectAll"
        Me.ChkSelectAll.Size = New System.Drawing.Size(79, 17)
        Me.ChkSelectAll.TabIndex = 8
        Me.ChkSelectAll.Text = "Select All"
        Me.ChkSelectAll.UseVisualStyleBackColor = True
        '
        'LVStatus
        '
        Me.LVStatus.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LVStatus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVStatus.GridLines = True
        Me.LVStatus.Location = New System.Drawing.Point(2, 171)
        Me.LVStatus.Name = "LVStatus"
        Me.LVStatus.Size = New System.Drawing.Size(979, 344)
        Me.LVStatus.TabIndex = 7
        Me.LVStatus.UseCompatibleStateImageBehavior = False
        '
        'LV
        '
        Me.LV.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LV.CheckBoxes = True
        Me.LV.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV.GridLines = True
        Me.LV.Location = New System.Drawing.Point(2, 3)
        Me.LV.Name = "LV"
        Me.LV.Size = New System.Drawing.Size(690, 139)
        Me.LV.TabIndex = 6
        Me.LV.UseCompatibleStateImageBehavior = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ButViewDownloadUsers)
        Me.Panel1.Controls.Add(Me.ButDownloadUsers)
        Me.Panel1.Location = New System.Drawing.Point(809, 92)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(164, 73)
        Me.Panel1.TabIndex = 10
        '
        'ButViewDownloadUsers
        '
        Me.ButViewDownloadUsers.Location = New System.Drawing.Point(3, 39)
        Me.ButViewDownloadUsers.Name = "ButViewDownloadUsers"
        Me.ButViewDownloadUsers.Size = New System.Drawing.Size(155, 25)
        Me.ButViewDownloadUsers.TabIndex = 1
        Me.ButViewDownloadUsers.Text = "&View Downloaded Users"
        Me.ButViewDownloadUsers.UseVisualStyleBackColor = True
        '
        'ButDownloadUsers
        '
        Me.ButDownloadUsers.Location = New System.Drawing.Point(3, 8)
        Me.ButDownloadUsers.Name = "ButDownloadUsers"
        Me.ButDownloadUsers.Size = New System.Drawing.Size(155, 25)
        Me.ButDownloadUsers.TabIndex = 0
        Me.ButDownloadUsers.Text = "Download Users"
        Me.ButDownloadUsers.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtCode)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.RBSingle)
        Me.GroupBox1.Controls.Add(Me.RBAll)
        Me.GroupBox1.Location = New System.Drawing.Point(764, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(203, 79)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        '
        'TxtCode
        '
        Me.TxtCode.Location = New System.Drawing.Point(104, 53)
        Me.TxtCode.MaxLength = 10
        Me.TxtCode.Name = "TxtCode"
        Me.TxtCode.Size = New System.Drawing.Size(92, 21)
        Me.TxtCode.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(61, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Code"
        '
        'RBSingle
        '
        Me.RBSingle.AutoSize = True
        Me.RBSingle.Location = New System.Drawing.Point(104, 27)
        Me.RBSingle.Name = "RBSingle"
        Me.RBSingle.Size = New System.Drawing.Size(90, 17)
        Me.RBSingle.TabIndex = 1
        Me.RBSingle.TabStop = True
        Me.RBSingle.Text = "Single User"
        Me.RBSingle.UseVisualStyleBackColor = True
        '
        'RBAll
        '
        Me.RBAll.AutoSize = True
        Me.RBAll.Location = New System.Drawing.Point(13, 27)
        Me.RBAll.Name = "RBAll"
        Me.RBAll.Size = New System.Drawing.Size(75, 17)
        Me.RBAll.TabIndex = 0
        Me.RBAll.TabStop = True
        Me.RBAll.Text = "All Users"
        Me.RBAll.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.ButFind)
        Me.Panel3.Controls.Add(Me.txtFindCode)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Location = New System.Drawing.Point(6, 517)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(184, 29)
        Me.Panel3.TabIndex = 25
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
        'txtFindCode
        '
        Me.txtFindCode.Location = New System.Drawing.Point(50, 4)
        Me.txtFindCode.MaxLength = 10
        Me.txtFindCode.Name = "txtFindCode"
        Me.txtFindCode.Size = New System.Drawing.Size(75, 21)
        Me.txtFindCode.TabIndex = 4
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
        'FrmDownloadUsers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(985, 548)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ButExit)
        Me.Controls.Add(Me.ChkSelectAll)
        Me.Controls.Add(Me.LVStatus)
        Me.Controls.Add(Me.LV)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.Name = "FrmDownloadUsers"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Download Users"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButExit As System.Windows.Forms.Button
    Friend WithEvents ChkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents LVStatus As System.Windows.Forms.ListView
    Friend WithEvents LV As System.Windows.Forms.ListView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ButViewDownloadUsers As System.Windows.Forms.Button
    Friend WithEvents ButDownloadUsers As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RBSingle As System.Windows.Forms.RadioButton
    Friend WithEvents RBAll As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtCode As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents ButFind As System.Windows.Forms.Button
    Friend WithEvents txtFindCode As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
