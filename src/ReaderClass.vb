''' <summary>
''' Carries one reader's settings between callers and ReadersRepository, which fills it from a
''' Readers row and writes it back, setting ReturnValue after each write.
''' </summary>
Public Class ReaderClass
    Dim m_ReaderId, m_ReaderNo As Integer
    Dim m_ReaderIP As String
    Dim m_InOut As String
    Dim m_Area As String
    Dim m_Locid As String
    Dim m_RFID As Boolean
    Dim m_Return As Boolean
    Dim m_VerifyStyle As Integer
    Dim m_DisconnectTime As Date

    ''' <summary>
    ''' Key used by GetReaders, DeleteReaders and the edit branch of AddReaders;
    ''' UpdateReaders_DisconnectTime matches on ReaderNo and ReaderIP instead.
    ''' </summary>
    Public Property ReaderId() As Integer
        Get
            Return m_ReaderId
        End Get
        Set(ByVal value As Integer)
            m_ReaderId = value
        End Set
    End Property

    Public Property ReaderNo() As Integer
        Get
            Return m_ReaderNo
        End Get
        Set(ByVal value As Integer)
            m_ReaderNo = value
        End Set
    End Property

    Public Property ReaderIP() As String
        Get
            Return m_ReaderIP
        End Get
        Set(ByVal value As String)
            m_ReaderIP = value
        End Set
    End Property

    Public Property InOut() As String
        Get
            Return m_InOut
        End Get
        Set(ByVal value As String)
            m_InOut = value
        End Set
    End Property

    Public Property Area() As String
        Get
            Return m_Area
        End Get
        Set(ByVal value As String)
            m_Area = value
        End Set
    End Property

    ''' <summary>
    ''' Held as text. AddReaders saves only when it parses as a whole number, and GetReaders fills
    ''' it from the column's text.
    ''' </summary>
    Public Property LocId() As String
        Get
            Return m_Locid
        End Get
        Set(ByVal value As String)
            m_Locid = value
        End Set
    End Property

    ''' <summary>
    ''' AddReaders stores this as 1 or 0, and GetReaders converts the column's text back with CBool.
    ''' </summary>
    Public Property RFID() As Boolean
        Get
            Return m_RFID
        End Get
        Set(ByVal value As Boolean)
            m_RFID = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the result of the repository's last save, delete or disconnect-time update, or False
    ''' when AddReaders rejects the input.
    ''' </summary>
    Public Property ReturnValue() As Boolean
        Get
            Return m_Return
        End Get
        Set(ByVal value As Boolean)
            m_Return = value
        End Set
    End Property

    Public Property VerifyStyle() As Integer
        Get
            Return m_VerifyStyle
        End Get
        Set(ByVal value As Integer)
            m_VerifyStyle = value
        End Set
    End Property

    Public Property DisconnectTime() As Date
        Get
            Return m_DisconnectTime
        End Get
        Set(ByVal value As Date)
            m_DisconnectTime = value
        End Set
    End Property

End Class
