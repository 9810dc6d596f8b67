''' <summary>
''' Reads, saves and deletes rows of the Readers table through a ReaderClass object, and records or
''' clears the time a reader went offline. Saves and deletes are logged through SystemLogs only when
''' the write succeeds; disconnect updates are not logged. AddReaders checks the location id and the
''' reader number per location before choosing between insert and update.
''' </summary>
Public Class ReadersRepository
    Dim m_DT As DataTable
    Dim m_DR As DataRow
    Dim m_DBObj As New DBClass()
    Dim m_sql As String
    Dim SLObj As New SystemLogs

    Public Sub GetReaders(ByVal ObjReaders As ReaderClass)
        m_DT = m_DBObj.GetDataTable("Select * from Readers where ReaderID=" & ObjReaders.ReaderId & "")
        If m_DT.Rows.Count <> 0 Then
            m_DR = m_DT.Rows(0)
            ' Each column is converted through its text, so the values must be readable by CInt
            ' and CBool. With no matching ReaderID, the object is left unchanged.
            ObjReaders.ReaderNo = CInt(m_DR.Item("ReaderNo").ToString)
            ObjReaders.ReaderIP = m_DR.Item("IPAddress").ToString
            ObjReaders.InOut = m_DR.Item("InOut").ToString
            ObjReaders.Area = m_DR.Item("Area").ToString
            ObjReaders.LocId = m_DR.Item("LocId").ToString
            ObjReaders.RFID = CBool(m_DR.Item("RFID").ToString)
            ObjReaders.VerifyStyle = CInt(m_DR.Item("VerifyStyle").ToString)
        End If
    End Sub

    Public Sub DeleteReaders(ByVal ObjReaders As ReaderClass)
        m_sql = "Delete from Readers where ReaderID=" & ObjReaders.ReaderId & ""
        ObjReaders.ReturnValue = m_DBObj.SetData(m_sql)
        If ObjReaders.ReturnValue = True Then
            SLObj.AddSystemlog(Application.ProductName, "Readers", g_UserID, m_sql)
        End If
    End Sub

    Public Sub AddReaders(ByVal ObjReaders As ReaderClass, ByVal m_NewRec As Boolean)
        Dim m_ReaderIP As String = Replace(ObjReaders.ReaderIP, "'", "''")
        Dim m_InOut As String = Replace(ObjReaders.InOut, "'", "''")
        Dim m_Area As String = Replace(ObjReaders.Area, "'", "''")
        Dim m_LocId As Long

        ' A LocId that is not a whole number stops the save with ReturnValue False and no message.
        If Not Long.TryParse(ObjReaders.LocId, m_LocId) Then
            ObjReaders.ReturnValue = False
            Exit Sub
        End If

        ' A reader number counts as taken only within one location. With reader 2 already at
        ' location 5, a new reader 2 at location 5 is rejected, while one at location 6 is
        ' inserted.
        m_DT = m_DBObj.GetDataTable("Select * from Readers where ReaderNo=" & ObjReaders.ReaderNo & " and LocId=" & m_LocId & "")
        ' An edit always updates its own row, whether or not its number and location are new.
        If m_DT.Rows.Count <> 0 Or Not m_NewRec Then
            If m_NewRec Then
                MsgBox("Reader No already exists", MsgBoxStyle.Information)
                ObjReaders.ReturnValue = False
                Exit Sub
            Else
                m_sql = "update Readers set ReaderNo='" & ObjReaders.ReaderNo & "',IPAddress='" & m_ReaderIP & "',InOut='" & m_InOut & "',Area='" & m_Area & "',LocId=" & m_LocId & ",RFID=" & IIf(ObjReaders.RFID = True, 1, 0) & ",VerifyStyle=" & ObjReaders.VerifyStyle & " where ReaderId=" & ObjReaders.ReaderId & ""
            End If
        Else
            m_sql = "Insert Into Readers(ReaderNo,IPAddress,InOut,Area,Locid,RFID,VerifyStyle) values (" & ObjReaders.ReaderNo & ",'" & m_ReaderIP & "','" & m_InOut & "','" & m_Area & "'," & m_LocId & "," & IIf(ObjReaders.RFID = True, 1, 0) & "," & ObjReaders.VerifyStyle & ")"
        End If
        ObjReaders.ReturnValue = m_DBObj.SetData(m_sql)
        If ObjReaders.ReturnValue = True Then
            SLObj.AddSystemlog(Application.ProductName, "Readers", g_UserID, m_sql)
        End If
    End Sub

    Public Sub UpdateReaders_DisconnectTime(ByVal ObjReaders As ReaderClass, ByVal m_DisconnectTime As String)
        ' An empty value clears the time. Any other value is parsed with CDate and written only
        ' when the column is null or empty, so the first disconnect time stays until it is
        ' cleared.
        If m_DisconnectTime = "" Then
            m_sql = "update Readers set DisconnectTime=Null where ReaderNo=" & ObjReaders.ReaderNo & " and IPAddress='" & Replace(ObjReaders.ReaderIP, "'", "''") & "'"
        Else
            m_sql = "update Readers set DisconnectTime='" & Format(CDate(m_DisconnectTime), "dd-MMM-yyyy HH:mm:ss") & "' where ReaderNo=" & ObjReaders.ReaderNo & " and IPAddress='" & Replace(ObjReaders.ReaderIP, "'", "''") & "' and isnull(DisconnectTime,'')=''"
        End If
        ObjReaders.ReturnValue = m_DBObj.SetData(m_sql)
    End Sub
End Class
