''' <summary>
''' The login MDIParent1 shows before anything else. A name and password that match a user set the
''' user's globals and close the box with OK; Cancel, or closing the box, ends the program.
''' </summary>
Public Class FrmLogin
    Dim DBObj As New DBClass
    Dim StorePathObj As New StorepathClass
    Dim StorePathRepObj As New StorePathRepository
    Dim m_DT As DataTable

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        If Trim(TxtUserName.Text) = "" Then
            MsgBox("User Name cannot be blank", MsgBoxStyle.Critical)
            TxtUserName.Focus()
            Exit Sub
        End If
        If Trim(TxtPassword.Text) = "" Then
            MsgBox("Password cannot be blank", MsgBoxStyle.Critical)
            TxtPassword.Focus()
            Exit Sub
        End If

        Try
            m_DT = DBObj.GetResultset("UserLogin", {DBObj.Param("@UserName", "string", TxtUserName.Text, "input"), DBObj.Param("@Pword", "string", TxtPassword.Text, "input")})
            If m_DT.Rows.Count = 0 Then
                MsgBox("Invalid User Name or Password", MsgBoxStyle.Critical)
                TxtPassword.Focus()
                Exit Sub
            End If
            g_UserId = CInt(m_DT.Rows(0)("UserId"))
            g_UserName = m_DT.Rows(0)("UserName").ToString

            ' The screens paste g_LocId after "in", so a user without locations gets (0), which
            ' matches no location.
            g_LocId = ""
            For Each m_DR As DataRow In DBObj.GetResultset("UserLocations", {DBObj.Param("@UserId", "int", g_UserId, "input")}).Rows
                g_LocId = g_LocId & IIf(g_LocId = "", "", ",") & m_DR("LocId")
            Next
            g_LocId = "(" & IIf(g_LocId = "", "0", g_LocId) & ")"

            g_OptionList = ""
            For Each m_DR As DataRow In DBObj.GetResultset("UserOptions", {DBObj.Param("@UserId", "int", g_UserId, "input")}).Rows
                g_OptionList = g_OptionList & m_DR("SubMenu") & ","
            Next

            StorePathRepObj.GetStorePath(StorePathObj)
            g_AttLogsPath = StorePathObj.LogsPath
            g_DailyLogsPath = StorePathObj.DailylogsPath
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        Me.Close()
    End Sub

    Private Sub FrmLogin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a login that worked closes the box with OK; any other close ends the program.
        If Me.DialogResult <> DialogResult.OK Then End
    End Sub
End Class
