''' <summary>
''' Settings window for the SMTP server; server and from address must be non-blank before saving.
''' </summary>
Public Class FrmSMTPSettings
    ''' <summary>
    ''' The Load handler fills this object from the repository, and Save overwrites its four values
    ''' from the text boxes before storing it again.
    ''' </summary>
    Dim SMTPSettingsObj As New SMTPSettingsClass
    Dim SMTPSettingsRepObj As New SMTPSettingsRepository
    Private Sub ButExit_Click(sender As System.Object, e As System.EventArgs) Handles ButExit.Click
        Me.Close()
    End Sub

    Private Sub FrmSMTPSettings_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' GetSMTPSettings fills SMTPSettingsObj in place, and the text boxes then show what it
        ' holds.
        SMTPSettingsRepObj.GetSMTPSettings(SMTPSettingsObj)

        TxtSMTPServer.Text = SMTPSettingsObj.SMTPServer
        TxtFromEmail.Text = SMTPSettingsObj.FromEmail
        TxtUserName.Text = SMTPSettingsObj.UserName
        TxtPassword.Text = SMTPSettingsObj.Password
    End Sub

    Private Sub ButSave_Click(sender As System.Object, e As System.EventArgs) Handles ButSave.Click
        ' Trim makes a field of only spaces count as blank. Server is checked before from address,
        ' so only the first empty one is reported and focused.
        If Trim(TxtSMTPServer.Text) = "" Then
            MsgBox("SMTP Server cannot be blank", MsgBoxStyle.Critical)
            TxtSMTPServer.Focus()
            Exit Sub
        End If

        If Trim(TxtFromEmail.Text) = "" Then
            MsgBox("From Email cannot be blank", MsgBoxStyle.Critical)
            TxtFromEmail.Focus()
            Exit Sub
        End If

        ' User name and password may be empty. All four values are stored as typed, without
        ' trimming.
        SMTPSettingsObj.SMTPServer = TxtSMTPServer.Text
        SMTPSettingsObj.FromEmail = TxtFromEmail.Text
        SMTPSettingsObj.UserName = TxtUserName.Text
        SMTPSettingsObj.Password = TxtPassword.Text

        Try
            SMTPSettingsRepObj.AddSMTPSettings(SMTPSettingsObj)
            ' AddSMTPSettings reports success or failure through ReturnValue on the same object.
            ' An exception lands in the Catch and shows only its message.
            If SMTPSettingsObj.ReturnValue Then
                MsgBox("Saved the Values", MsgBoxStyle.Information)
            Else
                MsgBox("Could not Save the Values", MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
