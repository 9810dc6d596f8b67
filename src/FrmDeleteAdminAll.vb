' Lists the readers belonging to the locations in g_LocId, lets the operator tick some of them,
' and removes either the admin users or all users from each ticked reader. LVShow fills the list
' when the form loads. Both delete handlers follow the same order: confirmations, a check that at
' least one row is ticked, then connect, delete and disconnect for each ticked reader through
' ReaderObj. g_TaskComplete becomes true once any reader connects, so the final message can report
' success even when other readers were unreachable.
Option Explicit On

Imports System.Data.SqlClient

Public Class FrmDeleteAdminAll
    Private m_sql As String
    Private DBObj As New DBClass
    Private ReaderObj As New CommClass
    Private m_DT As DataTable
    Private m_DR As DataRow
    Private m_ReaderSel As String
    Private m_once As Boolean
    Private m_UserSel As String
    Private m_ReaderNo As String
    Private m_IP As String
    Private m_ReaderId As Integer

    Public Sub LVShow()
        LV.View = View.Details
        LV.FullRowSelect = True
        LV.GridLines = True
        LV.Columns.Clear()
        LV.Clear()
        LV.Columns.Add("ReaderId", 90, HorizontalAlignment.Left)
        LV.Columns.Add("ReaderNo.", 90, HorizontalAlignment.Left)
        LV.Columns.Add("IP Address", 120, HorizontalAlignment.Left)
        LV.Columns.Add("In/Out", 80, HorizontalAlignment.Left)
        LV.Columns.Add("Area", 200, HorizontalAlignment.Left)
        LV.Columns.Add("Location", 175, HorizontalAlignment.Left)
        Try
            ' g_LocId is pasted straight after "in", so it must already hold a bracketed list; if
            ' the query fails, the message box in the Catch shows the error and the list stays
            ' empty.
            m_sql = "Select * from Readers a,Location b where a.locid=b.locid and a.locid in " & g_LocId & " order by ReaderNo"
            m_DT = DBObj.GetDataTable(m_sql)
            For Each m_DR In m_DT.Rows
                Dim lvi As New ListViewItem
                ' The delete handlers read this column back with CInt and read the next two
                ' columns by index 1 and 2, so the column order here must stay ReaderId, ReaderNo,
                ' IP Address.
                lvi.Text = CStr(m_DR("ReaderId"))
                lvi.SubItems.Add(m_DR("ReaderNo").ToString)
                lvi.SubItems.Add(m_DR("IPAddress").ToString)
                ' The codes I, O and B are shown as words, and any other code is shown as stored.
                If m_DR("InOut").ToString = "I" Then
                    lvi.SubItems.Add("IN")
                ElseIf m_DR("InOut").ToString = "O" Then
                    lvi.SubItems.Add("OUT")
                ElseIf m_DR("InOut").ToString = "B" Then
                    lvi.SubItems.Add("BOTH")
                Else
                    lvi.SubItems.Add(m_DR("InOut").ToString)
                End If
                lvi.SubItems.Add(m_DR("Area").ToString)
                lvi.SubItems.Add(m_DR("Location").ToString)
                LV.Items.Add(lvi)
                ' This runs on every row, so the first row ends up selected once rows exist.
                LV.TopItem.Selected = True
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub FrmDeleteAdminAll_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LVShow()
    End Sub

    Private Sub ChkSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSelectAll.Click
        ' Copies the box's new state to every row, so clicking it again clears all ticks.
        For i As Integer = 0 To LV.Items.Count - 1
            LV.Items(i).Checked = ChkSelectAll.Checked
        Next
    End Sub
    Private Sub ButDeleteUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDeleteUsers.Click

        If MsgBox("Delete all Admin Users from selected Readers?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub

        If MsgBox("Sure of Deletion?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
        If ChkDeleteDB.Checked Then
            If MsgBox("Delete Templates from Database also Selected.Proceed?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
        End If
        ' m_once records whether any row is ticked; with ticked rows whose ids are 3 and 7,
        ' m_ReaderSel becomes '3','7', with a trailing comma.
        m_once = False
        m_ReaderSel = ""
        For i As Integer = 0 To LV.Items.Count - 1
            If LV.Items.Item(i).Checked = True Then
                m_ReaderSel = m_ReaderSel & "'" & LV.Items.Item(i).Text & "',"
                m_once = True
            End If
        Next
        If m_once = False Then
            MsgBox("Select atleast one Reader", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' This is reset before the loop and set after each successful connect, so it means that at
        ' least one reader was processed.
        g_TaskComplete = False
        Me.Cursor = Cursors.WaitCursor
        For i As Integer = 0 To LV.Items.Count - 1
            If LV.Items.Item(i).Checked = True Then
                m_ReaderId = CInt(LV.Items.Item(i).Text)
                m_ReaderNo = LV.Items.Item(i).SubItems(1).Text
                m_IP = LV.Items.Item(i).SubItems(2).Text
                ' The ReaderNo column is converted with CInt here, so a non-numeric value would
                ' raise an error; a reader that fails to connect is skipped without a message, and
                ' DisconnectReader runs only after a successful connect.
                If ReaderObj.ConnectReader(CInt(m_ReaderNo), m_IP, True) = True Then
                    ' The third argument passes the ChkDeleteDB state, which the extra
                    ' confirmation above covers.
                    ReaderObj.DeleteAdmin_Users(m_ReaderId, CInt(m_ReaderNo), ChkDeleteDB.Checked)
                    g_TaskComplete = True
                    ReaderObj.DisconnectReader()
                End If
            End If
        Next
        Me.Cursor = Cursors.Default
        ' IIf picks both the text and the icon from the same flag.
        MsgBox(IIf(g_TaskComplete = True, "Deleted All Admin Users.", "Unable to Delete All Admin Users."), IIf(g_TaskComplete = True, MsgBoxStyle.Information, MsgBoxStyle.Critical))
    End Sub

    ''' <summary>
    ''' Uses the same sequence as the admin handler, but calls DeleteAll_Users for each ticked
    ''' reader.
    ''' </summary>
    Private Sub ButDeleteAllUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDeleteAllUsers.Click
        If MsgBox("Delete all Users from selected Readers?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub

        If MsgBox("Sure of Deletion?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
        If ChkDeleteDB.Checked Then
            If MsgBox("Delete Templates from Database also Selected.Proceed?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
        End If
        m_once = False
        m_ReaderSel = ""
        For i As Integer = 0 To LV.Items.Count - 1
            If LV.Items.Item(i).Checked = True Then
                m_ReaderSel = m_ReaderSel & "'" & LV.Items.Item(i).Text & "',"
                m_once = True
            End If
        Next
        If m_once = False Then
            MsgBox("Select atleast one Reader", MsgBoxStyle.Critical)
            Exit Sub
        End If
        g_TaskComplete = False
        Me.Cursor = Cursors.WaitCursor
        For i As Integer = 0 To LV.Items.Count - 1
            If LV.Items.Item(i).Checked = True Then
                m_ReaderId = CInt(LV.Items.Item(i).Text)
                m_ReaderNo = LV.Items.Item(i).SubItems(1).Text
                m_IP = LV.Items.Item(i).SubItems(2).Text
                If ReaderObj.ConnectReader(CInt(m_ReaderNo), m_IP, True) = True Then
                    ReaderObj.DeleteAll_Users(m_ReaderId, CInt(m_ReaderNo), ChkDeleteDB.Checked)
                    g_TaskComplete = True
                    ReaderObj.DisconnectReader()
                End If
            End If
        Next
        Me.Cursor = Cursors.Default
        MsgBox(IIf(g_TaskComplete = True, "Deleted All Users.", "Unable to Delete All Users."), IIf(g_TaskComplete = True, MsgBoxStyle.Information, MsgBoxStyle.Critical))

    End Sub

    ''' <summary>
    ''' Closes this form.
    ''' </summary>
    Private Sub ButExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExit.Click
        Close()
    End Sub
End Class
