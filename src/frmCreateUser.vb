Imports System.Data.OleDb
Imports System.Drawing.Color

Public Class FrmCreateUser
    ''' <summary>
    ''' Holds the user being added or edited, and is reused for every save, edit and delete, so each
    ''' handler overwrites the fields it needs (UserId, UserName, Password, Locid, MenuItem,
    ''' SubMenuItem) before each repository call.
    ''' </summary>
    Dim CreateUserObj As New CreateUserClass
    Dim CreateUserRepObj As New CreateUserRepository
    Dim DBObj As New DBClass()
    Dim m_sql As String
    ''' <summary>
    ''' LVShow and LVLocShow both fill the same table and row fields, so neither keeps its rows
    ''' after it returns.
    ''' </summary>
    Dim m_DT As System.Data.DataTable
    Dim m_DR As System.Data.DataRow
    Dim m_Return As Boolean
    Dim m_UDDT As System.Data.DataTable
    Dim m_UDDR As System.Data.DataRow
    ''' <summary>
    ''' Comma-terminated list of the checked location ids built in ButSave_Click, for example items
    ''' 1 and 3 checked give "1,3,".
    ''' </summary>
    Dim m_Locid As String


    Private Sub ButAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAdd.Click
        ' Tab 1 with Panel1 visible is the entry view; Save and Cancel return to tab 0 and hide
        ' the panel.
        TabUser.SelectedIndex = 1
        Panel1.Visible = True
        ' The enabled state of TxtUserName doubles as the add/edit flag that ButSave_Click passes
        ' to AddUser, so Add must enable it and Edit must disable it.
        TxtUserName.Enabled = True
        TxtUserName.Focus()
    End Sub

    Private Sub FrmCreateUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Locations and the rights tree are built before any user can be edited, because
        ' ButEdit_Click checks LVLoc items and TV nodes that must already exist.
        LVLocShow()
        LVShow()
        TreeViewShow()
    End Sub


    Public Sub LVShow()
        LV.View = View.Details
        LV.FullRowSelect = True
        LV.GridLines = True
        ' Both the columns and the items are removed so that repeated calls after save, cancel and
        ' delete rebuild the list instead of appending to it.
        LV.Columns.Clear()
        LV.Clear()

        LV.Columns.Add("UserId", 100, HorizontalAlignment.Left)
        LV.Columns.Add("UserName", 100, HorizontalAlignment.Left)

        Try
            m_sql = "Select UserId,UserName from FPUserManagement order by UserId"
            m_DT = DBObj.GetDataTable(m_sql)
            ' If the query or a row fails, the message is shown and the list keeps whatever rows
            ' were added before the error.
            For Each m_DR In m_DT.Rows
                Dim lvi As New ListViewItem
                lvi.Text = m_DR("UserId").ToString
                lvi.SubItems.Add(m_DR("UserName"))
                LV.Items.Add(lvi)
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Node keys (the first argument) rather than display texts are what ButSave_Click stores as
    ''' MenuItem and SubMenuItem and what ButEdit_Click looks up, so changing a key changes which
    ''' stored right a node maps to; nodes are added without clearing TV, and Load is the only
    ''' caller.
    ''' </summary>
    Public Sub TreeViewShow()
        Dim Masters As TreeNode
        Dim Transaction As TreeNode
        Dim View As TreeNode
        Dim UserEdit As TreeNode


        Masters = TV.Nodes.Add("Masters", "Masters")

        Masters.Expand()
        Transaction = TV.Nodes.Add("Operations", "Operations")
        View = TV.Nodes.Add("View", "View")
        ' UserManagement is a top-level node with no children, so only its own checked state is
        ' saved for it.
        UserEdit = TV.Nodes.Add("UserManagement", "UserManagement")
        Masters.Nodes.Add("Location", "Location")
        Masters.Nodes.Add("Readers", "Readers")
        Masters.Nodes.Add("LogsStorePath", "LogsStorePath")
        Masters.Nodes.Add("FTPSettings", "FTPSettings")
        Masters.Nodes.Add("SMTPSettings", "SMTPSettings")


        Transaction.Nodes.Add("ReaderSettings", "Reader Settings")
        Transaction.Nodes.Add("DataCollection", "Data Collection")
        Transaction.Nodes.Add("DownloadUsers", "Download Users")
        Transaction.Nodes.Add("UploadUsers", "Upload Users")
        Transaction.Nodes.Add("DeleteUsers", "Delete Users")
        Transaction.Nodes.Add("DeleteAdminAllUsers", "Delete Admin & All Users")
        Transaction.Nodes.Add("EnableUsers", "Enable Users")


        View.Nodes.Add("ViewDeviceStatus", "View Device Status")

        TV.ShowPlusMinus = True
        TV.CheckBoxes = True
    End Sub

    ''' <summary>
    ''' Walks exactly two levels, which matches the depth of the tree built in TreeViewShow.
    ''' </summary>
    Private Sub ChkSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSelectAll.Click
        Dim I, J As Integer

        For I = 0 To TV.Nodes.Count - 1
            TV.Nodes(I).Checked = ChkSelectAll.Checked
            For J = 0 To TV.Nodes(I).Nodes.Count - 1
                TV.Nodes(I).Nodes(J).Checked = ChkSelectAll.Checked

            Next J
        Next I

    End Sub

    Private Sub ButSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSave.Click
        ' Checks run in order and stop at the first failure, focusing the field that failed; only
        ' the name and password are trimmed for the blank test, while the match test compares the
        ' untrimmed texts.
        If Trim(TxtUserName.Text) = "" Then
            MsgBox("User Name cannot be blank", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            TxtUserName.Focus()
            Exit Sub
        End If
        If Trim(TxtPassword.Text) = "" Then
            MsgBox("Password cannot be blank", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            TxtPassword.Focus()
            Exit Sub
        End If
        If Trim(TxtConfirmPassword.Text) = "" Then
            MsgBox("Confirm password cannot be blank", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            TxtConfirmPassword.Focus()
            Exit Sub
        End If
        If TxtPassword.Text <> TxtConfirmPassword.Text Then
            MsgBox("Confirm password does not match with the password", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            TxtConfirmPassword.Focus()
            Exit Sub
        End If

        ' An empty location list means no location could be checked, so the user is refused before
        ' any write.
        If LVLoc.Items.Count = 0 Then
            MsgBox("Location Master blank.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        CreateUserObj.UserName = TxtUserName.Text
        CreateUserObj.Password = TxtPassword.Text
        m_Locid = ""

        For I = 0 To LVLoc.Items.Count - 1
            If LVLoc.Items(I).Checked = True Then
                m_Locid = m_Locid & LVLoc.Items(I).Text & ","
            End If
        Next
        ' An empty string here means no location was checked.
        If m_Locid = "" Then
            MsgBox("Select atleast One Location", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        CreateUserObj.Locid = m_Locid
        ' The user row is written before any rights, and the rights loop is skipped when
        ' ReturnValue comes back false.
        CreateUserRepObj.AddUser(CreateUserObj, TxtUserName.Enabled)
        If Not CreateUserObj.ReturnValue Then MsgBox("Could not Save the Values", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly) : Exit Sub

        ' Every top-level node is written, checked or not: the right is saved as 1 or 0, the
        ' node's detail rights are deleted, and each checked child is added again, so a checked
        ' child under an unchecked parent is still stored.
        For I = 0 To TV.Nodes.Count - 1
            If TV.Nodes(I).Checked Then
                CreateUserObj.MenuItem = TV.Nodes(I).Name
                CreateUserRepObj.SetRightsUserManagement(CreateUserObj, 1)
                CreateUserRepObj.DeleteUserDetails(CreateUserObj)
                For J = 0 To TV.Nodes(I).Nodes.Count - 1
                    If TV.Nodes(I).Nodes(J).Checked Then
                        CreateUserObj.SubMenuItem = TV.Nodes(I).Nodes(J).Name
                        CreateUserRepObj.SetRightsUserDetails(CreateUserObj)
                    End If
                Next J
            Else
                CreateUserObj.MenuItem = TV.Nodes(I).Name
                CreateUserRepObj.SetRightsUserManagement(CreateUserObj, 0)
                CreateUserRepObj.DeleteUserDetails(CreateUserObj)
                For J = 0 To TV.Nodes(I).Nodes.Count - 1
                    If TV.Nodes(I).Nodes(J).Checked Then
                        CreateUserObj.SubMenuItem = TV.Nodes(I).Nodes(J).Name
                        CreateUserRepObj.SetRightsUserDetails(CreateUserObj)
                    End If
                Next J
            End If
        Next I

        ' ReturnValue is read as it stands after the last repository call in the loop.
        If CreateUserObj.ReturnValue Then
            MsgBox("Saved the Values", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
        Else
            MsgBox("Could not Save the Values", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End If
        TxtUserName.Text = ""
        TxtPassword.Text = ""
        TxtConfirmPassword.Text = ""
        TabUser.SelectedIndex = 0
        Panel1.Visible = False
        ' Clear_All and TreeViewClear reset the inputs so the next Add starts empty, and LVShow
        ' picks up a newly added user.
        Clear_All()
        TreeViewClear()
        LVShow()
    End Sub

    Private Sub ButEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButEdit.Click
        If LV.Items.Count = 0 Then Exit Sub
        If LV.SelectedItems.Count = 0 Then Exit Sub
        TxtUserName.Enabled = False
        ' The first column of LV holds UserId, which GetUser uses to fill the remaining fields of
        ' CreateUserObj.
        CreateUserObj.UserId = LV.SelectedItems(0).Text
        CreateUserRepObj.GetUser(CreateUserObj)
        TxtUserName.Text = CreateUserObj.UserName
        TxtPassword.Text = CreateUserObj.Password
        TxtConfirmPassword.Text = TxtPassword.Text
        For I = 0 To LVLoc.Items.Count - 1
            ' Both sides are wrapped in commas so ids match whole: with Locid "1,3,", the search
            ' text ",1,3," contains ",3," but not ",13,", so location 13 stays unchecked.
            If InStr("," & CreateUserObj.Locid, "," & LVLoc.Items(I).Text & ",") Then
                LVLoc.Items(I).Checked = True
            Else
                LVLoc.Items(I).Checked = False
            End If
        Next


        For I = 0 To TV.Nodes.Count - 1
            If TV.Nodes(I).Parent Is Nothing Then
                CreateUserObj.MenuItem = TV.Nodes(I).Name
                ' A node with no key would otherwise leave MenuItem as Nothing; an empty string is
                ' sent instead.
                If CreateUserObj.MenuItem Is Nothing Then CreateUserObj.MenuItem = ""
                CreateUserRepObj.GetRightsUserManagement(CreateUserObj)
                ' MenuRight and SubMenuRight are read right after each Get call, because the next
                ' call overwrites them on the same object.
                TV.Nodes(I).Checked = CreateUserObj.MenuRight
                For J = 0 To TV.Nodes(I).Nodes.Count - 1
                    CreateUserObj.SubMenuItem = TV.Nodes(I).Nodes(J).Name
                    If CreateUserObj.SubMenuItem Is Nothing Then CreateUserObj.SubMenuItem = ""
                    CreateUserRepObj.GetRightsUserDetails(CreateUserObj)
                    TV.Nodes(I).Nodes(J).Checked = CreateUserObj.SubMenuRight
                Next J
            End If
        Next I
        Panel1.Visible = True
        TabUser.SelectedIndex = 1
    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        Clear_All()
        ' Cancel leaves TxtUserName's enabled state unchanged; only ButAdd_Click and ButEdit_Click
        ' set it.
        TreeViewClear()
        Panel1.Visible = False
        TabUser.SelectedIndex = 0
        LVShow()
    End Sub

    Private Sub ButDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDelete.Click
        If LV.Items.Count = 0 Then Exit Sub
        If LV.SelectedItems.Count = 0 Then Exit Sub
        ' Two confirmations are required, and cancelling either one leaves the user untouched; the
        ' first shows the UserName column.
        If MsgBox("Delete the User : " & LV.SelectedItems(0).SubItems(1).Text, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
        If MsgBox("Sure of Deletion ? ", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        Try
            CreateUserObj.UserId = LV.SelectedItems(0).Text
            CreateUserRepObj.DeleteUser(CreateUserObj)


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' The list is reloaded whether or not the delete raised an error, so it shows what is
        ' stored.
        LVShow()
    End Sub

    Private Sub ButExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExit.Click
        Me.Close()
    End Sub

    Private Sub TreeViewClear()
        Dim I, J As Integer
        For I = 0 To TV.Nodes.Count - 1
            TV.Nodes(I).Checked = False
            For J = 0 To TV.Nodes(I).Nodes.Count - 1
                TV.Nodes(I).Nodes(J).Checked = False
            Next J
        Next I
    End Sub


    Public Sub LVLocShow()
        LVLoc.View = View.Details
        LVLoc.FullRowSelect = True
        LVLoc.GridLines = True
        LVLoc.Columns.Clear()
        LVLoc.Clear()

        LVLoc.Columns.Add("LocId", 100, HorizontalAlignment.Left)
        LVLoc.Columns.Add("Location", 100, HorizontalAlignment.Left)
        Try
            m_sql = "Select LocId,Location from Location order by LocId"
            m_DT = DBObj.GetDataTable(m_sql)
            For Each m_DR In m_DT.Rows
                Dim lvi As New ListViewItem
                lvi.Text = m_DR("LocId").ToString
                lvi.SubItems.Add(m_DR("Location"))
                LVLoc.Items.Add(lvi)
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ChkSelectAllLoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSelectAllLoc.Click
        ' Only the check state changes; the location list is not reloaded.
        For I = 0 To LVLoc.Items.Count - 1
            LVLoc.Items(I).Checked = ChkSelectAllLoc.Checked
        Next
    End Sub

    ''' <summary>
    ''' Clears the typed values and location checks but not the tree, which TreeViewClear resets
    ''' separately.
    ''' </summary>
    Public Sub Clear_All()
        TxtUserName.Text = ""
        TxtPassword.Text = ""
        TxtConfirmPassword.Text = ""
        For I = 0 To LVLoc.Items.Count - 1
            LVLoc.Items(I).Checked = False
        Next
    End Sub
End Class
