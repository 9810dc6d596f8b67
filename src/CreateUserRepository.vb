''' <summary>
''' Manages user accounts in three tables. FPUserManagement holds each user's name, password and one
''' column per main menu right. FPSubUserManagement links a user to locations, and FPUserDetails
''' holds one row per granted submenu. Every method reads its inputs from the CreateUserClass object
''' passed in and writes its results back onto it, with ReturnValue carrying the latest write's
''' result. AddUser saves the user row first and only then rewrites the location links under the
''' UserId it reads back. GetUser returns those links in the same comma list form that AddUser
''' parses.
''' </summary>
Public Class CreateUserRepository
    Dim DBObj As New DBClass()
    Dim m_DT As DataTable
    Dim m_DR As DataRow
    Dim m_sql As String
    Dim m_LocIDString As String
    Dim m_LocId As String
    Dim m_Return As Boolean
    Dim m_Pos As Integer
    Dim m_SubDT As DataTable
    Dim SLObj As New SystemLogs

    Public Sub AddUser(ByVal ObjCreateUser As CreateUserClass, ByVal m_NewRec As Boolean)
        ' Single quotes are doubled so each value stays inside its quoted SQL literal; the log
        ' masking below also works on these doubled forms.
        Dim m_UserName As String = Replace(ObjCreateUser.UserName, "'", "''")
        Dim m_Password As String = Replace(ObjCreateUser.Password, "'", "''")
        Dim m_LogSql As String

        m_DT = DBObj.GetDataTable("Select * from FPUserManagement where UserName='" & m_UserName & "'")
        ' A match with m_NewRec True rejects the save, and any other match updates only the
        ' password. No match inserts a new user, even when m_NewRec is False.
        If m_DT.Rows.Count <> 0 Then
            If m_NewRec Then
                MsgBox("UserName already Exists", MsgBoxStyle.Information)
                ObjCreateUser.ReturnValue = False
                Exit Sub
            Else
                m_sql = "update FPUserManagement set Pword='" & m_Password & "' where UserName='" & m_UserName & "'"
            End If
        Else
            m_sql = "insert into FPUserManagement(UserName,PWord) values ('" & m_UserName & "','" & m_Password & "')"
        End If

        ObjCreateUser.ReturnValue = DBObj.SetData(m_sql)
        If ObjCreateUser.ReturnValue Then
            m_LogSql = m_sql
            ' Masks the password by replacing its quoted form, e.g. password abc turns values
            ' ('bob','abc') into values ('bob','****'); with no password the text is logged as is.
            If m_Password <> "" Then m_LogSql = Replace(m_sql, "'" & m_Password & "'", "'****'")
            SLObj.AddSystemlog(Application.ProductName, "CreateUser", g_UserID, m_LogSql)
            ' Reads back the UserId by name, so after an insert the location rows below are
            ' written under the new id.
            m_DT = DBObj.GetDataTable("Select UserId from FPUserManagement where UserName='" & m_UserName & "'")
            If m_DT.Rows.Count <> 0 Then
                m_DR = m_DT.Rows(0)
                ObjCreateUser.UserId = CInt(m_DR.Item("UserId"))
            End If
        End If

        ' Runs whether or not the save succeeded, and clears all location links for whatever
        ' UserId the object holds at this point before the list is written again.
        m_sql = "Delete From FPSubUserManagement where Userid=" & ObjCreateUser.UserId & ""
        m_Return = DBObj.SetData(m_sql)

        Dim m_LocNo As Long
        m_Pos = 0
        ' Locid is a comma list. For 3,7, the loop takes 3, then 7, and stops when the remainder
        ' is empty. A piece that is not a whole number, such as x in 3,x, is skipped without an
        ' insert, and an empty list inserts nothing.
        m_LocIDString = ObjCreateUser.Locid
        Do
            m_Pos = InStr(m_LocIDString, ",")
            If m_Pos = 0 Then m_Pos = Len(m_LocIDString) + 1
            m_LocId = Mid(m_LocIDString, 1, m_Pos - 1)
            If Long.TryParse(m_LocId, m_LocNo) Then
                m_sql = "insert into FPSubUserManagement(UserId,LocId) values (" & ObjCreateUser.UserId & "," & m_LocNo & ")"
                m_Return = DBObj.SetData(m_sql)
            Else
                m_Return = False
            End If
            m_LocIDString = Mid(m_LocIDString, m_Pos + 1)
            If m_LocIDString = "" Then Exit Do
        Loop
    End Sub


    Public Sub SetRightsUserManagement(ByVal ObjCreateUser As CreateUserClass, ByVal m_Value As Integer)
        ' MenuItem names a column of FPUserManagement, bracketed with any ] doubled, and m_Value
        ' is written into that column for the user matched by name.
        m_sql = "Update FPUsermanagement set [" & Replace(ObjCreateUser.MenuItem, "]", "]]") & "]=" & m_Value & " where UserName='" & Replace(ObjCreateUser.UserName, "'", "''") & "'"
        ObjCreateUser.ReturnValue = DBObj.SetData(m_sql)
    End Sub

    Public Sub DeleteUserDetails(ByVal ObjCreateUser As CreateUserClass)
        ' Clears every submenu row under one main menu for the user, so SetRightsUserDetails can
        ' then add one row per granted submenu.
        m_sql = "Delete from FPUserDetails where UserId=" & ObjCreateUser.UserId & " and MainMenu='" & Replace(ObjCreateUser.MenuItem, "'", "''") & "'"
        ObjCreateUser.ReturnValue = DBObj.SetData(m_sql)
    End Sub

    Public Sub SetRightsUserDetails(ByVal ObjCreateUser As CreateUserClass)
        m_sql = "Insert into FPUserDetails(UserId,MainMenu,SubMenu) values (" & ObjCreateUser.UserId & ",'" & Replace(ObjCreateUser.MenuItem, "'", "''") & "','" & Replace(ObjCreateUser.SubMenuItem, "'", "''") & "') "
        ObjCreateUser.ReturnValue = DBObj.SetData(m_sql)
    End Sub

    Public Sub GetUser(ByVal objCreateUser As CreateUserClass)
        m_DT = DBObj.GetDataTable("select * from FPUserManagement where Userid=" & objCreateUser.UserId & "")
        ' When the id has no row, UserName and Password keep their earlier values.
        If m_DT.Rows.Count <> 0 Then
            m_DR = m_DT.Rows(0)
            objCreateUser.UserName = m_DR.Item("UserName").ToString
            objCreateUser.Password = m_DR.Item("Pword").ToString
        End If

        m_SubDT = DBObj.GetDataTable("Select * from FPSubUserManagement where USerid=" & objCreateUser.UserId & "")
        ' Reset first so each id is appended with a trailing comma, e.g. 3,7, which is the form
        ' AddUser's loop accepts.
        objCreateUser.Locid = ""
        For Each R In m_SubDT.Rows
            objCreateUser.Locid = objCreateUser.Locid & R("LocId") & ","
        Next
    End Sub

    Public Sub GetRightsUserManagement(ByVal ObjCreateUser As CreateUserClass)
        m_DT = DBObj.GetDataTable("Select * from FPUserManagement where Userid=" & ObjCreateUser.UserId & "")
        If m_DT.Rows.Count <> 0 Then
            m_DR = m_DT.Rows(0)
            ' Reads the column named by MenuItem; when no user row exists, MenuRight keeps its
            ' earlier value.
            ObjCreateUser.MenuRight = CBool(m_DR.Item(ObjCreateUser.MenuItem & ""))
        End If
    End Sub

    Public Sub GetRightsUserDetails(ByVal ObjCreateUser As CreateUserClass)
        ' The right counts as granted when any row matches the user and submenu name, whichever
        ' main menu it was stored under.
        m_DT = DBObj.GetDataTable("Select * from FPUserDetails where Userid=" & ObjCreateUser.UserId & " and subMenu='" & Replace(ObjCreateUser.SubMenuItem, "'", "''") & "'")
        If m_DT.Rows.Count <> 0 Then
            ObjCreateUser.SubMenuRight = True
        Else
            ObjCreateUser.SubMenuRight = False
        End If
    End Sub

    Public Sub DeleteUser(ByVal objCreateUser As CreateUserClass)
        ' Child rows go first, then the user row. ReturnValue is overwritten by each step, so it
        ' and the log reflect only the final delete.
        m_sql = "Delete from FPUserDetails where Userid=" & objCreateUser.UserId & ""
        objCreateUser.ReturnValue = DBObj.SetData(m_sql)

        m_sql = "Delete from FPSubUserManagement where Userid=" & objCreateUser.UserId & ""
        objCreateUser.ReturnValue = DBObj.SetData(m_sql)

        m_sql = "Delete from FPUserManagement where Userid=" & objCreateUser.UserId & ""
        objCreateUser.ReturnValue = DBObj.SetData(m_sql)

        If objCreateUser.ReturnValue = True Then
            SLObj.AddSystemlog(Application.ProductName, "CreateUser", g_UserID, m_sql)
        End If
    End Sub
End Class
