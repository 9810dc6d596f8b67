' Holds one location record (an integer id, a code and a name) plus a success flag, as plain
' properties with no checks.
Imports Microsoft.VisualBasic
Imports System
Public Class LocationClass
#Region "Variables"
    Private m_LocId As Integer
    Private m_Loccode As String
    Private m_Location As String
    Private m_Return As Boolean
#End Region

#Region "Properties"
    ''' <summary>
    ''' Locid is an Integer here but a String in CreateUserClass, so values moved between the two
    ''' must be converted.
    ''' </summary>
    Public Property Locid() As Integer
        Get
            Return m_LocId
        End Get
        Set(ByVal Value As Integer)
            m_LocId = Value
        End Set
    End Property
    Public Property Loccode() As String
        Get
            Return m_Loccode
        End Get
        Set(ByVal Value As String)
            m_Loccode = Value
        End Set
    End Property
    Public Property Location() As String
        Get
            Return m_Location
        End Get
        Set(ByVal Value As String)
            m_Location = Value
        End Set
    End Property
    ''' <summary>
    ''' ReturnValue stays False until a caller sets it.
    ''' </summary>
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
