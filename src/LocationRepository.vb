''' <summary>
''' Reads, saves and deletes rows of the Location table keyed by Locid, and logs each successful
''' write through SystemLogs.
''' </summary>
Public Class LocationRepository
    Dim DBObj As New DBClass()
    Dim m_DT As DataTable
    Dim m_DR As DataRow
    Dim m_sql As String
    Dim SLObj As New SystemLogs

    Public Sub GetLocation(ByVal ObjLocation As LocationClass)
        m_DT = DBObj.GetDataTable("Select Loccode,Location from Location where Locid=" & ObjLocation.Locid & "")
        ' With no matching Locid, the object's fields keep their earlier values.
        If m_DT.Rows.Count <> 0 Then
            m_DR = m_DT.Rows(0)
            ObjLocation.Loccode = m_DR.Item("Loccode").ToString
            ObjLocation.Location = m_DR.Item("Location").ToString
        End If
    End Sub

    Public Sub DeleteLocation(ByVal ObjLocation As LocationClass)
        m_sql = "Delete from Location where Locid=" & ObjLocation.Locid & ""
        ObjLocation.ReturnValue = DBObj.SetData(m_sql)
        If ObjLocation.ReturnValue = True Then
            SLObj.AddSystemlog(Application.ProductName, "Location", g_UserID, m_sql)
        End If
    End Sub

    Public Sub AddLocation(ByVal ObjLocation As LocationClass, ByVal m_NewRec As Boolean)
        ' Duplicates are found by Loccode, not by Locid.
        m_DT = DBObj.GetDataTable("select * from Location where Loccode='" & Replace(ObjLocation.Loccode, "'", "''") & "'")
        If m_DT.Rows.Count <> 0 Then
            ' A found code with m_NewRec True is rejected. Otherwise the row with the object's
            ' Locid gets the new Location name while its code stays the same, and an unknown code
            ' is inserted even when m_NewRec is False.
            If m_NewRec Then
                MsgBox("Location already exists", MsgBoxStyle.Critical)
                ObjLocation.ReturnValue = False
                Exit Sub
            Else
                m_sql = "update Location set Location='" & Replace(ObjLocation.Location, "'", "''") & "' where locid='" & ObjLocation.Locid & "'"
            End If
        Else
            ' New rows always get readerType S.
            m_sql = "insert into location(loccode,location,readerType) values ('" & Replace(ObjLocation.Loccode, "'", "''") & "','" & Replace(ObjLocation.Location, "'", "''") & "','S')"
        End If
        ObjLocation.ReturnValue = DBObj.SetData(m_sql)
        If ObjLocation.ReturnValue = True Then
            SLObj.AddSystemlog(Application.ProductName, "Location", g_UserID, m_sql)
        End If
    End Sub
End Class
