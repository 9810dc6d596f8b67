<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStorePath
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtAttlogsPath = New System.Windows.Forms.TextBox()
        Me.ButAttLogs = New System.Windows.Forms.Button()
        Me.ButErrorLogs = New System.Windows.Forms.Button()
        Me.TxtDailyLogsPath = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButSave = New System.Windows.Forms.Button()
        Me.ButExit = New System.Windows.Forms.Button()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Attendance Logs Path"
        '
        'TxtAttlogsPath
        '
        Me.TxtAttlogsPath.Location = New System.Drawing.Point(131, 23)
        Me.TxtAttlogsPath.Name = "TxtAttlogsPath"
        Me.TxtAttlogsPath.Size = New System.Drawing.Size(374, 20)
        Me.TxtAttlogsPath.TabIndex = 1
        '
        'ButAttLogs
        '
        Me.ButAttLogs.Location = New System.Drawing.Point(515, 18)
        Me.ButAttLogs.Name = "ButAttLogs"
        Me.ButAttLogs.Size = New System.Drawing.Size(22, 21)
        Me.ButAttLogs.TabIndex = 2
        Me.ButAttLogs.Text = "...."
        Me.ButAttLogs.UseVisualStyleBackColor = True
        '
        'ButErrorLogs
        '
        Me.ButErrorLogs.Location = New System.Drawing.Point(515, 66)
        Me.ButErrorLogs.Name = "ButErrorLogs"
        Me.ButErrorLogs.Size = New System.Drawing.Size(22, 21)
        Me.ButErrorLogs.TabIndex = 5
        Me.ButErrorLogs.Text = "...."
        Me.ButErrorLogs.UseVisualStyleBackColor = True
        '
        'TxtDailyLogsPath
        '
        Me.TxtDailyLogsPath.Location = New System.Drawing.Point(131, 71)
        Me.TxtDailyLogsPath.Name = "TxtDailyLogsPath"
        Me.TxtDailyLogsPath.Size = New System.Drawing.Size(374, 20)
        Me.TxtDailyLogsPath.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Daily Logs Path"
        '
        'ButSave
        '
        Me.ButSave.Location = New System.Drawing.Point(135, 127)
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(85, 24)
        Me.ButSave.TabIndex = 6
        Me.ButSave.Text = "&Save"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'ButExit
        '
        Me.ButExit.Location = New System.Drawing.Point(235, 127)
        Me.ButExit.Name = "ButExit"
        Me.ButExit.Size = New System.Drawing.Size(85, 24)
        Me.ButExit.TabIndex = 7
        Me.ButExit.Text = "E&xit"
        Me.ButExit.UseVisualStyleBackColor = True
        '
        'FrmStorePath
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(547, 166)
        Me.Controls.Add(Me.ButExit)
        Me.Controls.Add(Me.ButSave)
        Me.Controls.Add(Me.ButErrorLogs)
        Me.Controls.Add(Me.TxtDailyLogsPath)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ButAttLogs)
        Me.Controls.Add(Me.TxtAttlogsPath)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FrmStorePath"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Log File Store Path"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtAttlogsPath As System.Windows.Forms.TextBox
    Friend WithEvents ButAttLogs As System.Windows.Forms.Button
    Friend WithEvents ButErrorLogs As System.Windows.Forms.Button
    Friend WithEvents TxtDailyLogsPath As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents ButExit As System.Windows.Forms.Button
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
End Class
