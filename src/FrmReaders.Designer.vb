<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmReaders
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
        Me.TabReader = New System.Windows.Forms.TabControl()
        Me.TabPag1 = New System.Windows.Forms.TabPage()
        Me.LV = New System.Windows.Forms.ListView()
        Me.ButExit = New System.Windows.Forms.Button()
        Me.ButDelete = New System.Windows.Forms.Button()
        Me.ButEdit = New System.Windows.Forms.Button()
        Me.ButAdd = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CboVerifyMode = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CboLocation = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ChkRFID = New System.Windows.Forms.CheckBox()
        Me.TxtArea = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RBBoth = New System.Windows.Forms.RadioButton()
        Me.RBOut = New System.Windows.Forms.RadioButton()
        Me.RBIn = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtIPAddress = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtReaderNo = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.ButSave = New System.Windows.Forms.Button()
        Me.TabReader.SuspendLayout()
        Me.TabPag1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabReader
        '
        Me.TabReader.Controls.Add(Me.TabPag1)
        Me.TabReader.Controls.Add(Me.TabPage2)
        Me.TabReader.Location = New System.Drawing.Point(1, 12)
        Me.TabReader.Name = "TabReader"
        Me.TabReader.SelectedIndex = 0
        Me.TabReader.Size = New System.Drawing.Size(912, 550)
        Me.TabReader.TabIndex = 0
        '
        'TabPag1
        '
        Me.TabPag1.Controls.Add(Me.LV)
        Me.TabPag1.Controls.Add(Me.ButExit)
        Me.TabPag1.Controls.Add(Me.ButDelete)
        Me.TabPag1.Controls.Add(Me.ButEdit)
        Me.TabPag1.Controls.Add(Me.ButAdd)
        Me.TabPag1.Location = New System.Drawing.Point(4, 22)
        Me.TabPag1.Name = "TabPag1"
        Me.TabPag1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPag1.Size = New System.Drawing.Size(904, 524)
        Me.TabPag1.TabIndex = 0
        Me.TabPag1.Text = "List"
        Me.TabPag1.UseVisualStyleBackColor = True
        '
        'LV
        '
        Me.LV.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LV.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV.Location = New System.Drawing.Point(-4, 6)
        Me.LV.Name = "LV"
        Me.LV.Size = New System.Drawing.Size(905, 477)
        Me.LV.TabIndex = 9
        Me.LV.UseCompatibleStateImageBehavior = False
        '
        'ButExit
        '
        Me.ButExit.Location = New System.Drawing.Point(567, 489)
        Me.ButExit.Name = "ButExit"
        Me.ButExit.Size = New System.Drawing.Size(92, 25)
        Me.ButExit.TabIndex = 0
        Me.ButExit.Text = "E&xit"
        Me.ButExit.UseVisualStyleBackColor = True
        '
        'ButDelete
        '
        Me.ButDelete.Location = New System.Drawing.Point(469, 489)
        Me.ButDelete.Name = "ButDelete"
        Me.ButDelete.Size = New System.Drawing.Size(92, 25)
        Me.ButDelete.TabIndex = 0
        Me.ButDelete.Text = "&Delete"
        Me.ButDelete.UseVisualStyleBackColor = True
        '
        'ButEdit
        '
        Me.ButEdit.Location = New System.Drawing.Point(367, 489)
        Me.ButEdit.Name = "ButEdit"
        Me.ButEdit.Size = New System.Drawing.Size(92, 25)
        Me.ButEdit.TabIndex = 0
        Me.ButEdit.Text = "&Edit"
        Me.ButEdit.UseVisualStyleBackColor = True
        '
        'ButAdd
        '
        Me.ButAdd.Location = New System.Drawing.Point(269, 489)
        Me.ButAdd.Name = "ButAdd"
        Me.ButAdd.Size = New System.Drawing.Size(92, 25)
        Me.ButAdd.TabIndex = 0
        Me.ButAdd.Text = "&Add"
        Me.ButAdd.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Panel1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(904, 524)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Details"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CboVerifyMode)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.CboLocation)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.ChkRFID)
        Me.Panel1.Controls.Add(Me.TxtArea)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.TxtIPAddress)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.TxtReaderNo)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ButCancel)
        Me.Panel1.Controls.Add(Me.ButSave)
        Me.Panel1.Location = New System.Drawing.Point(7, 9)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(890, 509)
        Me.Panel1.TabIndex = 0
        Me.Panel1.Visible = False
        '
        'CboVerifyMode
        '
        Me.CboVerifyMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboVerifyMode.FormattingEnabled = True
        Me.CboVerifyMode.Location = New System.Drawing.Point(120, 112)
        Me.CboVerifyMode.Name = "CboVerifyMode"
        Me.CboVerifyMode.Size = New System.Drawing.Size(241, 21)
        Me.CboVerifyMode.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 115)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 13)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Verification Mode"
        '
        'CboLocation
        '
        Me.CboLocation.FormattingEnabled = True
        Me.CboLocation.Location = New System.Drawing.Point(120, 189)
        Me.CboLocation.Name = "CboLocation"
        Me.CboLocation.Size = New System.Drawing.Size(241, 21)
        Me.CboLocation.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 197)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Location"
        '
        'ChkRFID
        '
        Me.ChkRFID.AutoSize = True
        Me.ChkRFID.Location = New System.Drawing.Point(120, 166)
        Me.ChkRFID.Name = "ChkRFID"
        Me.ChkRFID.Size = New System.Drawing.Size(99, 17)
        Me.ChkRFID.TabIndex = 0
        Me.ChkRFID.Text = "RFID Reader"
        Me.ChkRFID.UseVisualStyleBackColor = True
        '
        'TxtArea
        '
        Me.TxtArea.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtArea.Location = New System.Drawing.Point(120, 139)
        Me.TxtArea.MaxLength = 30
        Me.TxtArea.Name = "TxtArea"
        Me.TxtArea.Size = New System.Drawing.Size(245, 21)
        Me.TxtArea.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 141)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Area"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.RBBoth)
        Me.Panel2.Controls.Add(Me.RBOut)
        Me.Panel2.Controls.Add(Me.RBIn)
        Me.Panel2.Location = New System.Drawing.Point(120, 71)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(245, 35)
        Me.Panel2.TabIndex = 18
        '
        'RBBoth
        '
        Me.RBBoth.AutoSize = True
        Me.RBBoth.Location = New System.Drawing.Point(152, 12)
        Me.RBBoth.Name = "RBBoth"
        Me.RBBoth.Size = New System.Drawing.Size(57, 17)
        Me.RBBoth.TabIndex = 0
        Me.RBBoth.TabStop = True
        Me.RBBoth.Text = "BOTH"
        Me.RBBoth.UseVisualStyleBackColor = True
        '
        'RBOut
        '
        Me.RBOut.AutoSize = True
        Me.RBOut.Location = New System.Drawing.Point(76, 12)
        Me.RBOut.Name = "RBOut"
        Me.RBOut.Size = New System.Drawing.Size(49, 17)
        Me.RBOut.TabIndex = 0
        Me.RBOut.TabStop = True
        Me.RBOut.Text = "OUT"
        Me.RBOut.UseVisualStyleBackColor = True
        '
        'RBIn
        '
        Me.RBIn.AutoSize = True
        Me.RBIn.Location = New System.Drawing.Point(14, 12)
        Me.RBIn.Name = "RBIn"
        Me.RBIn.Size = New System.Drawing.Size(38, 17)
        Me.RBIn.TabIndex = 0
        Me.RBIn.TabStop = True
        Me.RBIn.Text = "IN"
        Me.RBIn.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "In / Out Mode"
        '
        'TxtIPAddress
        '
        Me.TxtIPAddress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtIPAddress.Location = New System.Drawing.Point(120, 45)
        Me.TxtIPAddress.MaxLength = 15
        Me.TxtIPAddress.Name = "TxtIPAddress"
        Me.TxtIPAddress.Size = New System.Drawing.Size(245, 21)
        Me.TxtIPAddress.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "IP Address"
        '
        'TxtReaderNo
        '
        Me.TxtReaderNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtReaderNo.Location = New System.Drawing.Point(120, 19)
        Me.TxtReaderNo.MaxLength = 5
        Me.TxtReaderNo.Name = "TxtReaderNo"
        Me.TxtReaderNo.Size = New System.Drawing.Size(123, 21)
        Me.TxtReaderNo.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Reader No."
        '
        'ButCancel
        '
        Me.ButCancel.Location = New System.Drawing.Point(218, 253)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(92, 25)
        Me.ButCancel.TabIndex = 0
        Me.ButCancel.Text = "&Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButSave
        '
        Me.ButSave.Location = New System.Drawing.Point(120, 253)
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(92, 25)
        Me.ButSave.TabIndex = 0
        Me.ButSave.Text = "&Save"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'FrmReaders
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 560)
        Me.Controls.Add(Me.TabReader)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.Name = "FrmReaders"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Readers"
        Me.TabReader.ResumeLayout(False)
        Me.TabPag1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabReader As System.Windows.Forms.TabControl
    Friend WithEvents TabPag1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ButExit As System.Windows.Forms.Button
    Friend WithEvents ButDelete As System.Windows.Forms.Button
    Friend WithEvents ButEdit As System.Windows.Forms.Button
    Friend WithEvents ButAdd As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents TxtReaderNo As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtIPAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RBBoth As System.Windows.Forms.RadioButton
    Friend WithEvents RBOut As System.Windows.Forms.RadioButton
    Friend WithEvents RBIn As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtArea As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ChkRFID As System.Windows.Forms.CheckBox
    Friend WithEvents LV As System.Windows.Forms.ListView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CboLocation As System.Windows.Forms.ComboBox
    Friend WithEvents CboVerifyMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
