<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmReaderSettings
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
        Me.PanelActions = New System.Windows.Forms.Panel()
        Me.ButExit = New System.Windows.Forms.Button()
        Me.ButShowDateTime = New System.Windows.Forms.Button()
        Me.ButSetDateTime = New System.Windows.Forms.Button()
        Me.ButIP = New System.Windows.Forms.Button()
        Me.ChkSelectAll = New System.Windows.Forms.CheckBox()
        Me.PanelActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'LV
        '
        Me.LV.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LV.CheckBoxes = True
        Me.LV.GridLines = True
        Me.LV.Location = New System.Drawing.Point(3, 2)
        Me.LV.Name = "LV"
        Me.LV.Size = New System.Drawing.Size(975, 424)
        Me.LV.TabIndex = 0
        Me.LV.UseCompatibleStateImageBehavior = False
        '
        'PanelActions
        '
        Me.PanelActions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelActions.Controls.Add(Me.ButExit)
        Me.PanelActions.Controls.Add(Me.ButShowDateTime)
        Me.PanelActions.Controls.Add(Me.ButSetDateTime)
        Me.PanelActions.Controls.Add(Me.ButIP)
        Me.PanelActions.Location = New System.Drawing.Point(151, 432)
        Me.PanelActions.Name = "PanelActions"
        Me.PanelActions.Size = New System.Drawing.Size(684, 50)
        Me.PanelActions.TabIndex = 1
        '
        'ButExit
        '
        Me.ButExit.Location = New System.Drawing.Point(534, 12)
        Me.ButExit.Name = "ButExit"
        Me.ButExit.Size = New System.Drawing.Size(140, 24)
        Me.ButExit.TabIndex = 5
        Me.ButExit.Text = "E&xit"
        Me.ButExit.UseVisualStyleBackColor = True
        '
        'ButShowDateTime
        '
        Me.ButShowDateTime.Location = New System.Drawing.Point(242, 12)
        Me.ButShowDateTime.Name = "ButShowDateTime"
        Me.ButShowDateTime.Size = New System.Drawing.Size(140, 24)
        Me.ButShowDateTime.TabIndex = 4
        Me.ButShowDateTime.Text = "Show &Date && Time"
        Me.ButShowDateTime.UseVisualStyleBackColor = True
        '
        'ButSetDateTime
        '
        Me.ButSetDateTime.Location = New System.Drawing.Point(388, 12)
        Me.ButSetDateTime.Name = "ButSetDateTime"
        Me.ButSetDateTime.Size = New System.Drawing.Size(140, 24)
        Me.ButSetDateTime.TabIndex = 3
        Me.ButSetDateTime.Text = "&Set Date && Time"
        Me.ButSetDateTime.UseVisualStyleBackColor = True
        '
        'ButIP
        '
        Me.ButIP.Location = New System.Drawing.Point(14, 12)
        Me.ButIP.Name = "ButIP"
        Me.ButIP.Size = New System.Drawing.Size(222, 24)
        Me.ButIP.TabIndex = 0
        Me.ButIP.Text = "Change &IP /Gateway/Subnet Mask "
        Me.ButIP.UseVisualStyleBackColor = True
        '
        'ChkSelectAll
        '
        Me.ChkSelectAll.AutoSize = True
        Me.ChkSelectAll.Location = New System.Drawing.Point(7, 432)
        Me.ChkSelectAll.Name = "ChkSelectAll"
        Me.ChkSelectAll.Size = New System.Drawing.Size(79, 17)
        Me.ChkSelectAll.TabIndex = 2
        Me.ChkSelectAll.Text = "Select All"
        Me.ChkSelectAll.UseVisualStyleBackColor = True
        '
        'FrmReaderSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(983, 494)
        Me.Controls.Add(Me.ChkSelectAll)
        Me.Controls.Add(Me.PanelActions)
        Me.Controls.Add(Me.LV)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.Name = "FrmReaderSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reader Settings"
        Me.PanelActions.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LV As System.Windows.Forms.ListView
    Friend WithEvents PanelActions As System.Windows.Forms.Panel
    Friend WithEvents ButSetDateTime As System.Windows.Forms.Button
    Friend WithEvents ButIP As System.Windows.Forms.Button
    Friend WithEvents ButShowDateTime As System.Windows.Forms.Button
    Friend WithEvents ChkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents ButExit As System.Windows.Forms.Button
End Class
