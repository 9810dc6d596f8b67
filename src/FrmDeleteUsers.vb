' Lets the operator choose readers, list the fingerprint, card and face enrollments stored for
' them, tick users and remove those users from each ticked reader. Loading fills LV with the
' readers for the locations in g_LocId. The view button turns the ticked readers into a ReaderId
' filter and fills LVStatus from FingerprintTemplates. Users are ticked by hand, by select-all, by
' Find or by matching an Excel column, and deletion connects to each ticked reader in turn and
' passes every ticked user row to Delete_Users. The fields m_sql, m_DT, m_DR and m_once are
' scratch values shared by the handlers.
Imports OfficeOpenXml
Public Class FrmDeleteUsers
  Dim m_sql As String
  Dim DBObj As New DBClass, ReaderObj As New CommClass
  Dim m_DT As DataTable
  Dim m_DR As DataRow
  Dim m_ReaderSel As String
  Dim m_once As Boolean
  Dim m_UserSel As String
  Dim m_ReaderNo As String
  Dim m_IP As String
  Dim m_ReaderId As Integer
  Private Sub FrmDeleteUsers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    LVShow()
  End Sub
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
      ' g_LocId is appended straight after "in", so it must already be a parenthesised list such
      ' as "(1,2)".
      m_sql = "Select * from Readers a,Location b where a.locid=b.locid and a.locid in " & g_LocId & " order by ReaderNo"
      m_DT = DBObj.GetDataTable(m_sql)
      For Each m_DR In m_DT.Rows
        Dim LVitem As New ListViewItem()
        LVitem.Text = m_DR.Item("ReaderId")
        LVitem.SubItems.Add(m_DR.Item("ReaderNo").ToString)
        LVitem.SubItems.Add(m_DR.Item("IPAddress").ToString)
        ' An InOut value other than I, O or B shows as stored, so Area and Location keep their
        ' columns.
        If m_DR.Item("InOut").ToString = "I" Then
          LVitem.SubItems.Add("IN")
        ElseIf m_DR.Item("InOut").ToString = "O" Then
          LVitem.SubItems.Add("OUT")
        ElseIf m_DR.Item("InOut").ToString = "B" Then
          LVitem.SubItems.Add("BOTH")
        Else
          LVitem.SubItems.Add(m_DR.Item("InOut").ToString)
        End If
        LVitem.SubItems.Add(m_DR.Item("Area").ToString)
        LVitem.SubItems.Add(m_DR.Item("Location").ToString)
        LV.Items.Add(LVitem)
        ' This runs once per row, so the top item ends up as the selected one.
        LV.TopItem.Selected = True
      Next
    Catch ex As Exception
      MsgBox(ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Click fires after the box has toggled, so every reader takes the box's new state.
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
  Private Sub ButViewDownloadUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButViewDownloadUsers.Click
    If LV.Items.Count = 0 Then MsgBox("Select atleast one Reader", MsgBoxStyle.Critical) : Exit Sub
    Dim i As Integer
    m_once = False : m_ReaderSel = ""
    For i = 0 To LV.Items.Count - 1
      ' Each ticked ReaderId is quoted, with any embedded quotes doubled, and followed by a comma;
      ' readers 3 and 7 give "'3','7',".
      If LV.Items(i).Checked = True Then m_ReaderSel = m_ReaderSel & "'" & Replace(LV.Items(i).Text, "'", "''") & "'," : m_once = True
    Next
    If m_once = False Then MsgBox("Select atleast one Reader", MsgBoxStyle.Critical) : Exit Sub
    ' Mid drops the trailing comma, turning the example into "b.ReaderId in ('3','7')". m_once
    ' guarantees at least one reader was added, so the string is never empty here.
    m_ReaderSel = "b.ReaderId in (" & Mid(m_ReaderSel, 1, Len(m_ReaderSel) - 1) & ")"
    LVStatus.View = View.Details
    LVStatus.FullRowSelect = True
    LVStatus.GridLines = True
    LVStatus.Columns.Clear()
    LVStatus.Clear()
    LVStatus.Columns.Add("EnrollNo.", 100, HorizontalAlignment.Left)
    LVStatus.Columns.Add("Name", 200, HorizontalAlignment.Left)
    LVStatus.Columns.Add("ReaderId", 80, HorizontalAlignment.Left)
    LVStatus.Columns.Add("FingerNo", 80, HorizontalAlignment.Left)
    LVStatus.Columns.Add("CardNo", 100, HorizontalAlignment.Left)
    LVStatus.Columns.Add("Face", 80, HorizontalAlignment.Left)
    ' A blank or all-space TxtEnrollNo lists every enrollment on the chosen readers; otherwise
    ' only rows whose EnrollNo matches exactly are listed.
    If Trim(TxtEnrollNo.Text) <> "" Then
      m_sql = "Select * from FingerprintTemplates a,Readers b where a.readerid=b.readerid and " & m_ReaderSel & " and enrollNo='" & Replace(TxtEnrollNo.Text, "'", "''") & "' order by EnrollNo"
    Else
      m_sql = "Select * from FingerprintTemplates a,Readers b where a.readerid=b.readerid and " & m_ReaderSel & " order by EnrollNo"
    End If
    m_DT = DBObj.GetDataTable(m_sql)
    For Each m_DR In m_DT.Rows
      Dim LVitem As New ListViewItem()
      LVitem.Text = m_DR.Item("EnrollNo")
      LVitem.SubItems.Add(m_DR.Item("Name").ToString)
      LVitem.SubItems.Add(m_DR.Item("ReaderId").ToString)
      LVitem.SubItems.Add(m_DR.Item("FingerNumber").ToString)
      LVitem.SubItems.Add(m_DR.Item("cardNumber").ToString)
      ' The Face column only flags presence: 1 when FaceTemplate has text, 0 when it is empty or
      ' null, since DBNull.ToString gives an empty string.
      LVitem.SubItems.Add(IIf(m_DR.Item("FaceTemplate").ToString <> "", "1", "0"))
      LVStatus.Items.Add(LVitem)
      LVStatus.TopItem.Selected = True
    Next
  End Sub
  ''' <summary>
  ''' Ticks the listed users whose EnrollNo matches a cell in column A of the picked workbook's first
  ''' sheet, exactly as Find does.
  ''' </summary>
  Private Sub BtnXLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnXLS.Click
    Dim i, r As Integer
    OFD.FileName = ""
    OFD.Filter = "Excel Workbook (*.xlsx)|*.xlsx"
    If OFD.ShowDialog() <> DialogResult.OK Then Exit Sub
    Try
      Using xlPackage As New ExcelPackage(New IO.FileInfo(OFD.FileName))
        Dim ws As ExcelWorksheet = xlPackage.Workbook.Worksheets(1)
        ' An empty sheet has no Dimension, so nothing is ticked. Leaving inside Using still
        ' disposes the package.
        If ws.Dimension Is Nothing Then Exit Sub
        For r = 1 To ws.Dimension.End.Row
          For i = 0 To LVStatus.Items.Count - 1
            ' The cell's displayed text must equal the EnrollNo exactly, including case and
            ' spaces. Matches are only ever ticked, never unticked, so repeated values do no harm.
            If LVStatus.Items(i).Text = ws.Cells(r, 1).Text Then LVStatus.Items(i).Checked = True
          Next
        Next
      End Using
    Catch ex As Exception
      MsgBox(ex.Message)
    End Try
  End Sub
  Private Sub ButDeleteUsers_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDeleteUsers.Click
    Dim i As Integer
    If LVStatus.Items.Count = 0 Then MsgBox("Select atleast one Employee", MsgBoxStyle.Critical) : Exit Sub
    m_once = False : m_UserSel = ""
    For i = 0 To LVStatus.Items.Count - 1
      If LVStatus.Items(i).Checked = True Then
        m_UserSel = m_UserSel & "'" & LVStatus.Items(i).Text & "',"
        m_once = True
      End If
    Next
    If m_once = False Then MsgBox("Select atleast one Employee", MsgBoxStyle.Critical) : Exit Sub
    ' This flag becomes true only when at least one Delete_Users call is reached, and it picks the
    ' closing message.
    g_TaskComplete = False
    Dim j As Integer
    m_once = False : m_ReaderSel = ""
    For j = 0 To LV.Items.Count - 1
      If LV.Items(j).Checked = True Then m_ReaderSel = m_ReaderSel & "'" & LV.Items(j).Text & "'," : m_once = True
    Next
    ' The reader ticks are read again here, so they may differ from the ticks used when LVStatus
    ' was filled.
    If m_once = False Then MsgBox("Select atleast one Reader", MsgBoxStyle.Critical) : Exit Sub
    Me.Cursor = Cursors.WaitCursor
    Try
      For j = 0 To LV.Items.Count - 1
        If LV.Items(j).Checked = True Then
          m_ReaderId = LV.Items(j).Text
          m_ReaderNo = LV.Items(j).SubItems(1).Text
          m_IP = LV.Items(j).SubItems(2).Text
          ' A reader that fails to connect is skipped without a message, and the loop moves on to
          ' the next one.
          If ReaderObj.ConnectReader(m_ReaderNo, m_IP, True) Then
            Try
              For i = 0 To LVStatus.Items.Count - 1
                If LVStatus.Items(i).Checked Then
                  ' CInt throws on a non-numeric FingerNo or ReaderId cell. The exception leaves
                  ' the handler only after the Finally blocks have disconnected the reader and
                  ' restored the cursor.
                  m_sql = "Select * from FingerPrintTemplates where EnrollNo='" & Replace(LVStatus.Items(i).Text, "'", "''") & "' and FingerNumber=" & CInt(LVStatus.Items(i).SubItems(3).Text) & " and ReaderId=" & CInt(LVStatus.Items(i).SubItems(2).Text) & ""
                  m_DT = DBObj.GetDataTable(m_sql)
                  ' A row that is no longer in the table is skipped and leaves g_TaskComplete
                  ' unchanged.
                  If m_DT.Rows.Count <> 0 Then
                    m_DR = m_DT.Rows(0)
                    ReaderObj.Delete_Users(m_ReaderId, m_ReaderNo, m_DR.Item("EnrollNo"), ChkDeleteDB.Checked, CInt(LVStatus.Items(i).SubItems(3).Text))
                    g_TaskComplete = True
                  End If
                End If
              Next
            Finally
              ' The reader is disconnected even if a lookup or delete throws, before the next
              ' reader is connected.
              ReaderObj.DisconnectReader()
            End Try
          End If
        End If
      Next
    Finally
      Me.Cursor = Cursors.Default
    End Try
    ' The message reports success if any delete call was made at all, not whether each one worked.
    MsgBox(IIf(g_TaskComplete = True, "Deleted Users.", "Unable to Delete"), IIf(g_TaskComplete = True, MsgBoxStyle.Information, MsgBoxStyle.Critical))
  End Sub
  Private Sub ButExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExit.Click
    Me.Close()
  End Sub

  Private Sub ButFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFind.Click
    Dim i As Integer
    ' A blank code is refused and focus returns to the box.
    If Trim(TxtCode.Text) = "" Then MsgBox("Code cannot be blank", MsgBoxStyle.Critical) : TxtCode.Focus() : Exit Sub
    For i = 0 To LVStatus.Items.Count - 1
      ' Every row with this EnrollNo is ticked, for example one row per finger or per reader.
      If LVStatus.Items(i).Text = TxtCode.Text Then LVStatus.Items(i).Checked = True
    Next
  End Sub
End Class
