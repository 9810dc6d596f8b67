' Carries FTP connection settings (server URL, user name, password and target folder) together
' with a success flag, as plain get/set properties with no validation or connection logic.
Imports Microsoft.VisualBasic
Imports System
Public Class FTPSettingsClass
#Region "Variables"
    Private m_URL As String
    Private m_FTPUser As String
    Private m_FTPPassword As String
    Private m_FTPFolder As String
    ''' <summary>
    ''' ReturnValue starts False and changes only when a caller sets it.
    ''' </summary>
    Private m_Return As Boolean
#End Region

#Region "Properties"
    ''' <summary>
    ''' URL is returned exactly as stored, and nothing here joins it with FTPFolder.
    ''' </summary>
    Public Property URL() As String
        Get
            Return m_URL
        End Get
        Set(ByVal Value As String)
            m_URL = Value
        End Set
    End Property
    Public Property FTPUser() As String
        Get
            Return m_FTPUser
        End Get
        Set(ByVal Value As String)
            m_FTPUser = Value
        End Set
    End Property
    Public Property FTPPassword() As String
        Get
            Return m_FTPPassword
        End Get
        Set(ByVal Value As String)
            m_FTPPassword = Value
        End Set
    End Property
    Public Property FTPFolder() As String
        Get
            Return m_FTPFolder
        End Get
        Set(ByVal Value As String)
            m_FTPFolder = Value
        End Set
    End Property
    Public Property ReturnValue() As Boolean
        Get
            Return m_Return
        End Get
        Set(ByVal Value As Boolean)
            m_Return = Value
        End Set
    End Property
#End Region
End Class
