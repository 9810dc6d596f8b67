' Main MDI window that gates the program's menus by the logged-in user's rights and opens the
' other forms from those menus. On load it shows the login dialog modally, then reads g_UserName,
' g_UserId and g_OptionList, so these are only consulted after that dialog has closed. Four
' top-level menus take their state from the user's row in FPUserManagement, and individual items
' are switched on by searching g_OptionList for a keyword. Most other handlers just show a form's
' default instance.
Imports System.Windows.Forms
Imports System.Data.SqlClient


Public Class MDIParent1
    Private m_DT As DataTable
    Private m_DR As DataRow
    Private m_DBObj As New DBClass
    Private m_sql As String
    Private StorePathObj As New StorepathClass
    Private StorePathRepObj As New StorePathRepository

    ''' <summary>
    ''' Counts windows made by ShowNewForm; it is never decremented, so closing a window does not
    ''' free its number for reuse.
    ''' </summary>
    Private m_ChildFormNumber As Integer

    Private Sub ShowNewForm(ByVal sender As Object, ByVal e As EventArgs)
        ' Create a new instance of the form to be created.
        Dim ChildForm As New System.Windows.Forms.Form

        ' Set the Parent Form of the Child window.
        ChildForm.MdiParent = Me

        ' Increment the counter.
        m_ChildFormNumber += 1

        ' Display the new form.
        ChildForm.Text = "Window " & m_ChildFormNumber
        ChildForm.Show()


    End Sub

    Private Sub OpenFile(ByVal sender As Object, ByVal e As EventArgs)
        Dim OpenFileDialog As New OpenFileDialog
        OpenFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        ' Each description|pattern pair is one filter entry; the first pair, text files, is the
        ' one selected when the dialog opens.
        OpenFileDialog.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"

        If OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim FileName As String = OpenFileDialog.FileName
        End If
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        Dim SaveFileDialog As New SaveFileDialog
        SaveFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        SaveFileDialog.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"

        If SaveFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim FileName As String = SaveFileDialog.FileName
        End If

    End Sub

    Private Sub ExitToolsStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Closing the main form raises the normal closing events, unlike mnuExit_Click, whose End
        ' statement stops the program at once without them.
        Me.Close()

    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' The four layout handlers below rearrange only the MDI children of this form, not forms
    ''' opened as separate windows.
    ''' </summary>
    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Close all child forms of the parent.
        For Each ChildForm As Form In Me.MdiChildren
            ChildForm.Close()
        Next
    End Sub

    

    Private Sub MenuItemLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLocation.Click
        ' Form names used this way refer to default instances, so repeated clicks bring up the
        ' same instance rather than new copies.
        FrmLocation.Show()
    End Sub


    Private Sub ReadersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReaders.Click
        FrmReaders.Show()
    End Sub

    Private Sub MDIParent1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Width = Me.Width
        ' ShowDialog blocks until login finishes; disposing afterwards means a later reference to
        ' FrmLogin would get a new default instance.
        FrmLogin.ShowDialog()
        FrmLogin.Dispose()
        ' With version 1.2.3 this appends 20 spaces, "Version : 1.2.3", 40 spaces, then "User Name
        ' : " and the user name.
        Me.Text = Me.Text & Space(20) & "Version : " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & Space(40) & "User Name : " & g_UserName

        m_sql = "Select * from FPUserManagement where UserId=" & g_UserId & ""
        m_DT = m_DBObj.GetDataTable(m_sql)
        ' If no row matches the user, the four top-level menus are disabled.
        If m_DT.Rows.Count <> 0 Then
            m_DR = m_DT.Rows(0)
            ' Each rights column is converted implicitly to Boolean; a DBNull value would raise a
            ' cast error here. If several rows match, only the first is used.
            mnuMaster.Enabled = m_DR("Masters")
            mnuOperations.Enabled = m_DR("Operations")
            mnuView.Enabled = m_DR("View")
            mnuCreateUser.Enabled = m_DR("UserManagement")
        Else
            mnuMaster.Enabled = False
            mnuOperations.Enabled = False
            mnuView.Enabled = False
            mnuCreateUser.Enabled = False
        End If

        ' InStr returns the 1-based match position or 0, and IIf treats any nonzero value as True.
        ' For example, with g_OptionList = "Location,ReaderSettings", "Location" gives 1 so the
        ' item is enabled, while "Readers" gives 0 so that item is disabled. An empty or Nothing
        ' list disables every item below.
        mnuLocation.Enabled = IIf(InStr(g_OptionList, "Location"), True, False)
        mnuReaders.Enabled = IIf(InStr(g_OptionList, "Readers"), True, False)

        mnuReaderSettings.Enabled = IIf(InStr(g_OptionList, "ReaderSettings"), True, False)
        mnuDataCollection.Enabled = IIf(InStr(g_OptionList, "DataCollection"), True, False)
        mnuDownloadUser.Enabled = IIf(InStr(g_OptionList, "DownloadUsers"), True, False)
        mnuUploadUser.Enabled = IIf(InStr(g_OptionList, "UploadUsers"), True, False)
        mnuDeleteUser.Enabled = IIf(InStr(g_OptionList, "DeleteUsers"), True, False)
        mnuDeleteAdminAll.Enabled = IIf(InStr(g_OptionList, "DeleteAdminAllUsers"), True, False)

        mnuViewDeviceStatus.Enabled = IIf(InStr(g_OptionList, "ViewDeviceStatus"), True, False)
        mnulogStorePath.Enabled = IIf(InStr(g_OptionList, "LogsStorePath"), True, False)
        mnuFTPSettings.Enabled = IIf(InStr(g_OptionList, "FTPSettings"), True, False)
        mnuSMTPSettings.Enabled = IIf(InStr(g_OptionList, "SMTPSettings"), True, False)
        mnuEnableUsers.Enabled = IIf(InStr(g_OptionList, "EnableUsers"), True, False)
    End Sub

    Private Sub Operations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOperations.Click

    End Sub


    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReaderSettings.Click
        FrmReaderSettings.Show()

    End Sub

    Private Sub mnuDataCollection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDataCollection.Click
        FrmDataCollection.Show()
    End Sub

    Private Sub mnuDownloadUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDownloadUser.Click
        FrmDownloadUsers.Show()
    End Sub

    Private Sub mnuUploadUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUploadUser.Click
        FrmUploadUsers.Show()

    End Sub

    Private Sub mnuDeleteUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteUser.Click
        FrmDeleteUsers.Show()

    End Sub

    ''' <summary>
    ''' mnuCreateUser is the menu whose Enabled state comes from the UserManagement column during
    ''' Load.
    ''' </summary>
    Private Sub mnuCreateUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCreateUser.Click
        FrmCreateUser.Show()

    End Sub

    Private Sub mnuDeleteAdminAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteAdminAll.Click
        FrmDeleteAdminAll.Show()

    End Sub

    Private Sub mnuViewDeviceStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewDeviceStatus.Click
        FrmDeviceStatus.Show()

    End Sub

    Private Sub mnulogStorePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnulogStorePath.Click
        FrmStorePath.Show()

    End Sub

    Private Sub mnuFTPSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFTPSettings.Click
        FrmFTPSettings.Show()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        End
    End Sub

    Private Sub mnuSMTPSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSMTPSettings.Click
        FrmSMTPSettings.Show()
    End Sub

    ''' <summary>
    ''' Load never changes this menu's Enabled state, so it keeps its designer setting regardless of
    ''' the user's rights.
    ''' </summary>
    Private Sub mnuViewDeviceLogList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewDeviceLogList.Click
        ReadersOnline.Show()
    End Sub

    ''' <summary>
    ''' This handler is attached to mnuDeviceConnectivity, whatever its method name says; like the
    ''' log list item, Load leaves that menu's Enabled state untouched.
    ''' </summary>
    Private Sub mnuDeviceOffLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeviceConnectivity.Click
        FrmDeviceOffline.Show()
    End Sub

    ''' <summary>
    ''' mnuEnableUsers is enabled in Load only when g_OptionList contains "EnableUsers".
    ''' </summary>
    Private Sub mnuEnableUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEnableUsers.Click
        FrmUserEnable.Show()
    End Sub
End Class
