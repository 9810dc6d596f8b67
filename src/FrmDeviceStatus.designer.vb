<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDeviceStatus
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
        Me.LVStatus = New System.Windows.Forms.ListView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButViewDeviceStatus = New System.Windows.Forms.Button()
        Me.ButExit = New System.Windows.Forms.Button()
        Me.BtnEnrollReport = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChkSelectAll
        '
        Me.ChkSelectAll.AutoSize = True
        Me.ChkSelectAll.Location = New System.Drawing.Point(7, 148)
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
        Me.LV.Location = New System.Drawing.Point(3, 3)
        Me.LV.Name = "LV"
        Me.LV.Size = New System.Drawing.Size(781, 139)
        Me.LV.TabIndex = 12
        Me.LV.UseCompatibleStateImageBehavior = False
        '
        'LVStatus
        '
        Me.LVStatus.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LVStatus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVStatus.GridLines = True
        Me.LVStatus.Location = New System.Drawing.Point(3, 170)
        Me.LVStatus.Name = "LVStatus"
        Me.LVStatus.Size = New System.Drawing.Size(969, 344)
        Me.LVStatus.TabIndex = 14
        Me.LVStatus.UseCompatibleStateImageBehavior = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BtnEnrollReport)
        Me.Panel1.Controls.Add(Me.ButViewDeviceStatus)
        Me.Panel1.Location = New System.Drawing.Point(808, 70)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(164, 72)
        Me.Panel1.TabIndex = 15
        '
        'ButViewDeviceStatus
        '
        Me.ButViewDeviceStatus.Location = New System.Drawing.Point(5, 3)
        Me.ButViewDeviceStatus.Name = "ButViewDeviceStatus"
        Me.ButViewDeviceStatus.Size = New System.Drawing.Size(155, 25)
        Me.ButViewDeviceStatus.TabIndex = 2
        Me.ButViewDeviceStatus.Text = "&View Device Status"
        Me.ButViewDeviceStatus.UseVisualStyleBackColor = True
        '
        'ButExit
        '
        Me.ButExit.Location = New System.Drawing.Point(429, 520)
        Me.ButExit.Name = "ButExit"
        Me.ButExit.Size = New System.Drawing.Size(155, 25)
        Me.ButExit.TabIndex = 16
        Me.ButExit.Text = "E&xit"
        Me.ButExit.UseVisualStyleBackColor = True
        '
        'BtnEnrollReport
        '
        Me.BtnEnrollReport.Location = New System.Drawing.Point(5, 34)
        Me.BtnEnrollReport.Name = "BtnEnrollReport"
        Me.BtnEnrollReport.Size = New System.Drawing.Size(155, 25)
        Me.BtnEnrollReport.TabIndex = 3
        Me.BtnEnrollReport.Text = "&Enrollment Report"
        Me.BtnEnrollReport.UseVisualStyleBackColor = True
        '
        'FrmDeviceStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 550)
        Me.Controls.Add(Me.ButExit)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LVStatus)
        Me.Controls.Add(Me.ChkSelectAll)
        Me.Controls.Add(Me.LV)
        Me.Name = "FrmDeviceStatus"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Device Status"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents LV As System.Windows.Forms.ListView
    Friend WithEvents LVStatus As System.Windows.Forms.ListView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ButViewDeviceStatus As System.Windows.Forms.Button
    Friend WithEvents ButExit As System.Windows.Forms.Button
    Friend WithEvents BtnEnrollReport As System.Windows.Forms.Button
End Class
