''' <summary>
''' Copies enrolled user records from chosen source readers to chosen target readers. On load, both
''' reader lists (LVShow for sources, LVUpload for targets) are filled by the same reader query. The
''' user checks source readers and lists their stored templates in LVUsers, checks users and target
''' readers, and uploads. For each checked target, the upload reads each checked user's full
''' template row again from the database and sends it over a connection that is opened and closed
''' for that reader. The fields m_sql, m_DT, m_DR, m_ReaderSel and m_once are scratch state shared
''' and overwritten by every handler.
''' </summary>
Public Class FrmUploadUsers

    Dim m_sql As String
    Dim m_DT As DataTable
    Dim m_DR As DataRow
    Dim DBObj As New DBClass
    Dim ReaderObj As New CommClass

    Dim m_ip As String
    Dim m_ReaderNo As String
    ''' <summary>
    ''' Holds a quoted, comma-separated id list while it is being built, and the finished SQL
    ''' condition after ButViewDownloadUsers_Click. Each handler rebuilds it before use.
    ''' </summary>
    Dim m_ReaderSel As String
    Dim m_Area As String
    Dim m_UserSel As String
    Dim m_once As Boolean
    Dim m_EnrollNumber As Int64
    Dim m_TFTEnrollNumber As String 'tft not handled as long
    Dim m_MachineNumber As Int64
    Dim m_Privilege As Int64
    Dim m_sTmpdata As String
    Dim m_value As String
    Dim m_Version As String
    Dim m_verfyStyle As Int64
    Dim m_ReaderId As Integer

    ''' <summary>
    ''' The column order set here is relied on by ButUploadUsers_Click, which reads SubItems(1) as
    ''' the reader number, SubItems(2) as the IP address and SubItems(6) as the RFID flag.
    ''' </summary>
    Sub LV_Show(ByVal LVObj As ListView)
        LVObj.View = View.Details
        LVObj.FullRowSelect = True
        LVObj.GridLines = True
        LVObj.Columns.Clear()
        LVObj.Clear()
        LVObj.Columns.Add("ReaderId", 90, HorizontalAlignment.Left)
        LVObj.Columns.Add("ReaderNo.", 90, HorizontalAlignment.Left)
        LVObj.Columns.Add("IP Address", 120, HorizontalAlignment.Left)
        LVObj.Columns.Add("In/Out", 80, HorizontalAlignment.Left)
        LVObj.Columns.Add("Area", 200, HorizontalAlignment.Left)
        LVObj.Columns.Add("Location", 175, HorizontalAlignment.Left)
        LVObj.Columns.Add("RFID", 90, HorizontalAlignment.Left)
        LVObj.Columns.Add("VerifyMode", 175, HorizontalAlignment.Left)
        LVObj.Columns.Add("VerifyStyle", 175, HorizontalAlignment.Left)
        Try
            ' g_LocId is pasted in as it stands, so it must already be a parenthesised list such
            ' as "(1,2)". The joins drop any reader whose location or verify style has no matching
            ' row.
            m_sql = "Select * from Readers a,Location b,VerificationMode c where a.locid=b.locid and a.VerifyStyle=c.VerifyStyle and a.locid in " & g_LocId & " order by ReaderNo"
            m_DT = DBObj.GetDataTable(m_sql)
            For Each m_DR In m_DT.Rows
                Dim itmX As New ListViewItem
                itmX.Text = m_DR("ReaderId")
                itmX.SubItems.Add(m_DR("ReaderNo").ToString)
                itmX.SubItems.Add(m_DR("IPAddress").ToString)
                ' Maps the codes I, O and B to words. Any other value, including an empty one, is
                ' shown unchanged.
                If m_DR("InOut").ToString = "I" Then
                    itmX.SubItems.Add("IN")
                ElseIf m_DR("InOut").ToString = "O" Then
                    itmX.SubItems.Add("OUT")
                ElseIf m_DR("InOut").ToString = "B" Then
                    itmX.SubItems.Add("BOTH")
                Else
                    itmX.SubItems.Add(m_DR("InOut").ToString)
                End If
                itmX.SubItems.Add(m_DR("Area").ToString)
                itmX.SubItems.Add(m_DR("Location").ToString)
                ' A null RFID is shown as "False". Any other value is shown as text, and the
                ' upload later treats only the exact text "True" as enabled.
                itmX.SubItems.Add(IIf(IsDBNull(m_DR("RFID")), False, m_DR("RFID")))
                itmX.SubItems.Add(m_DR("VerifyMode").ToString)
                itmX.SubItems.Add(m_DR("VerifyStyle").ToString)
                LVObj.Items.Add(itmX)
                ' Selects the first row again after every add. The only result is that the top row
                ' ends up selected.
                LVObj.TopItem.Selected = True
            Next
        Catch ex As Exception
            ' A failed query or a missing column shows the message and leaves the list with the
            ' rows added so far.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ButViewDownloadUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButViewDownloadUsers.Click
        If LVShow.Items.Count = 0 Then
            MsgBox("Select atleast one Reader", MsgBoxStyle.Critical)
            Exit Sub
        End If
        m_once = False
        m_ReaderSel = ""
        For s As Integer = 0 To LVShow.Items.Count - 1
            If LVShow.Items(s).Checked = True Then
                ' Builds a quoted list from the ReaderId text. For example, checking readers 3 and
                ' 7 gives "'3','7',".
                m_ReaderSel = m_ReaderSel & "'" & LVShow.Items(s).Text & "',"
                m_once = True
            End If
        Next
        If m_once = False Then
            MsgBox("Select atleast one Reader", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Mid drops the trailing comma, so "'3','7'," becomes "b.ReaderId in ('3','7')".
        m_ReaderSel = "b.ReaderId in (" & Mid(m_ReaderSel, 1, Len(m_ReaderSel) - 1) & ")"

        LVUsers.View = View.Details
        LVUsers.FullRowSelect = True
        LVUsers.GridLines = True
        LVUsers.Columns.Clear()
        ' Clear also removes the columns, and the columns are added again just below.
        LVUsers.Clear()
        LVUsers.Columns.Add("EnrollNo.", 100, HorizontalAlignment.Left)
        LVUsers.Columns.Add("Name", 200, HorizontalAlignment.Left)
        LVUsers.Columns.Add("ReaderId", 80, HorizontalAlignment.Left)
        LVUsers.Columns.Add("FingerNo", 80, HorizontalAlignment.Left)
        LVUsers.Columns.Add("CardNo", 100, HorizontalAlignment.Left)
        LVUsers.Columns.Add("Face", 80, HorizontalAlignment.Left)
        ' When an enroll number is typed, only that user's rows are listed. Single quotes are
        ' doubled so that the number stays inside the SQL string literal.
        If Trim(TxtEnrollNo.Text) <> "" Then
            m_sql = "Select * from FingerprintTemplates a,Readers b where a.readerid=b.readerid and " & m_ReaderSel & " and enrollNo='" & Replace(TxtEnrollNo.Text, "'", "''") & "' order by EnrollNo"
        Else
            m_sql = "Select * from FingerprintTemplates a,Readers b where a.readerid=b.readerid and " & m_ReaderSel & " order by EnrollNo"
        End If
        m_DT = DBObj.GetDataTable(m_sql)
        For Each m_DR In m_DT.Rows
            Dim itmX As New ListViewItem
            ' Each row is one stored template, so a user enrolled with two fingers on two readers
            ' appears four times. The upload uses columns 2 and 3 to find the exact row again.
            itmX.Text = m_DR("EnrollNo")
            itmX.SubItems.Add(m_DR("Name").ToString)
            itmX.SubItems.Add(m_DR("ReaderId").ToString)
            itmX.SubItems.Add(m_DR("FingerNumber").ToString)
            itmX.SubItems.Add(m_DR("cardNumber").ToString)
            ' "1" when FaceTemplate holds any text, and "0" for a null or empty value.
            itmX.SubItems.Add(IIf(m_DR("FaceTemplate").ToString <> "", "1", "0"))
            LVUsers.Items.Add(itmX)
            LVUsers.TopItem.Selected = True
        Next
    End Sub

    Private Sub FrmUploadUsers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both lists show the same readers, so a reader can be both a source and a target.
        LV_Show(LVShow)
        LV_Show(LVUpload)
    End Sub

    Private Sub ButExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The Click event fires after the check state changes, so every reader takes the box's new
    ''' state.
    ''' </summary>
    Private Sub ChkSelectAllReaders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSelectAllReaders.Click
        For s As Integer = 0 To LVShow.Items.Count - 1
            LVShow.Items(s).Checked = ChkSelectAllReaders.Checked
        Next
    End Sub

    Private Sub ChkSelectAllUploadReaders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSelectAllUploadReaders.Click
        For s As Integer = 0 To LVUpload.Items.Count - 1
            LVUpload.Items(s).Checked = ChkSelectAllUploadReaders.Checked
        Next
    End Sub

    Private Sub ChkSelectAllUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSelectAllUsers.Click
        For s As Integer = 0 To LVUsers.Items.Count - 1
            LVUsers.Items(s).Checked = ChkSelectAllUsers.Checked
        Next
    End Sub

    Private Sub ButUploadUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButUploadUsers.Click
        If LVUsers.Items.Count = 0 Then
            MsgBox("Select atleast one Employee", MsgBoxStyle.Critical)
            Exit Sub
        End If
        m_once = False
        m_UserSel = ""
        For s As Integer = 0 To LVUsers.Items.Count - 1
            If LVUsers.Items(s).Checked = True Then
                m_UserSel = m_UserSel & "'" & LVUsers.Items(s).Text & "',"
                m_once = True
            End If
        Next
        If m_once = False Then
            MsgBox("Select atleast one Employee", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Target readers are checked only after users are chosen, so the user message comes first
        ' when both are missing.
        If LVUpload.Items.Count = 0 Then
            MsgBox("Select atleast one Reader for Uploading", MsgBoxStyle.Critical)
            Exit Sub
        End If
        m_once = False
        m_ReaderSel = ""
        For s As Integer = 0 To LVUpload.Items.Count - 1
            If LVUpload.Items(s).Checked = True Then
                m_ReaderSel = m_ReaderSel & "'" & LVUpload.Items(s).Text & "',"
                m_once = True
            End If
        Next
        If m_once = False Then
            MsgBox("Select atleast one Reader for Uploading", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Cleared before the loop and set after any record is sent. The final message only tells
        ' whether at least one upload call ran, not whether each one worked.
        g_TaskComplete = False
        Me.Cursor = Cursors.WaitCursor

        Try
            For s As Integer = 0 To LVUpload.Items.Count - 1
                If LVUpload.Items(s).Checked = True Then
                    ' Reads the id, number and IP from the LV_Show columns of the target row.
                    m_ReaderId = LVUpload.Items(s).Text
                    m_ReaderNo = LVUpload.Items(s).SubItems(1).Text
                    m_ip = LVUpload.Items(s).SubItems(2).Text
                    ' A reader that fails to connect is skipped without a message, and the loop
                    ' moves on to the next target.
                    If ReaderObj.ConnectReader(m_ReaderNo, m_ip, True) Then  'Connect the R/W
                        Try
                            For t As Integer = 0 To LVUsers.Items.Count - 1
                                If LVUsers.Items(t).Checked = True Then
                                    ' The row is found again by enroll number, finger number and
                                    ' source reader id from LVUsers columns 3 and 2. The finger
                                    ' number and reader id are pasted in unquoted, so they must be
                                    ' numeric text.
                                    m_sql = "Select * from FingerPrintTemplates where EnrollNo='" & Replace(LVUsers.Items(t).Text, "'", "''") & "' and FingerNumber=" & LVUsers.Items(t).SubItems(3).Text & " and ReaderId=" & LVUsers.Items(t).SubItems(2).Text & ""
                                    m_DT = DBObj.GetDataTable(m_sql)
                                    ' A row deleted since the list was built is skipped.
                                    If m_DT.Rows.Count <> 0 Then
                                        m_DR = m_DT.Rows(0)
                                        ' Name & "" turns a null Name into "", Val a null or empty
                                        ' FPPassword into 0, and a null FaceTemplate is also sent as "".
                                        ' The RFID flag comes from the target reader's row, not from the
                                        ' source reader.
                                        ReaderObj.Upload_Users(m_ReaderNo, m_DR("EnrollNo"), IIf(m_DR("Name") & "" = "", "", m_DR("Name")), m_DR("FingerNumber"), m_DR("Privilege"), m_DR("Features"), Val(m_DR("FPPassword") & ""), m_DR("CardNumber"), 0, IIf(LVUpload.Items(s).SubItems(6).Text = "True", True, False), m_DR("VerifyStyle"), IIf(IsDBNull(m_DR("FaceTemplate")), "", m_DR("FaceTemplate")), m_DR("FaceDataLength"))
                                        g_TaskComplete = True
                                    End If
                                End If
                            Next
                        Finally
                            ' Runs even if an upload throws, so the connection is closed before
                            ' the exception leaves the loop. Otherwise it is closed before the
                            ' next target connects.
                            ReaderObj.DisconnectReader()
                        End Try
                    End If
                End If
            Next
        Finally
            ' Restores the cursor even when an exception ends the upload. In that case the summary
            ' message below is not shown.
            Me.Cursor = Cursors.Default
        End Try
        ' Information style on success, Critical otherwise.
        MsgBox(IIf(g_TaskComplete = True, "Uploaded Users.", "Unable to Upload"), IIf(g_TaskComplete = True, MsgBoxStyle.Information, MsgBoxStyle.Critical))
    End Sub

    ''' <summary>
    ''' Checks every LVUsers row whose enroll number matches the typed code exactly, with no
    ''' trimming. Several rows (fingers or readers) can be checked at once, and existing checks are
    ''' never cleared.
    ''' </summary>
    Private Sub ButFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFind.Click
        If Trim(TxtCode.Text) = "" Then
            MsgBox("Code cannot be blank", MsgBoxStyle.Critical)
            TxtCode.Focus()
            Exit Sub
        End If
        For s As Integer = 0 To LVUsers.Items.Count - 1
            If LVUsers.Items(s).Text = TxtCode.Text Then
                LVUsers.Items(s).Checked = True
            End If
        Next

    End Sub
End Class
