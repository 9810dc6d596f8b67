''' <summary>
''' Lists the readers at the user's locations and the users the database holds for the ticked ones,
''' then enables or disables the ticked users on every ticked reader.
''' </summary>
Public Class FrmUserEnable
  Dim m_sql As String
  Dim DBObj As New DBClass, ReaderObj As New CommClass
  Dim m_DT As DataTable
  Dim m_DR As DataRow
  ''' <summary>
  ''' ButViewUsers_Click builds this as a quoted list ending in a comma, e.g. 'R1','R2', and cuts
  ''' the last comma before the query.
  ''' </summary>
  Dim m_ReaderSel As String
  ''' <summary>
  ''' Serves as a "found at least one ticked row" flag for both ButViewUsers_Click and SetUsers, and
  ''' each resets it before scanning.
  ''' </summary>
  Dim m_once As Boolean
  Dim m_ReaderNo As String
  Dim m_IP As String
  Private Sub FrmUserEnable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    LVShow()
  End Sub
  ''' <summary>
  ''' Rebuilds the columns and rows from scratch. The column order matters because SetUsers reads
  ''' SubItems(1) as the reader number and SubItems(2) as the IP.
  ''' </summary>
  Sub LVShow()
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
      ' g_LocId is appended right after "in", so it must already hold a parenthesised list.
      m_sql = "Select * from Readers a,Location b where a.locid=b.locid and a.locid in " & g_LocId & " order by ReaderNo"
      m_DT = DBObj.GetDataTable(m_sql)
      For Each m_DR In m_DT.Rows
        Dim LVitem As New ListViewItem()
        LVitem.Text = m_DR.Item("ReaderId")
        LVitem.SubItems.Add(m_DR.Item("ReaderNo").ToString)
        LVitem.SubItems.Add(m_DR.Item("IPAddress").ToString)
        ' An InOut value other than I, O or B adds no subitem, so Area and Location move one
        ' column left for that row.
        If m_DR.Item("InOut").ToString = "I" Then
          LVitem.SubItems.Add("IN")
        ElseIf m_DR.Item("InOut").ToString = "O" Then
          LVitem.SubItems.Add("OUT")
        ElseIf m_DR.Item("InOut").ToString = "B" Then
          LVitem.SubItems.Add("BOTH")
        End If
        LVitem.SubItems.Add(m_DR.Item("Area").ToString)
        LVitem.SubItems.Add(m_DR.Item("Location").ToString)
        LV.Items.Add(LVitem)
        ' This runs for every row, but the first row of the list is always the one selected.
        LV.TopItem.Selected = True
      Next
    Catch ex As Exception
      MsgBox(ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Copies the select-all box's state onto every reader row.
  ''' </summary>
  Private Sub ChkSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSelectAll.Click
    Dim i As Integer
    For i = 0 To LV.Items.Count - 1
      LV.Items(i).Checked = ChkSelectAll.Checked
    Next
  End Sub
  Private Sub ChkSelectAllUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSelectAllUsers.Click
    Dim i As Integer
    For i = 0 To LVStatus.Items.Count - 1
      LVStatus.Items(i).Checked = ChkSelectAllUsers.Checked
    Next
  End Sub
  ''' <summary>
  ''' Lists each user once, however many fingers or ticked readers the database holds for it.
  ''' </summary>
  Private Sub ButViewUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButViewUsers.Click
    Dim i As Integer
    m_once = False : m_ReaderSel = ""
    For i = 0 To LV.Items.Count - 1
      ' Replace doubles any single quote so the id stays inside its literal. For example, ids R1
      ' and O'K give 'R1','O''K',.
      If LV.Items(i).Checked = True Then m_ReaderSel = m_ReaderSel & "'" & Replace(LV.Items(i).Text, "'", "''") & "'," : m_once = True
    Next
    If m_once = False Then MsgBox("Select atleast one Reader", MsgBoxStyle.Critical) : Exit Sub
    LVStatus.View = View.Details
    LVStatus.FullRowSelect = True
    LVStatus.GridLines = True
    LVStatus.Columns.Clear()
    LVStatus.Clear()
    LVStatus.Columns.Add("EnrollNo.", 100, HorizontalAlignment.Left)
    LVStatus.Columns.Add("Name", 200, HorizontalAlignment.Left)
    ' Mid with Len minus one drops the trailing comma. Distinct keeps one row per EnrollNo and
    ' Name pair across fingers and ticked readers.
    m_sql = "Select distinct a.EnrollNo,a.[Name] from FingerprintTemplates a,Readers b where a.readerid=b.readerid and b.ReaderId in (" & Mid(m_ReaderSel, 1, Len(m_ReaderSel) - 1) & ") order by a.EnrollNo"
    m_DT = DBObj.GetDataTable(m_sql)
    For Each m_DR In m_DT.Rows
      Dim LVitem As New ListViewItem()
      LVitem.Text = m_DR.Item("EnrollNo")
      LVitem.SubItems.Add(m_DR.Item("Name").ToString)
      LVStatus.Items.Add(LVitem)
      LVStatus.TopItem.Selected = True
    Next
  End Sub
  ''' <summary>
  ''' Sets every ticked user's enabled flag on every ticked reader that connects. The closing
  ''' message reports success when at least one reader took the change for at least one user.
  ''' </summary>
  Sub SetUsers(ByVal m_Enable As Boolean)
    Dim i, j As Integer
    ' Users are checked before readers, and both checks finish before any reader is contacted.
    m_once = False
    For i = 0 To LVStatus.Items.Count - 1
      If LVStatus.Items(i).Checked = True Then m_once = True
    Next
    If m_once = False Then MsgBox("Select atleast one Employee", MsgBoxStyle.Critical) : Exit Sub
    m_once = False
    For j = 0 To LV.Items.Count - 1
      If LV.Items(j).Checked = True Then m_once = True
    Next
    If m_once = False Then MsgBox("Select atleast one Reader", MsgBoxStyle.Critical) : Exit Sub
    ' The shared global is reset here and set by the first EnableUser call that succeeds on any
    ' reader.
    g_TaskComplete = False
    Me.Cursor = Cursors.WaitCursor
    For j = 0 To LV.Items.Count - 1
      If LV.Items(j).Checked = True Then
        ' Takes the reader number and IP from the columns as LVShow laid them out.
        m_ReaderNo = LV.Items(j).SubItems(1).Text
        m_IP = LV.Items(j).SubItems(2).Text
        ' A reader that fails to connect is skipped without a message, and the loop goes on to the
        ' next ticked reader.
        If ReaderObj.ConnectReader(m_ReaderNo, m_IP, True) Then
          For i = 0 To LVStatus.Items.Count - 1
            If LVStatus.Items(i).Checked Then
              If ReaderObj.EnableUser(m_ReaderNo, LVStatus.Items(i).Text, m_Enable) Then g_TaskComplete = True
            End If
          Next
          ' Disconnect happens only for a reader that connected, after all ticked users have been
          ' sent to it. ReaderObj is then reused for the next reader.
          ReaderObj.DisconnectReader()
        End If
      End If
    Next
    Me.Cursor = Cursors.Default
    ' Text and icon both follow g_TaskComplete. Success is reported even if only one reader took
    ' one user.
    If m_Enable Then
      MsgBox(IIf(g_TaskComplete = True, "Enabled Users.", "Unable to Enable"), IIf(g_TaskComplete = True, MsgBoxStyle.Information, MsgBoxStyle.Critical))
    Else
      MsgBox(IIf(g_TaskComplete = True, "Disabled Users.", "Unable to Disable"), IIf(g_TaskComplete = True, MsgBoxStyle.Information, MsgBoxStyle.Critical))
    End If
  End Sub
  Private Sub ButEnable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButEnable.Click
    ' Enable and Disable share SetUsers and differ only in this flag.
    SetUsers(True)
  End Sub
  Private Sub ButDisable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDisable.Click
    SetUsers(False)
  End Sub
  Private Sub ButExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExit.Click
    Me.Close()
  End Sub
End Class
