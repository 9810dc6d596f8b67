''' <summary>
''' Keeps one set of mail server settings in the SMTPSettings table. GetSMTPSettings copies the
''' first row onto the settings object, or blanks when the table is empty. AddSMTPSettings inserts a
''' first row or rewrites the existing data, then logs the statement with the password hidden.
''' </summary>
Public Class SMTPSettingsRepository
    Dim m_DT As DataTable
    Dim m_DR As DataRow
    Dim m_sql As String
    Dim DBObj As New DBClass()
    Dim SLObj As New SystemLogs

    Public Sub GetSMTPSettings(ByVal ObjSMTPSettings As SMTPSettingsClass)
        m_DT = DBObj.GetDataTable("select * from SMTPSettings")
        If m_DT.Rows.Count <> 0 Then
            m_DR = m_DT.Rows(0)
            ObjSMTPSettings.SMTPServer = m_DR.Item("SMTPServer")
            ObjSMTPSettings.FromEmail = m_DR.Item("FromEmail")
            ObjSMTPSettings.UserName = m_DR.Item("UserName")
            ObjSMTPSettings.Password = m_DR.Item("Password")
        Else
            ' Blank values make SMTPEMail.SendMail return False without sending.
            ObjSMTPSettings.SMTPServer = ""
            ObjSMTPSettings.FromEmail = ""
            ObjSMTPSettings.UserName = ""
            ObjSMTPSettings.Password = ""
        End If
    End Sub

    Public Sub AddSMTPSettings(ByVal ObjSMTPSettings As SMTPSettingsClass)
        Dim m_SMTPServer As String = Replace(ObjSMTPSettings.SMTPServer, "'", "''")
        Dim m_FromEmail As String = Replace(ObjSMTPSettings.FromEmail, "'", "''")
        Dim m_UserName As String = Replace(ObjSMTPSettings.UserName, "'", "''")
        Dim m_Password As String = Replace(ObjSMTPSettings.Password, "'", "''")
        Dim m_LogSql As String

        m_DT = DBObj.GetDataTable("Select * from SMTPSettings")
        If m_DT.Rows.Count = 0 Then
            m_sql = "insert into SMTPSettings(SMTPServer,FromEmail,UserName,Password) values ('" & m_SMTPServer & "','" & m_FromEmail & "','" & m_UserName & "','" & m_Password & "')"
        Else
            ' There is no WHERE clause, so every row is rewritten with the same values.
            m_sql = "update SMTPSettings set SMTPServer='" & m_SMTPServer & "',FromEmail='" & m_FromEmail & "',UserName='" & m_UserName & "',Password='" & m_Password & "'"
        End If
        ObjSMTPSettings.ReturnValue = DBObj.SetData(m_sql)
        If ObjSMTPSettings.ReturnValue = True Then
            m_LogSql = m_sql
            ' Hides the quoted, quote-doubled password in the logged copy only, e.g. password p'w
            ' appears in the statement as 'p''w' and is replaced by '****'.
            If m_Password <> "" Then m_LogSql = Replace(m_sql, "'" & m_Password & "'", "'****'")
            SLObj.AddSystemlog(Application.ProductName, "SMTPSettings", g_UserID, m_LogSql)
        End If
    End Sub
End Class
