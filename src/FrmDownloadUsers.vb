''' <summary>
''' A form that lists the readers whose location is in g_LocId and pulls user records from each
''' checked reader through CommClass. It either downloads all users or one code, using the face or
''' fingerprint routine depending on the reader's verify mode. Results go into LVStatus, one row per
''' checked reader. LVStatus is also reused with different columns to show stored templates for the
''' checked readers, and ButFind searches whichever listing it currently holds. m_sql, m_DT and m_DR
''' are shared scratch between LVShow and the template view, so each overwrites the other's results.
''' </summary>
Public Class FrmDownloadUsers
    Dim m_sql As String
    Dim m_DT As DataTable
    Dim m_DR As DataRow
    ''' <summary>
    ''' One reader object serves every checked reader in turn, so each connect is paired with a
    ''' disconnect before the next reader is tried.
    ''' </summary>
    Dim DBObj As New DBClass
    Dim ReaderObj As New CommClass

    Dim m_ip As String
    Dim m_ReaderNo As String
    Dim m_ReaderSel As String
    Dim m_Area As String
    ''' <summary>
    ''' Set when at least one reader row is checked; it is reset before every scan, so a stale True
    ''' from an earlier click cannot let an empty selection through.
    ''' </summary>
    Dim m_once As Boolean
    Dim m_ReaderId As Integer

    ''' <summary>
    ''' The column order built here is a contract with ButDownloadUsers_Click, which reads SubItems
    ''' by index: 1 is ReaderNo, 2 is IP, 4 is Area, 6 is VerifyMode and 7 is VerifyStyle.
    ''' Reordering the columns breaks downloads.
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
        LV.Columns.Add("VerifyMode", 175, HorizontalAlignment.Left)
        LV.Columns.Add("VerifyStyle", 175, HorizontalAlignment.Left)
        Dim Lvitems As ListViewItem

        Try
            ' g_LocId is appended directly after "in", so it must already hold a parenthesised
            ' list. The inner joins leave out readers with no matching Location or
            ' VerificationMode row.
            m_sql = "Select * from Readers a,Location b,VerificationMode c where a.locid=b.locid and a.VerifyStyle=c.VerifyStyle and a.locid in " & g_LocId & " order by ReaderNo"
            m_DT = DBObj.GetDataTable(m_sql)
            For Each m_DR In m_DT.Rows
                Lvitems = New ListViewItem()
                Lvitems.Text = m_DR("ReaderId")
                Lvitems.SubItems.Add(m_DR("ReaderNo").ToString)
                Lvitems.SubItems.Add(m_DR("IPAddress").ToString)

                ' Single-letter direction codes are expanded for display, and unknown codes are
                ' shown as stored.
                If m_DR("InOut").ToString = "I" Then
                    Lvitems.SubItems.Add("IN")
                ElseIf m_DR("InOut").ToString = "O" Then
                    Lvitems.SubItems.Add("OUT")
                ElseIf m_DR("InOut").ToString = "B" Then
                    Lvitems.SubItems.Add("BOTH")
                Else
                    Lvitems.SubItems.Add(m_DR("InOut").ToString)
                End If
                Lvitems.SubItems.Add(m_DR("Area").ToString)
                Lvitems.SubItems.Add(m_DR("Location").ToString)
                Lvitems.SubItems.Add(m_DR("VerifyMode").ToString)
                Lvitems.SubItems.Add(m_DR("VerifyStyle").ToString)
                LV.Items.Add(Lvitems)
                LV.TopItem.Selected = True
            Next
        Catch ex As Exception
            ' An error stops filling, so rows added before the failure stay in the list.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub FrmDownloadUsers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Checking RBAll fires its CheckedChanged handler, which hides the single-code box before
        ' the reader list loads.
        RBAll.Checked = True
        LVShow()
    End Sub

    Private Sub ButExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExit.Click
        Me.Close()
    End Sub

    Private Sub ButDownloadUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDownloadUsers.Click
        If LV.Items.Count = 0 Then
            MsgBox("Select Atleast one Reader", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If RBSingle.Checked = True Then
            If Trim(TxtCode.Text) = "" Then
                MsgBox("Code cannot be blank.", MsgBoxStyle.Critical)
                TxtCode.Focus()
                Exit Sub
            End If
        End If
        m_once = False
        For lv_Val = 0 To LV.Items.Count - 1
            If LV.Items(lv_Val).Checked = True Then
                m_once = True
                Exit For
            End If
        Next
        If m_once = False Then
            MsgBox("Select Atleast one Reader", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' This flag is only ever set to True inside the loop. For example, if three readers are
        ' checked and only the first connects, the final message still reports success.
        g_TaskComplete = False
        Dim LVItems As ListViewItem

        LVStatus.View = View.Details
        LVStatus.FullRowSelect = True
        LVStatus.GridLines = True
        LVStatus.Columns.Clear()
        LVStatus.Clear()
        LVStatus.Columns.Add("ReaderNo", 100, HorizontalAlignment.Left)
        LVStatus.Columns.Add("Area", 200, HorizontalAlignment.Left)
        LVStatus.Columns.Add("IP Address", 100, HorizontalAlignment.Left)
        LVStatus.Columns.Add("User Count", 100, HorizontalAlignment.Left)
        Me.Cursor = Cursors.WaitCursor
        For lvRow = 0 To LV.Items.Count - 1
            If LV.Items(lvRow).Checked = True Then
                ' The reader id is converted implicitly from the row text into an Integer field.
                m_ReaderId = LV.Items(lvRow).Text
                m_ReaderNo = LV.Items(lvRow).SubItems(1).Text
                m_ip = LV.Items(lvRow).SubItems(2).Text
                m_Area = LV.Items(lvRow).SubItems(4).Text
                LVItems = New ListViewItem()
                LVItems.Text = m_ReaderNo
                LVItems.SubItems.Add(m_Area)
                LVItems.SubItems.Add(m_ip)
                ' Reset per reader so that one which fails to connect shows a count of 0 instead
                ' of the previous reader's count.
                g_ReaderCount = 0
                ' Lets the form repaint between blocking reader calls, since the whole loop runs
                ' on the UI thread.
                Application.DoEvents()
                If ReaderObj.ConnectReader(CInt(m_ReaderNo), m_ip, True) = True Then
                    If RBAll.Checked = True Then
                        ' Any VerifyMode whose first four characters are "FACE" uses the face
                        ' routine, and every other mode uses the fingerprint one. The VerifyStyle
                        ' column is passed as an integer.
                        If Mid(LV.Items(lvRow).SubItems(6).Text, 1, 4) = "FACE" Then
                            ReaderObj.DownloadUsers_Face(m_ReaderId, CInt(m_ReaderNo), CInt(LV.Items(lvRow).SubItems(7).Text))
                            g_TaskComplete = True
                        Else
                            ReaderObj.DownloadUsers_FP(m_ReaderId, CInt(m_ReaderNo), CInt(LV.Items(lvRow).SubItems(7).Text))
                            g_TaskComplete = True
                        End If
                    ElseIf RBSingle.Checked = True Then
                        If Mid(LV.Items(lvRow).SubItems(6).Text, 1, 4) = "FACE" Then
                            ReaderObj.DownloadSingleUser_Face(m_ReaderId, CInt(m_ReaderNo), TxtCode.Text, CInt(LV.Items(lvRow).SubItems(7).Text))
                            g_TaskComplete = True
                        Else
                            ReaderObj.DownloadSingleUser_FP(m_ReaderId, CInt(m_ReaderNo), TxtCode.Text, CInt(LV.Items(lvRow).SubItems(7).Text))
                            g_TaskComplete = True
                        End If
                    End If
                    ' Disconnect happens only after a successful connect, so a failed reader is
                    ' skipped without a disconnect call.
                    ReaderObj.DisconnectReader()
                End If
                ' Whatever g_ReaderCount holds after the download calls becomes the reader's "User
                ' Count" cell.
                LVItems.SubItems.Add(CStr(g_ReaderCount))
                LVStatus.Items.Add(LVItems)
            End If
        Next
        Me.Cursor = Cursors.Default
        MsgBox(IIf(g_TaskComplete = True, "Downloaded Users.", "Unable to Download"), IIf(g_TaskComplete = True, MsgBoxStyle.Information, MsgBoxStyle.Critical))
    End Sub

    Private Sub ChkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSelectAll.CheckedChanged

    End Sub

    ''' <summary>
    ''' This uses Click instead of CheckedChanged, so only a user click copies the box's state to
    ''' every reader row.
    ''' </summary>
    Private Sub ChkSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSelectAll.Click
        For ichk = 0 To LV.Items.Count - 1
            LV.Items(ichk).Checked = ChkSelectAll.Checked
        Next
    End Sub

    Private Sub ButViewDownloadUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButViewDownloadUsers.Click
        If LV.Items.Count = 0 Then
            MsgBox("Select atleast one Reader", MsgBoxStyle.Critical)
            Exit Sub
        End If
        m_once = False
        m_ReaderSel = ""
        For ilvval = 0 To LV.Items.Count - 1
            If LV.Items(ilvval).Checked = True Then
                ' Each checked id is quoted and followed by a comma. For example, ids 3 and 7 give
                ' "'3','7',".
                m_ReaderSel = m_ReaderSel & "'" & LV.Items(ilvval).Text & "',"
                m_once = True
            End If
        Next
        If m_once = False Then
            MsgBox("Select atleast one Reader", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Drops the trailing comma: "'3','7'," becomes "b.ReaderId in ('3','7')". m_once
        ' guarantees the string is non-empty here.
        m_ReaderSel = "b.ReaderId in (" & Mid(m_ReaderSel, 1, Len(m_ReaderSel) - 1) & ")"
        Dim LVItems As ListViewItem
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

        ' Produces one row per stored template joined to its reader, sorted by enrollment number.
        m_sql = "Select * from FingerprintTemplates a,Readers b where a.readerid=b.readerid and " & m_ReaderSel & " order by EnrollNo"
        m_DT = DBObj.GetDataTable(m_sql)
        For Each m_DR In m_DT.Rows
            LVItems = New ListViewItem()
            LVItems.Text = m_DR("EnrollNo")
            LVItems.SubItems.Add(m_DR("Name").ToString)
            LVItems.SubItems.Add(m_DR("ReaderId").ToString)
            LVItems.SubItems.Add(m_DR("FingerNumber").ToString)
            LVItems.SubItems.Add(m_DR("cardNumber").ToString)
            ' Shows 1 when FaceTemplate has any text. A null field converts to an empty string and
            ' shows 0.
            LVItems.SubItems.Add(IIf(m_DR("FaceTemplate").ToString <> "", "1", "0"))
            LVStatus.Items.Add(LVItems)
            LVStatus.TopItem.Selected = True
        Next
    End Sub

    ''' <summary>
    ''' This handler and RBSingle_CheckedChanged apply the same rule from opposite sides: the code
    ''' box is visible only while single-user mode is chosen.
    ''' </summary>
    Private Sub RBAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBAll.CheckedChanged
        If RBAll.Checked = True Then
            Label1.Visible = False
            TxtCode.Visible = False
        Else
            Label1.Visible = True
            TxtCode.Visible = True
        End If
    End Sub

    Private Sub RBSingle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBSingle.CheckedChanged
        If RBSingle.Checked = False Then
            Label1.Visible = False
            TxtCode.Visible = False
        Else
            Label1.Visible = True
            TxtCode.Visible = True
        End If
    End Sub

    Private Sub ButFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFind.Click
        ' A blank search is refused before any lookup is made.
        If Trim(txtFindCode.Text) = "" Then
            MsgBox("Code cannot be blank", MsgBoxStyle.Critical)
            txtFindCode.Focus()
            Exit Sub
        End If

        ' This takes the first match in LVStatus, which may hold either download results or
        ' templates depending on which button ran last. The match is selected but not scrolled
        ' into view.
        Dim ItmX As ListViewItem = LVStatus.FindItemWithText(txtFindCode.Text)
        If ItmX IsNot Nothing Then
            LVStatus.Items(ItmX.Index).Selected = True
        End If
    End Sub
End Class
