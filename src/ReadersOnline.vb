' Shows reader log records for a chosen device and a day range within one month, fetched by a
' stored procedure through DBClass. Load reads the refresh interval, fills the device and date
' pickers, defaults them to today and builds the list columns. The timer tick and the View button
' both call DisplayLogs, which parses the dates, runs the query and rebuilds the list. The shared
' g_Downloading flag makes a tick return at once while it is set.
Imports System.Configuration

Public Class ReadersOnline
    Dim m_sql As String
    Dim m_DT As DataTable
    Dim DBObj As New DBClass
    Dim m_DR As DataRow
    Dim m_FromDate As Date
    Dim m_ToDate As Date

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If g_Downloading = True Then Exit Sub
        System.Windows.Forms.Application.DoEvents()
        ' The panel is disabled and the flag set before loading, then both are reset; DisplayLogs
        ' catches its own exceptions, so the reset still runs after a failure.
        Panel1.Enabled = False
        g_Downloading = True
        DisplayLogs()
        g_Downloading = False
        Panel1.Enabled = True
    End Sub

    Private Sub DisplayLogs()
        Try
            ' The text is built day/month/year and parsed day-first (en-GB) whatever the current
            ' culture. A day the month lacks throws here and is shown by the Catch.
            m_FromDate = Date.Parse(CboFromDate.Text & "/" & CboMonth.Text & "/" & TxtYear.Text, Globalization.CultureInfo.GetCultureInfo("en-GB"))
            m_ToDate = Date.Parse(CboToDate.Text & "/" & CboMonth.Text & "/" & TxtYear.Text, Globalization.CultureInfo.GetCultureInfo("en-GB"))

            ' Both dates go to the procedure as dd-MMM-yyyy text with a month abbreviation. The
            ' device is passed as the selected ReaderId value.
            m_sql = "Exec GetDeviceLogList '" & Format(m_FromDate, "dd-MMM-yyyy") & "','" & Format(m_ToDate, "dd-MMM-yyyy") & "'," & CboDevice.SelectedValue & ""
            m_DT = DBObj.GetDataTable(m_sql)
            LV.Items.Clear()

            ' Each row becomes one item, with subitems in the column order built at Load.
            For Each m_DR As DataRow In m_DT.Rows
                Dim lvitem As New ListViewItem
                lvitem.Text = Format(m_DR("CreatedDate"), "dd/MM/yyyy HH:mm:ss")
                lvitem.SubItems.Add(m_DR("Empcode").ToString)
                lvitem.SubItems.Add(Format(m_DR("Date"), "dd/MM/yyyy"))
                lvitem.SubItems.Add(m_DR("Time").ToString)
                lvitem.SubItems.Add(m_DR("InOut").ToString)
                lvitem.SubItems.Add(m_DR("Area").ToString)
                lvitem.SubItems.Add(m_DR("Location").ToString)
                LV.Items.Add(lvitem)
                LV.TopItem.Selected = True
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ReadersOnline_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim m_Interval As Integer
        ' OnlineRefresh is in minutes; if it is missing or zero, the interval is 10. For example,
        ' 5 gives 5 * 60 * 1000 = 300000 ms.
        m_Interval = CInt(ConfigurationManager.AppSettings("OnlineRefresh"))
        If m_Interval = 0 Then m_Interval = 10
        m_Interval = m_Interval * 60 * 1000
        Timer1.Interval = m_Interval

        ' g_LocId is placed directly after "in", so it must already be a bracketed list.
        m_sql = "Select ReaderNo,ReaderId from Readers a,Location b where a.locid=b.locid and a.locid in " & g_LocId & " order by ReaderNo"
        m_DT = DBObj.GetDataTable(m_sql)
        CboDevice.Items.Clear()
        CboDevice.Items.Add("ALL")
        CboDevice.DataSource = m_DT
        CboDevice.DisplayMember = "ReaderNo"
        CboDevice.ValueMember = "ReaderId"

        ' One loop fills days 1 to 31 and months 1 to 12 as two digits, so 7 becomes "07".
        For i As Integer = 1 To 31
            If i < 13 Then CboMonth.Items.Add(Format(i, "0#"))
            CboFromDate.Items.Add(Format(i, "0#"))
            CboToDate.Items.Add(Format(i, "0#"))
        Next
        TxtYear.Text = CStr(Year(Now()))
        ' From and To both default to today, so the first range covers a single day.
        CboFromDate.Text = Now.ToString("dd")
        CboToDate.Text = Now.ToString("dd")
        CboMonth.Text = Now.ToString("MM")

        With LV
            .View = View.Details
            .FullRowSelect = True
            .GridLines = True
            .Columns.Clear()
            .Clear()
            .Columns.Add("Downloaded Date", 150, HorizontalAlignment.Left)
            .Columns.Add("Enroll No.", 80, HorizontalAlignment.Left)
            .Columns.Add("Log Date", 120, HorizontalAlignment.Left)
            .Columns.Add("Log Time", 100, HorizontalAlignment.Left)
            .Columns.Add("I/O Status", 100, HorizontalAlignment.Left)
            .Columns.Add("Area", 200, HorizontalAlignment.Left)
            .Columns.Add("Location", 200, HorizontalAlignment.Left)

        End With
    End Sub

    Private Sub ButView_Click(sender As Object, e As EventArgs) Handles ButView.Click
        ' Runs the same load at once, without checking or setting g_Downloading or the panel.
        DisplayLogs()
    End Sub
End Class
