Imports System.IO

Public Class SystemLogs
    Dim DBOBJ As New DBClass()
    Dim m_sql As String
    Dim m_file As String

    Public Sub AddSystemlog(ByVal m_Software As String, ByVal m_Option As String, ByVal m_UserId As Integer, ByVal m_ActionQuery As String)
        ' The action text is itself SQL containing quotes, so they are doubled to fit inside the
        ' quoted literal.
        m_ActionQuery = Replace(m_ActionQuery, "'", "''")
        m_sql = "Insert into SystemLogs(Software,[Option],UserId,ActionQuery) values ('" & m_Software & "','" & m_Option & "'," & m_UserId & ",'" & m_ActionQuery & "')"
        DBOBJ.SetData(m_sql)
    End Sub

    Public Sub AddAttendanceLog()
        ' Prefixes the global g_logString in place with the user name and a timestamp. It then
        ' appends the line to a per-day file, named Log plus the day, month and year digits, under
        ' g_DailyLogsPath. StreamWriter with True creates the file or appends to it.
        g_logString = g_UserName & vbTab & "DateTime : " & Format(Now(), "dd/MM/yyyy HH:mm:ss") & vbTab & g_logString
        m_file = g_DailyLogsPath & "\Log" & Format(Now(), "ddMMyyyy") & ".txt"
        Dim streamWrite As New StreamWriter(m_file, True)
        streamWrite.WriteLine(g_logString)
        streamWrite.Close()
    End Sub
End Class
