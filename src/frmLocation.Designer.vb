<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLocation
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
        Me.LocTab = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ButExit = New System.Windows.Forms.Button()
        Me.ButDelete = New System.Windows.Forms.Button()
        Me.ButEdit = New System.Windows.Forms.Button()
        Me.ButAdd = New System.Windows.Forms.Button()
        Me.LV = New System.Windows.Forms.ListView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.PanelLocation = New System.Windows.Forms.Panel()
        Me.TxtLocation = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtLoccode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.ButSave = New System.Windows.Forms.Button()
        Me.LocTab.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.PanelLocation.SuspendLayout()
        Me.SuspendLayout()
        '
        'LocTab
        '
        Me.LocTab.Controls.Add(Me.TabPage1)
        Me.LocTab.Controls.Add(Me.TabPage2)
        Me.LocTab.Location = New System.Drawing.Point(-1, 4)
        Me.LocTab.Name = "LocTab"
        Me.LocTab.SelectedIndex = 0
        Me.LocTab.Size = New System.Drawing.Size(424, 357)
        Me.LocTab.TabIndex = 0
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
        Me.TabPage1.Size = New System.Drawing.Size(416, 331)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "List"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ButExit
        '
        Me.ButExit.Location = New System.Drawing.Point(306, 274)
        Me.ButExit.Name = "ButExit"
        Me.ButExit.Size = New System.Drawing.Size(92, 25)
        Me.ButExit.TabIndex = 4
        Me.ButExit.Text = "E&xit"
        Me.ButExit.UseVisualStyleBackColor = True
        '
        'ButDelete
        '
        Me.ButDelete.Location = New System.Drawing.Point(207, 274)
        Me.ButDelete.Name = "ButDelete"
        Me.ButDelete.Size = New System.Drawing.Size(92, 25)
        Me.ButDelete.TabIndex = 3
        Me.ButDelete.Text = "&Delete"
        Me.ButDelete.UseVisualStyleBackColor = True
        '
        'ButEdit
        '
        Me.ButEdit.Location = New System.Drawing.Point(108, 274)
        Me.ButEdit.Name = "ButEdit"
        Me.ButEdit.Size = New System.Drawing.Size(92, 25)
        Me.ButEdit.TabIndex = 2
        Me.ButEdit.Text = "&Edit"
        Me.ButEdit.UseVisualStyleBackColor = True
        '
        'ButAdd
        '
        Me.ButAdd.Location = New System.Drawing.Point(9, 274)
        Me.ButAdd.Name = "ButAdd"
        Me.ButAdd.Size = New System.Drawing.Size(92, 25)
        Me.ButAdd.TabIndex = 1
        Me.ButAdd.Text = "&Add"
        Me.ButAdd.UseVisualStyleBackColor = True
        '
        'LV
        '
        Me.LV.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LV.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV.Location = New System.Drawing.Point(7, 7)
        Me.LV.Name = "LV"
        Me.LV.Size = New System.Drawing.Size(403, 257)
        Me.LV.TabIndex = 0
        Me.LV.UseCompatibleStateImageBehavior = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.PanelLocation)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(416, 331)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Details"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'PanelLocation
        '
        Me.PanelLocation.Controls.Add(Me.TxtLocation)
        Me.PanelLocation.Controls.Add(Me.Label2)
        Me.PanelLocation.Controls.Add(Me.TxtLoccode)
        Me.PanelLocation.Controls.Add(Me.Label1)
        Me.PanelLocation.Controls.Add(Me.ButCancel)
        Me.PanelLocation.Controls.Add(Me.ButSave)
        Me.PanelLocation.Location = New System.Drawing.Point(9, 6)
        Me.PanelLocation.Name = "PanelLocation"
        Me.PanelLocation.Size = New System.Drawing.Size(388, 184)
        Me.PanelLocation.TabIndex = 9
        Me.PanelLocation.Visible = False
        '
        'TxtLocation
        '
        Me.TxtLocation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtLocation.Location = New System.Drawing.Point(124, 54)
        Me.TxtLocation.Name = "TxtLocation"
        Me.TxtLocation.Size = New System.Drawing.Size(247, 21)
        Me.TxtLocation.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(65, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Location"
        '
        'TxtLoccode
        '
        Me.TxtLoccode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtLoccode.Location = New System.Drawing.Point(124, 28)
        Me.TxtLoccode.Name = "TxtLoccode"
        Me.TxtLoccode.Size = New System.Drawing.Size(127, 21)
        Me.TxtLoccode.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(65, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Code"
        '
        'ButCancel
        '
        Me.ButCancel.Location = New System.Drawing.Point(222, 81)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(92, 25)
        Me.ButCancel.TabIndex = 10
        Me.ButCancel.Text = "&Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButSave
        '
        Me.ButSave.Location = New System.Drawing.Point(122, 81)
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(92, 25)
        Me.ButSave.TabIndex = 9
        Me.ButSave.Text = "&Save"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'FrmLocation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(421, 361)
        Me.Controls.Add(Me.LocTab)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.Name = "FrmLocation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Location"
        Me.LocTab.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.PanelLocation.ResumeLayout(False)
        Me.PanelLocation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LocTab As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents LV As System.Windows.Forms.ListView
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ButAdd As System.Windows.Forms.Button
    Friend WithEvents ButExit As System.Windows.Forms.Button
    Friend WithEvents ButDelete As System.Windows.Forms.Button
    Friend WithEvents ButEdit As System.Windows.Forms.Button
    Friend WithEvents PanelLocation As System.Windows.Forms.Panel
    Friend WithEvents TxtLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtLoccode As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButSave As System.Windows.Forms.Button
End Class
