' Holds the fields of one user record for passing between parts of the program: an integer id, a
' name, a password, a location id kept as text, a menu item and a sub-menu item with a right flag
' for each, and a success flag. It only stores and returns these values and does no checking.
Imports Microsoft.VisualBasic
Imports System
Public Class CreateUserClass
#Region "Variables"
    ''' <summary>
    ''' Every field keeps its type's default (0, Nothing or False) until the matching property is
    ''' set.
    ''' </summary>
    Private m_UserId As Integer
    Private m_UserName As String
    Private m_Password As String
    Private m_MenuItem As String
    Private m_SubMenuItem As String
    Private m_MenuRight As Boolean
    Private m_SubMenuRight As Boolean
    ''' <summary>
    ''' Stored as a String here, while LocationClass keeps its location id as an Integer, so a value
    ''' moved between the two must be converted.
    ''' </summary>
    Private m_Locid As String
    Private m_Return As Boolean
#End Region

#Region "Properties"
    Public Property UserId() As Integer
        Get
            Return m_UserId
        End Get
        Set(ByVal Value As Integer)
            m_UserId = Value
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal Value As String)
            m_UserName = Value
        End Set
    End Property
    Public Property Password() As String
        Get
            Return m_Password
        End Get
        Set(ByVal Value As String)
            m_Password = Value
        End Set
    End Property
    Public Property Locid() As String
        Get
            Return m_Locid
        End Get
        Set(ByVal Value As String)
            m_Locid = Value
        End Set
    End Property
    ''' <summary>
    ''' Nothing in this class sets ReturnValue, so it holds only what a caller put there.
    ''' </summary>
    Public Property ReturnValue() As Boolean
        Get
            Return m_Return
        End Get
        Set(ByVal Value As Boolean)
            m_Return = Value
        End Set
    End Property
    Public Property MenuItem() As String
        Get
            Return m_MenuItem
        End Get
        Set(ByVal Value As String)
            m_MenuItem = Value
        End Set
    End Property
    Public Property SubMenuItem() As String
        Get
            Return m_SubMenuItem
        End Get
        Set(ByVal Value As String)
            m_SubMenuItem = Value
        End Set
    End Property
    ''' <summary>
    ''' MenuRight and SubMenuRight are independent flags; setting one changes neither the other flag
    ''' nor the menu names.
    ''' </summary>
    Public Property MenuRight() As Boolean
        Get
            Return m_MenuRight
        End Get
        Set(ByVal Value As Boolean)
            m_MenuRight = Value
        End Set
    End Property
    Public Property SubMenuRight() As Boolean
        Get
            Return m_SubMenuRight
        End Get
        Set(ByVal Value As Boolean)
            m_SubMenuRight = Value
        End Set
    End Property
#End Region
End Class
