''' <summary>
''' Settings window for the FTP server; URL and user must be non-blank before saving.
''' </summary>
Public Class FrmFTPSettings
    ''' <summary>
    ''' Load fills this object from the repository and Save overwrites it from the text boxes, so
    ''' one instance carries the values both ways.
    ''' </summary>
    Dim FTPSettingsObj As New FTPSettingsClass
    Dim FTPSettingsRepObj As New FTPSettingsRepositoryClass
    Private Sub ButExit_Click(sender As System.Object, e As System.EventArgs) Handles ButExit.Click
        Me.Close()
    End Sub

    Private Sub FrmFTPSettings_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' GetFTPSettings fills FTPSettingsObj in place, and the four text boxes then show its
        ' values.
        FTPSettingsRepObj.GetFTPSettings(FTPSettingsObj)

        TxtURL.Text = FTPSettingsObj.URL
        TxtFTPUser.Text = FTPSettingsObj.FTPUser
        TxtFTPPassword.Text = FTPSettingsObj.FTPPassword
        TxtFTPFolder.Text = FTPSettingsObj.FTPFolder
    End Sub

    Private Sub ButSave_Click(sender As System.Object, e As System.EventArgs) Handles ButSave.Click
        ' Trim makes a field of only spaces count as blank. The checks run in order, so only the
        ' first empty field is reported and focused.
        If Trim(TxtURL.Text) = "" Then
            MsgBox("URL cannot be blank", MsgBoxStyle.Critical)
            TxtURL.Focus()
            Exit Sub
        End If

        If Trim(TxtFTPUser.Text) = "" Then
            MsgBox("FTP User cannot be blank", MsgBoxStyle.Critical)
            TxtFTPUser.Focus()
            Exit Sub
        End If

        ' Only URL and user are checked. Password and folder may be empty, and all four are stored
        ' as typed, without trimming.
        FTPSettingsObj.URL = TxtURL.Text
        FTPSettingsObj.FTPUser = TxtFTPUser.Text
        FTPSettingsObj.FTPPassword = TxtFTPPassword.Text
        FTPSettingsObj.FTPFolder = TxtFTPFolder.Text

        Try
            FTPSettingsRepObj.AddFTPSettings(FTPSettingsObj)
            ' AddFTPSettings reports its outcome through ReturnValue on the same object. An
            ' exception skips both messages and shows its own text from the Catch.
            If FTPSettingsObj.ReturnValue Then
                MsgBox("Saved the Values", MsgBoxStyle.Information)
            Else
                MsgBox("Could not Save the Values", MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
