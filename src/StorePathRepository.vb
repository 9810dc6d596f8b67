''' <summary>
''' Stores the two folder paths for attendance and daily logs in the LogsStorePath table, where only
''' the first row is read back.
''' </summary>
Public Class StorePathRepository
    Dim DBObj As New DBClass()
    Dim m_DT As DataTable
    Dim m_DR As DataRow
    Dim m_sql As String
    Dim SLObj As New SystemLogs

    Public Sub GetStorePath(ByVal ObjStorePath As StorepathClass)
        m_DT = DBObj.GetDataTable("select * from LogsStorePath")
        If m_DT.Rows.Count <> 0 Then
            m_DR = m_DT.Rows(0)
            ' The LogsPath property maps to the AttLogsPath column; an empty table yields blank
            ' paths.
            ObjStorePath.LogsPath = m_DR.Item("AttLogsPath")
            ObjStorePath.DailylogsPath = m_DR.Item("DailyLogsPath")
        Else
            ObjStorePath.LogsPath = ""
            ObjStorePath.DailylogsPath = ""
        End If
    End Sub

    Public Sub AddStorePath(ByVal ObjStorePath As StorepathClass)
        m_DT = DBObj.GetDataTable("Select * from LogsStorePath")
        ' Inserts when the table is empty, and otherwise updates every row with no WHERE clause.
        ' Quotes in the paths are doubled, and the statement is logged only after a successful
        ' write.
        If m_DT.Rows.Count = 0 Then
            m_sql = "insert into LogsStorePath(AttLogsPath,DailyLogsPath) values ('" & Replace(ObjStorePath.LogsPath, "'", "''") & "','" & Replace(ObjStorePath.DailylogsPath, "'", "''") & "')"
        Else
            m_sql = "update LogsStorePath set AttLogsPath='" & Replace(ObjStorePath.LogsPath, "'", "''") & "',DailyLogsPath='" & Replace(ObjStorePath.DailylogsPath, "'", "''") & "'"
        End If
        ObjStorePath.ReturnValue = DBObj.SetData(m_sql)
        If ObjStorePath.ReturnValue = True Then
            SLObj.AddSystemlog(Application.ProductName, "StorePath", g_UserID, m_sql)
        End If
    End Sub
End Class
