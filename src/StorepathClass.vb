''' <summary>
''' Carries the attendance and daily log folder paths, and the last save result, between
''' StorePathRepository and its callers.
''' </summary>
Public Class StorepathClass

    Dim m_AttLogsPath As String
    Dim m_DailylogsPath As String
    Dim m_Return As Boolean

    ''' <summary>
    ''' Backed by m_AttLogsPath and saved to the AttLogsPath column, despite the shorter property
    ''' name.
    ''' </summary>
    Public Property LogsPath() As String
        Get
            Return m_AttLogsPath
        End Get
        Set(ByVal value As String)
            m_AttLogsPath = value
        End Set
    End Property

    Public Property DailylogsPath() As String
        Get
            Return m_DailylogsPath
        End Get
        Set(ByVal value As String)
            m_DailylogsPath = value
        End Set
    End Property

    Public Property ReturnValue() As Boolean
        Get
            Return m_Return
        End Get
        Set(ByVal value As Boolean)
            m_Return = value
        End Set
    End Property
End Class
