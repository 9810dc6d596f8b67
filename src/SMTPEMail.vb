Imports System.Net
Imports System.Text
Imports System.Net.Mail

Public Class SMTPEMail
    ''' <summary>
    ''' One client is reused for every send; its host and credentials are set again from the stored
    ''' settings each time.
    ''' </summary>
    Dim m_client As New SmtpClient()
    Dim ObjSMTPSettingsRep As New SMTPSettingsRepository
    Dim ObjSMTPSettings As New SMTPSettingsClass
    Dim m_sql As String

    Public Function SendMail(ByVal m_MailTo As String, ByVal m_Subject As String, ByVal m_Body As String) As Boolean
        'SMTP Settings are stored in database table SMTP settings 

        ObjSMTPSettingsRep.GetSMTPSettings(ObjSMTPSettings)
        ' Settings are reloaded on every call, and a blank server name ends the send with False
        ' before any message is built.
        If ObjSMTPSettings.SMTPServer = "" Then Return False

        ' The addresses are built outside the Try, so an address that MailAddress rejects raises
        ' to the caller instead of showing a message.
        Dim m_Emailfrom As New MailAddress(ObjSMTPSettings.FromEmail)
        Dim m_Emailto As New MailAddress(m_MailTo)
        Dim m_Email As New MailMessage(m_Emailfrom, m_Emailto)

        m_Email.Subject = m_Subject
        m_Email.Body = m_Body

        m_Email.SubjectEncoding = Encoding.UTF8

        Try
            m_client.Host = ObjSMTPSettings.SMTPServer
            m_client.Credentials = New System.Net.NetworkCredential(ObjSMTPSettings.UserName, ObjSMTPSettings.Password)
            m_client.Send(m_Email)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

End Class
