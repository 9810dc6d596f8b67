<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmUserEnable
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
    Me.ButViewUsers = New System.Windows.Forms.Button()
    Me.ChkSelectAllUsers = New System.Windows.Forms.CheckBox()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.ButEnable = New System.Windows.Forms.Button()
    Me.ButDisable = New System.Windows.Forms.Button()
    Me.ButExit = New System.Windows.Forms.Button()
    Me.Panel1.SuspendLayout()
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
    Me.Panel1.Controls.Add(Me.ButViewUsers)
    Me.Panel1.Location = New System.Drawing.Point(808, 40)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(164, 30)
    Me.Panel1.TabIndex = 12
    '
    'ButViewUsers
    '
    Me.ButViewUsers.Location = New System.Drawing.Point(3, 3)
    Me.ButViewUsers.Name = "ButViewUsers"
    Me.ButViewUsers.Size = New System.Drawing.Size(155, 25)
    Me.ButViewUsers.TabIndex = 1
    Me.ButViewUsers.Text = "&View Users"
    Me.ButViewUsers.UseVisualStyleBackColor = True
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
    'Panel2
    '
    Me.Panel2.Controls.Add(Me.ButEnable)
    Me.Panel2.Controls.Add(Me.ButDisable)
    Me.Panel2.Controls.Add(Me.ButExit)
    Me.Panel2.Location = New System.Drawing.Point(402, 520)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(329, 34)
    Me.Panel2.TabIndex = 27
    '
    'ButEnable
    '
    Me.ButEnable.Location = New System.Drawing.Point(16, 3)
    Me.ButEnable.Name = "ButEnable"
    Me.ButEnable.Size = New System.Drawing.Size(91, 25)
    Me.ButEnable.TabIndex = 1
    Me.ButEnable.Text = "&Enable"
    Me.ButEnable.UseVisualStyleBackColor = True
    '
    'ButDisable
    '
    Me.ButDisable.Location = New System.Drawing.Point(131, 3)
    Me.ButDisable.Name = "ButDisable"
    Me.ButDisable.Size = New System.Drawing.Size(91, 25)
    Me.ButDisable.TabIndex = 2
    Me.ButDisable.Text = "&Disable"
    Me.ButDisable.UseVisualStyleBackColor = True
    '
    'ButExit
    '
    Me.ButExit.Location = New System.Drawing.Point(243, 3)
    Me.ButExit.Name = "ButExit"
    Me.ButExit.Size = New System.Drawing.Size(83, 25)
    Me.ButExit.TabIndex = 3
    Me.ButExit.Text = "E&xit"
    Me.ButExit.UseVisualStyleBackColor = True
    '
    'FrmUserEnable
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(984, 560)
    Me.Controls.Add(Me.Panel2)
    Me.Controls.Add(Me.ChkSelectAllUsers)
    Me.Controls.Add(Me.Panel1)
    Me.Controls.Add(Me.ChkSelectAll)
    Me.Controls.Add(Me.LVStatus)
    Me.Controls.Add(Me.LV)
    Me.Name = "FrmUserEnable"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Enable/Disable Users"
    Me.Panel1.ResumeLayout(False)
    Me.Panel2.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents ChkSelectAll As System.Windows.Forms.CheckBox
  Friend WithEvents LVStatus As System.Windows.Forms.ListView
  Friend WithEvents LV As System.Windows.Forms.ListView
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents ButViewUsers As System.Windows.Forms.Button
  Friend WithEvents ChkSelectAllUsers As System.Windows.Forms.CheckBox
  Friend WithEvents Panel2 As System.Windows.Forms.Panel
  Friend WithEvents ButEnable As System.Windows.Forms.Button
  Friend WithEvents ButDisable As System.Windows.Forms.Button
  Friend WithEvents ButExit As System.Windows.Forms.Button
End Class
