<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDeleteAdminAll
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
        Me.LV = New System.Windows.Forms.ListView()
        Me.ChkDeleteDB = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ButDeleteAllUsers = New System.Windows.Forms.Button()
        Me.ButExit = New System.Windows.Forms.Button()
        Me.ButDeleteUsers = New System.Windows.Forms.Button()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChkSelectAll
        '
        Me.ChkSelectAll.AutoSize = True
        Me.ChkSelectAll.Location = New System.Drawing.Point(12, 399)
        Me.ChkSelectAll.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.ChkSelectAll.Name = "ChkSelectAll"
        Me.ChkSelectAll.Size = New System.Drawing.Size(70, 17)
        Me.ChkSelectAll.TabIndex = 13
        Me.ChkSelectAll.Text = "Select All"
        Me.ChkSelectAll.UseVisualStyleBackColor = True
        '
        'LV
        '
        Me.LV.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LV.CheckBoxes = True
        Me.LV.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV.GridLines = True
        Me.LV.Location = New System.Drawing.Point(5, 12)
        Me.LV.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.LV.Name = "LV"
        Me.LV.Size = New System.Drawing.Size(781, 381)
        Me.LV.TabIndex = 12
        Me.LV.UseCompatibleStateImageBehavior = False
        '
        'ChkDeleteDB
        '
        Me.ChkDeleteDB.AutoSize = True
        Me.ChkDeleteDB.Location = New System.Drawing.Point(12, 450)
        Me.ChkDeleteDB.Name = "ChkDeleteDB"
        Me.ChkDeleteDB.Size = New System.Drawing.Size(129, 17)
        Me.ChkDeleteDB.TabIndex = 23
        Me.ChkDeleteDB.Text = "Delete from Database"
        Me.ChkDeleteDB.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ButDeleteAllUsers)
        Me.Panel2.Controls.Add(Me.ButExit)
        Me.Panel2.Controls.Add(Me.ButDeleteUsers)
        Me.Panel2.Location = New System.Drawing.Point(162, 443)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(490, 34)
        Me.Panel2.TabIndex = 22
        '
        'ButDeleteAllUsers
        '
        Me.ButDeleteAllUsers.Location = New System.Drawing.Point(167, 3)
        Me.ButDeleteAllUsers.Name = "ButDeleteAllUsers"
        Me.ButDeleteAllUsers.Size = New System.Drawing.Size(155, 25)
        Me.ButDeleteAllUsers.TabIndex = 21
        Me.ButDeleteAllUsers.Text = "&Delete All Users"
        Me.ButDeleteAllUsers.UseVisualStyleBackColor = True
        '
        'ButExit
        '
        Me.ButExit.Location = New System.Drawing.Point(328, 3)
        Me.ButExit.Name = "ButExit"
        Me.ButExit.Size = New System.Drawing.Size(155, 25)
        Me.ButExit.TabIndex = 20
        Me.ButExit.Text = "E&xit"
        Me.ButExit.UseVisualStyleBackColor = True
        '
        'ButDeleteUsers
        '
        Me.ButDeleteUsers.Location = New System.Drawing.Point(6, 3)
        Me.ButDeleteUsers.Name = "ButDeleteUsers"
        Me.ButDeleteUsers.Size = New System.Drawing.Size(155, 25)
        Me.ButDeleteUsers.TabIndex = 1
        Me.ButDeleteUsers.Text = "&Delete Admin Users"
        Me.ButDeleteUsers.UseVisualStyleBackColor = True
        '
        'FrmDeleteAdminAll
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(798, 489)
        Me.Controls.Add(Me.ChkDeleteDB)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ChkSelectAll)
        Me.Controls.Add(Me.LV)
        Me.Name = "FrmDeleteAdminAll"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "User Deletion Admin & All"
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents LV As System.Windows.Forms.ListView
    Friend WithEvents ChkDeleteDB As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ButDeleteAllUsers As System.Windows.Forms.Button
    Friend WithEvents ButExit As System.Windows.Forms.Button
    Friend WithEvents ButDeleteUsers As System.Windows.Forms.Button
End Class
