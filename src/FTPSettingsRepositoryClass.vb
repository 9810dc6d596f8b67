''' <summary>
''' Keeps one set of FTP connection details in the FTPSettings table. GetFTPSettings copies the
''' first row onto the settings object, or blanks when the table is empty. AddFTPSettings inserts a
''' first row or overwrites the existing data, then logs the statement with the password hidden.
''' </summary>
Public Class FTPSettingsRepositoryClass
    Dim m_DT As DataTable
    Dim m_DR As DataRow
    Dim m_sql As String
    Dim DBObj As New DBClass()
    Dim SLObj As New SystemLogs

    Public Sub GetFTPSettings(ByVal ObjFTPSettings As FTPSettingsClass)
        m_DT = DBObj.GetDataTable("select * from FTPSettings")
        ' Only the first row is read; any later rows are ignored.
        If m_DT.Rows.Count <> 0 Then
            m_DR = m_DT.Rows(0)
            ObjFTPSettings.URL = m_DR.Item("URL")
            ObjFTPSettings.FTPUser = m_DR.Item("FTPUser")
            ObjFTPSettings.FTPPassword = m_DR.Item("FTPPassword")
            ObjFTPSettings.FTPFolder = m_DR.Item("FTPFolder")
        Else
            ObjFTPSettings.URL = ""
            ObjFTPSettings.FTPUser = ""
            ObjFTPSettings.FTPPassword = ""
            ObjFTPSettings.FTPFolder = ""
        End If
    End Sub

    Public Sub AddFTPSettings(ByVal ObjFTPSettings As FTPSettingsClass)
        Dim m_URL As String = Replace(ObjFTPSettings.URL, "'", "''")
        Dim m_FTPUser As String = Replace(ObjFTPSettings.FTPUser, "'", "''")
        Dim m_FTPPassword As String = Replace(ObjFTPSettings.FTPPassword, "'", "''")
        Dim m_FTPFolder As String = Replace(ObjFTPSettings.FTPFolder, "'", "''")
        Dim m_LogSql As String

        m_DT = DBObj.GetDataTable("Select * from FTPSettings")
        If m_DT.Rows.Count = 0 Then
            m_sql = "insert into FTPSettings(URL,FTPUser,FTPPassword,FTPFolder) values ('" & m_URL & "','" & m_FTPUser & "','" & m_FTPPassword & "','" & m_FTPFolder & "')"
        Else
            ' The update has no WHERE clause, so every row is rewritten with the same values.
            m_sql = "update FTPSettings set URL='" & m_URL & "',FTPUser='" & m_FTPUser & "',FTPPassword='" & m_FTPPassword & "',FTPFolder='" & m_FTPFolder & "'"
        End If
        ObjFTPSettings.ReturnValue = DBObj.SetData(m_sql)
        If ObjFTPSettings.ReturnValue = True Then
            m_LogSql = m_sql
            ' Replaces the quoted, quote-doubled password with '****' in the logged copy only; the
            ' stored value is unchanged.
            If m_FTPPassword <> "" Then m_LogSql = Replace(m_sql, "'" & m_FTPPassword & "'", "'****'")
            SLObj.AddSystemlog(Application.ProductName, "FTPSettings", g_UserID, m_LogSql)
        End If
    End Sub
End Class
