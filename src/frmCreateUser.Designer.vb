<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCreateUser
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
        Me.TV = New System.Windows.Forms.TreeView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TxtConfirmPassword = New System.Windows.Forms.TextBox()
        Me.TxtPassword = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabUser = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ButExit = New System.Windows.Forms.Button()
        Me.ButDelete = New System.Windows.Forms.Button()
        Me.ButEdit = New System.Windows.Forms.Button()
        Me.ButAdd = New System.Windows.Forms.Button()
        Me.LV = New System.Windows.Forms.ListView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ChkSelectAllLoc = New System.Windows.Forms.CheckBox()
        Me.LVLoc = New System.Windows.Forms.ListView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtUserName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.ButSave = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.TabUser.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChkSelectAll
        '
        Me.ChkSelectAll.AutoSize = True
        Me.ChkSelectAll.Location = New System.Drawing.Point(377, 444)
        Me.ChkSelectAll.Name = "ChkSelectAll"
        Me.ChkSelectAll.Size = New System.Drawing.Size(70, 17)
        Me.ChkSelectAll.TabIndex = 20
        Me.ChkSelectAll.Text = "Select All"
        Me.ChkSelectAll.UseVisualStyleBackColor = True
        '
        'TV
        '
        Me.TV.Location = New System.Drawing.Point(6, 19)
        Me.TV.Name = "TV"
        Me.TV.Size = New System.Drawing.Size(364, 412)
        Me.TV.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TV)
        Me.GroupBox1.Location = New System.Drawing.Point(370, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(374, 435)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Options"
        '
        'TxtConfirmPassword
        '
        Me.TxtConfirmPassword.Location = New System.Drawing.Point(141, 79)
        Me.TxtConfirmPassword.MaxLength = 10
        Me.TxtConfirmPassword.Name = "TxtConfirmPassword"
        Me.TxtConfirmPassword.Size = New System.Drawing.Size(151, 20)
        Me.TxtConfirmPassword.TabIndex = 18
        Me.TxtConfirmPassword.UseSystemPasswordChar = True
        '
        'TxtPassword
        '
        Me.TxtPassword.Location = New System.Drawing.Point(141, 53)
        Me.TxtPassword.MaxLength = 10
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.Size = New System.Drawing.Size(151, 20)
        Me.TxtPassword.TabIndex = 16
        Me.TxtPassword.UseSystemPasswordChar = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(41, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Confirm Password"
        '
        'TabUser
        '
        Me.TabUser.Controls.Add(Me.TabPage1)
        Me.TabUser.Controls.Add(Me.TabPage2)
        Me.TabUser.Location = New System.Drawing.Point(0, 9)
        Me.TabUser.Name = "TabUser"
        Me.TabUser.SelectedIndex = 0
        Me.TabUser.Size = New System.Drawing.Size(777, 534)
        Me.TabUser.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ButExit)
        Me.TabPage1.Controls.Add(Me.ButDelete)
        Me.TabPage1.Controls.Add(Me.ButEdit)
        Me.TabPage1.Controls.Add(Me.ButAdd)
        Me.TabPage1.Controls.Add(Me.LV)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(769, 508)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Users"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ButExit
        '
        Me.ButExit.Location = New System.Drawing.Point(496, 466)
        Me.ButExit.Name = "ButExit"
        Me.ButExit.Size = New System.Drawing.Size(79, 25)
        Me.ButExit.TabIndex = 8
        Me.ButExit.Text = "E&xit"
        Me.ButExit.UseVisualStyleBackColor = True
        '
        'ButDelete
        '
        Me.ButDelete.Location = New System.Drawing.Point(411, 466)
        Me.ButDelete.Name = "ButDelete"
        Me.ButDelete.Size = New System.Drawing.Size(79, 25)
        Me.ButDelete.TabIndex = 7
        Me.ButDelete.Text = "&Delete"
        Me.ButDelete.UseVisualStyleBackColor = True
        '
        'ButEdit
        '
        Me.ButEdit.Location = New System.Drawing.Point(326, 466)
        Me.ButEdit.Name = "ButEdit"
        Me.ButEdit.Size = New System.Drawing.Size(79, 25)
        Me.ButEdit.TabIndex = 6
        Me.ButEdit.Text = "&Edit"
        Me.ButEdit.UseVisualStyleBackColor = True
        '
        'ButAdd
        '
        Me.ButAdd.Location = New System.Drawing.Point(241, 466)
        Me.ButAdd.Name = "ButAdd"
        Me.ButAdd.Size = New System.Drawing.Size(79, 25)
        Me.ButAdd.TabIndex = 5
        Me.ButAdd.Text = "&Add"
        Me.ButAdd.UseVisualStyleBackColor = True
        '
        'LV
        '
        Me.LV.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LV.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV.Location = New System.Drawing.Point(7, 6)
        Me.LV.Name = "LV"
        Me.LV.Size = New System.Drawing.Size(761, 444)
        Me.LV.TabIndex = 0
        Me.LV.UseCompatibleStateImageBehavior = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Panel1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(769, 508)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "User Rights"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ChkSelectAllLoc)
        Me.Panel1.Controls.Add(Me.LVLoc)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.ChkSelectAll)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.TxtConfirmPassword)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.TxtPassword)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.TxtUserName)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ButCancel)
        Me.Panel1.Controls.Add(Me.ButSave)
        Me.Panel1.Location = New System.Drawing.Point(9, 10)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(747, 486)
        Me.Panel1.TabIndex = 0
        '
        'ChkSelectAllLoc
        '
        Me.ChkSelectAllLoc.AutoSize = True
        Me.ChkSelectAllLoc.Location = New System.Drawing.Point(141, 366)
        Me.ChkSelectAllLoc.Name = "ChkSelectAllLoc"
        Me.ChkSelectAllLoc.Size = New System.Drawing.Size(70, 17)
        Me.ChkSelectAllLoc.TabIndex = 23
        Me.ChkSelectAllLoc.Text = "Select All"
        Me.ChkSelectAllLoc.UseVisualStyleBackColor = True
        '
        'LVLoc
        '
        Me.LVLoc.CheckBoxes = True
        Me.LVLoc.Location = New System.Drawing.Point(141, 117)
        Me.LVLoc.Name = "LVLoc"
        Me.LVLoc.Size = New System.Drawing.Size(209, 243)
        Me.LVLoc.TabIndex = 22
        Me.LVLoc.UseCompatibleStateImageBehavior = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(41, 107)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 13)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Location"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(41, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Password"
        '
        'TxtUserName
        '
        Me.TxtUserName.Location = New System.Drawing.Point(141, 27)
        Me.TxtUserName.MaxLength = 20
        Me.TxtUserName.Name = "TxtUserName"
        Me.TxtUserName.Size = New System.Drawing.Size(151, 20)
        Me.TxtUserName.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(41, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "User Name"
        '
        'ButCancel
        '
        Me.ButCancel.Location = New System.Drawing.Point(226, 409)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(79, 25)
        Me.ButCancel.TabIndex = 12
        Me.ButCancel.Text = "&Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButSave
        '
        Me.ButSave.Location = New System.Drawing.Point(141, 409)
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(79, 25)
        Me.ButSave.TabIndex = 11
        Me.ButSave.Text = "&Save"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'FrmCreateUser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(774, 546)
        Me.Controls.Add(Me.TabUser)
        Me.Name = "FrmCreateUser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CreateUser"
        Me.GroupBox1.ResumeLayout(False)
        Me.TabUser.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ChkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents TV As System.Windows.Forms.TreeView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtConfirmPassword As System.Windows.Forms.TextBox
    Friend WithEvents TxtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TabUser As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ButExit As System.Windows.Forms.Button
    Friend WithEvents ButDelete As System.Windows.Forms.Button
    Friend WithEvents ButEdit As System.Windows.Forms.Button
    Friend WithEvents ButAdd As System.Windows.Forms.Button
    Friend WithEvents LV As System.Windows.Forms.ListView
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LVLoc As System.Windows.Forms.ListView
    Friend WithEvents ChkSelectAllLoc As System.Windows.Forms.CheckBox
End Class
