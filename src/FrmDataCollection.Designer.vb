<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDataCollection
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
        Me.LV = New System.Windows.Forms.ListView()
        Me.LVStatus = New System.Windows.Forms.ListView()
        Me.ChkSelectAll = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButDataDownloadClear = New System.Windows.Forms.Button()
        Me.ButDataDownload = New System.Windows.Forms.Button()
        Me.ButExit = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LV
        '
        Me.LV.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LV.CheckBoxes = True
        Me.LV.GridLines = True
        Me.LV.Location = New System.Drawing.Point(3, 3)
        Me.LV.Name = "LV"
        Me.LV.Size = New System.Drawing.Size(781, 139)
        Me.LV.TabIndex = 1
        Me.LV.UseCompatibleStateImageBehavior = False
        '
        'LVStatus
        '
        Me.LVStatus.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LVStatus.CheckBoxes = True
        Me.LVStatus.GridLines = True
        Me.LVStatus.Location = New System.Drawing.Point(3, 171)
        Me.LVStatus.Name = "LVStatus"
        Me.LVStatus.Size = New System.Drawing.Size(979, 344)
        Me.LVStatus.TabIndex = 2
        Me.LVStatus.UseCompatibleStateImageBehavior = False
        '
        'ChkSelectAll
        '
        Me.ChkSelectAll.AutoSize = True
        Me.ChkSelectAll.Location = New System.Drawing.Point(7, 148)
        Me.ChkSelectAll.Name = "ChkSelectAll"
        Me.ChkSelectAll.Size = New System.Drawing.Size(79, 17)
        Me.ChkSelectAll.TabIndex = 3
        Me.ChkSelectAll.Text = "Select All"
        Me.ChkSelectAll.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ButDataDownloadClear)
        Me.Panel1.Controls.Add(Me.ButDataDownload)
        Me.Panel1.Location = New System.Drawing.Point(807, 29)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(164, 73)
        Me.Panel1.TabIndex = 4
        '
        'ButDataDownloadClear
        '
        Me.ButDataDownloadClear.Location = New System.Drawing.Point(3, 39)
        Me.ButDataDownloadClear.Name = "ButDataDownloadClear"
        Me.ButDataDownloadClear.Size = New System.Drawing.Size(155, 25)
        Me.ButDataDownloadClear.TabIndex = 1
        Me.ButDataDownloadClear.Text = "Data Download && Clear"
        Me.ButDataDownloadClear.UseVisualStyleBackColor = True
        '
        'ButDataDownload
        '
        Me.ButDataDownload.Location = New System.Drawing.Point(3, 8)
        Me.ButDataDownload.Name = "ButDataDownload"
        Me.ButDataDownload.Size = New System.Drawing.Size(155, 25)
        Me.ButDataDownload.TabIndex = 0
        Me.ButDataDownload.Text = "Data Download"
        Me.ButDataDownload.UseVisualStyleBackColor = True
        '
        'ButExit
        '
        Me.ButExit.Location = New System.Drawing.Point(427, 521)
        Me.ButExit.Name = "ButExit"
        Me.ButExit.Size = New System.Drawing.Size(155, 25)
        Me.ButExit.TabIndex = 5
        Me.ButExit.Text = "E&xit"
        Me.ButExit.UseVisualStyleBackColor = True
        '
        'FrmDataCollection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(986, 559)
        Me.Controls.Add(Me.ButExit)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ChkSelectAll)
        Me.Controls.Add(Me.LVStatus)
        Me.Controls.Add(Me.LV)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.Name = "FrmDataCollection"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Data Collection"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LV As System.Windows.Forms.ListView
    Friend WithEvents LVStatus As System.Windows.Forms.ListView
    Friend WithEvents ChkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ButDataDownloadClear As System.Windows.Forms.Button
    Friend WithEvents ButDataDownload As System.Windows.Forms.Button
    Friend WithEvents ButExit As System.Windows.Forms.Button
End Class
