''' <summary>
''' Lists the card readers of the locations in g_LocId, joined from the Readers and Location tables,
''' and lets the user act on the checked rows: change one reader's IP address, gateway and subnet
''' mask through FrmInput, or read or set the clock of each checked reader. Every device action
''' connects through ReaderObj using the row's reader number and stored IP, makes one call, then
''' disconnects. The list view is both display and selection source, and the handlers find values by
''' the cell indexes fixed in LVShow: 1 for IP, 5 and 6 for date and time. The setting handlers
''' clear g_input before showing FrmInput and stop if it is still empty afterwards.
''' </summary>
Public Class FrmReaderSettings
    Private m_DT As DataTable
    Private m_DR As DataRow
    Private DBObj As New DBClass
    Private ReaderObj As New CommClass
    Private m_sql As String
    Private m_ip As String
    Private m_ReaderNo As String
    Private m_Gateway As String
    Private m_Subnetmask As String
    ''' <summary>
    ''' Number of checked rows found by a setting handler; more than one is refused and zero does
    ''' nothing.
    ''' </summary>
    Private m_count As Integer
    ''' <summary>
    ''' One-based positions from InStr of the "G" and "S" markers that split the FrmInput entry into
    ''' IP, gateway and subnet mask.
    ''' </summary>
    Private m_Pos As Integer
    Private m_Pos1 As Integer

    Private Sub FrmReaderSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LVShow()
    End Sub
    Public Sub LVShow()
        LV.View = View.Details
        LV.FullRowSelect = True
        LV.GridLines = True
        ' LV.Clear drops columns as well as items, so the columns are rebuilt on every call and
        ' LVShow can be run again to refresh after a change.
        LV.Columns.Clear()
        LV.Clear()
        LV.Columns.Add("ReaderNo.", 90, HorizontalAlignment.Left)
        LV.Columns.Add("IP Address", 120, HorizontalAlignment.Left)
        LV.Columns.Add("In/Out", 60, HorizontalAlignment.Left)
        LV.Columns.Add("Area", 200, HorizontalAlignment.Left)
        LV.Columns.Add("Location", 150, HorizontalAlignment.Left)
        LV.Columns.Add("Reader Date", 150, HorizontalAlignment.Left)
        LV.Columns.Add("Reader Time", 150, HorizontalAlignment.Left)
        Try
            ' g_LocId is appended after IN as it stands, so it must already hold the parenthesised
            ' list of location ids; rows come back ordered by ReaderNo.
            m_sql = "Select * from Readers a,Location b where a.locid=b.locid  and a.locid in " & g_LocId & " order by ReaderNo"
            m_DT = DBObj.GetDataTable(m_sql)
            For Each m_DR In m_DT.Rows
                Dim lvItem = New ListViewItem()
                lvItem.Text = m_DR("ReaderNo")
                lvItem.SubItems.Add(m_DR("IPAddress").ToString)
                ' Every row adds one cell here, so that Area, Location and the date and time cells
                ' keep their indexes; a code other than I, O or B is shown as stored.
                If m_DR("InOut").ToString = "I" Then
                    lvItem.SubItems.Add("IN")
                ElseIf m_DR("InOut").ToString = "O" Then
                    lvItem.SubItems.Add("OUT")
                ElseIf m_DR("InOut").ToString = "B" Then
                    lvItem.SubItems.Add("BOTH")
                Else
                    lvItem.SubItems.Add(m_DR("InOut").ToString)
                End If
                lvItem.SubItems.Add(m_DR("Area").ToString)
                lvItem.SubItems.Add(m_DR("Location").ToString)
                ' These two empty cells reserve indexes 5 and 6 for the reader date and time,
                ' which only the date-time buttons fill.
                lvItem.SubItems.Add("")
                lvItem.SubItems.Add("")
                LV.Items.Add(lvItem)
                ' Runs on every row but only ever selects the item at the top of the view.
                LV.TopItem.Selected = True
            Next
        Catch ex As Exception
            ' A failure in the query or while filling shows the message and keeps whatever rows
            ' were added before it.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ButExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub ChkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSelectAll.CheckedChanged
        Dim i As Integer
        For i = 0 To LV.Items.Count - 1
            LV.Items(i).Checked = ChkSelectAll.Checked 'if selectAll is checked then check all items
        Next
    End Sub

    Private Sub ButIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButIP.Click
        Dim i As Integer
        m_count = 0
        ' Each checked row overwrites m_ReaderNo and m_ip, so when exactly one is checked these
        ' hold that row.
        For i = 0 To LV.Items.Count - 1
            If LV.Items(i).Checked Then
                m_ReaderNo = LV.Items(i).Text
                m_ip = LV.Items(i).SubItems(1).Text
                m_count += 1
            End If
        Next
        If m_count > 1 Then
            MsgBox("IP Address cannot be set on Multiple Readers.Select only one Reader", MsgBoxStyle.Exclamation) : Exit Sub
        End If
        If m_count = 0 Then Exit Sub
        g_input = ""
        FrmInput.TxtIP.Text = m_ip
        FrmInput.TxtIP.SelectionLength = Len(m_ip)
        FrmInput.ShowDialog()
        If g_input = "" Then Exit Sub
        m_Pos = InStr(g_input, "G")
        m_Pos1 = InStr(g_input, "S")
        Dim m_NewIP As String = Mid(g_input, 1, m_Pos - 1)
        m_Gateway = Mid(g_input, m_Pos + 1, m_Pos1 - m_Pos - 1)
        m_Subnetmask = Mid(g_input, m_Pos1 + 1)
        Me.Cursor = Cursors.WaitCursor
        ' The connection uses the IP shown in the list, not the new one; the list is reloaded from
        ' the database only when the device call reports success.
        If ReaderObj.ConnectReader(m_ReaderNo, m_ip, True) Then
            If ReaderObj.SetDevice_IP_GateWay_SubNetMask(m_ReaderNo, m_NewIP, m_Gateway, m_Subnetmask) Then
                LVShow()
            End If
            ReaderObj.DisconnectReader()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButGateway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        m_count = 0
        For i = 0 To LV.Items.Count - 1
            If LV.Items(i).Checked Then
                m_ReaderNo = LV.Items(i).Text
                m_ip = LV.Items(i).SubItems(1).Text
                m_count += 1
            End If
        Next
        If m_count > 1 Then
            MsgBox("Gateway cannot be set on Multiple Readers.Select only one Reader", MsgBoxStyle.Exclamation) : Exit Sub
        End If
        If m_count = 0 Then Exit Sub
        g_input = ""
        FrmInput.TxtIP.Text = m_ip
        FrmInput.TxtIP.SelectionLength = Len(m_ip)
        FrmInput.ShowDialog()
        If g_input = "" Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        If ReaderObj.ConnectReader(m_ReaderNo, m_ip, True) Then
            ' The whole entry is sent as the gateway, with none of the G/S splitting done in
            ' ButIP_Click.
            ReaderObj.SetDeviceGateWay(m_ReaderNo, g_input)
            ReaderObj.DisconnectReader()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButNetmask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        m_count = 0
        For i = 0 To LV.Items.Count - 1
            If LV.Items(i).Checked Then
                m_ReaderNo = LV.Items(i).Text
                m_ip = LV.Items(i).SubItems(1).Text
                m_count += 1
            End If
        Next
        If m_count > 1 Then
            MsgBox("Subnetmask cannot be set on Multiple Readers.Select only one Reader", MsgBoxStyle.Exclamation) : Exit Sub
        End If
        If m_count = 0 Then Exit Sub
        g_input = ""
        FrmInput.TxtIP.Text = m_ip
        FrmInput.TxtIP.SelectionLength = Len(m_ip)
        FrmInput.ShowDialog()
        If g_input = "" Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        If ReaderObj.ConnectReader(m_ReaderNo, m_ip, True) Then
            ' The whole entry is sent as the subnet mask, without splitting.
            ReaderObj.SetDeviceSubNetMask(m_ReaderNo, g_input)
            ReaderObj.DisconnectReader()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButShowDateTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButShowDateTime.Click
        Dim m_DateTime As String
        Dim i As Integer
        Me.Cursor = Cursors.WaitCursor
        ' Unlike the setting handlers, every checked row is handled in turn; a reader that fails
        ' to connect is skipped and its cells stay as they were.
        For i = 0 To LV.Items.Count - 1
            If LV.Items(i).Checked Then
                m_ReaderNo = LV.Items(i).Text
                m_ip = LV.Items(i).SubItems(1).Text
                If ReaderObj.ConnectReader(m_ReaderNo, m_ip, True) Then
                    m_DateTime = ReaderObj.GetDeviceDateTime(m_ReaderNo)
                    ' The first 10 characters are taken as the date and everything from the 12th
                    ' as the time, skipping the separator at 11; a value laid out as "dd/MM/yyyy
                    ' HH:mm:ss" gives "dd/MM/yyyy" and "HH:mm:ss".
                    LV.Items(i).SubItems(5).Text = Mid(m_DateTime, 1, 10)
                    LV.Items(i).SubItems(6).Text = Mid(m_DateTime, 12)
                    ReaderObj.DisconnectReader()
                End If
            End If
        Next
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButSetDateTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSetDateTime.Click
        Dim m_DateTime As String
        Dim i As Integer
        Me.Cursor = Cursors.WaitCursor
        For i = 0 To LV.Items.Count - 1
            If LV.Items(i).Checked Then
                m_ReaderNo = LV.Items(i).Text
                m_ip = LV.Items(i).SubItems(1).Text
                If ReaderObj.ConnectReader(m_ReaderNo, m_ip, True) Then
                    ReaderObj.SetDeviceDateTime(m_ReaderNo)
                    ' The cells show this computer's current time in the same layout, not a value
                    ' read back from the reader, so the same Mid split applies.
                    m_DateTime = Now().ToString("dd/MM/yyyy HH:mm:ss")
                    LV.Items(i).SubItems(5).Text = Mid(m_DateTime, 1, 10)
                    LV.Items(i).SubItems(6).Text = Mid(m_DateTime, 12)
                    ReaderObj.DisconnectReader()
                End If
            End If
        Next
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Closes the form; this is the handler wired to ButExit.Click.
    ''' </summary>
    Private Sub ButExit_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExit.Click
        Me.Close()
    End Sub
End Class
