''' <summary>
''' Holds the mail server, sender address and login that SMTPSettingsRepository loads and saves and
''' SMTPEMail uses to send.
''' </summary>
Public Class SMTPSettingsClass
    Dim m_SMTPServer As String
    Dim m_FromEmail As String
    Dim m_UserName As String
    Dim m_Password As String
    Dim m_ReturnValue As Boolean

    Public Property SMTPServer() As String
        Get
            Return m_SMTPServer
        End Get
        Set(ByVal value As String)
            m_SMTPServer = value
        End Set
    End Property

    Public Property FromEmail() As String
        Get
            Return m_FromEmail
        End Get
        Set(ByVal value As String)
            m_FromEmail = value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal value As String)
            m_UserName = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as plain text; the repository hides it only in the logged statement.
    ''' </summary>
    Public Property Password() As String
        Get
            Return m_Password
        End Get
        Set(ByVal value As String)
            m_Password = value
        End Set
    End Property

    ''' <summary>
    ''' Declared as String over a Boolean field, so the Boolean the repository assigns is converted
    ''' on the way in and read back as the text True or False.
    ''' </summary>
    Public Property ReturnValue() As String
        Get
            Return m_ReturnValue
        End Get
        Set(ByVal value As String)
            m_ReturnValue = value
        End Set
    End Property
End Class
