''' <summary>
''' Lists the card readers for the current locations and pulls stored records from the ones the user
''' ticks. On load, LVShow fills the reader list from a join of Readers and Location. Each download
''' button walks the ticked rows and reads the reader's number, IP, in/out and area from fixed cell
''' positions. For each reader it connects through the comm object, reads the memory count, collects
''' the records, disconnects, and writes one status row. The m_ fields are overwritten for every
''' reader, while the globals g_ReaderCount and g_TaskComplete carry the collected count and the
''' overall outcome.
''' </summary>
Public Class FrmDataCollection
    Dim m_sql As String
    Dim m_DT As DataTable
    Dim m_DR, m_ReaderDR As DataRow
    Private DBObj As New DBClass
    Private ReaderObj As New Global.SmartFPNet.CommClass
    Private m_ip, m_ReaderNo, m_Area As String
    Dim m_ReaderId As Integer
    ''' <summary>
    ''' Record count the reader reports before collection; it is shown under In Memory and compared
    ''' with g_ReaderCount afterwards.
    ''' </summary>
    Private m_MemCount As Integer
    Private StorePathObj As New StorepathClass
    Private StorePathRepObj As New StorePathRepository
    Private m_ContractorFlag As Boolean

    Sub LVShow()
        Dim Lvitm As ListViewItem

        LV.View = View.Details
        LV.FullRowSelect = True
        LV.GridLines = True
        ' LV.Clear drops items and columns alike, so the columns are rebuilt on every call and no
        ' rows are duplicated on reload.
        LV.Columns.Clear()
        LV.Clear()

        LV.Columns.Add("ReaderId", 90, HorizontalAlignment.Left)
        LV.Columns.Add("ReaderNo.", 90, HorizontalAlignment.Left)
        LV.Columns.Add("IP Address", 120, HorizontalAlignment.Left)
        LV.Columns.Add("In/Out", 80, HorizontalAlignment.Left)
        LV.Columns.Add("Area", 200, HorizontalAlignment.Left)
        LV.Columns.Add("Location", 175, HorizontalAlignment.Left)

        Try
            ' g_LocId is placed straight after IN, so it must already hold a bracketed list such
            ' as (1,2); rows come out ordered by ReaderNo.
            m_sql = "Select * from Readers a,Location b where a.locid=b.locid and a.locid in " & g_LocId & " order by ReaderNo"
            m_DT = DBObj.GetDataTable(m_sql)
            For Each m_DR In m_DT.Rows
                Lvitm = New ListViewItem
                ' ReaderId goes in the item text, which the download handlers read back as the
                ' reader's id.
                Lvitm.Text = m_DR.Item("ReaderId")
                Lvitm.SubItems.Add(m_DR.Item("ReaderNo").ToString())
                Lvitm.SubItems.Add(m_DR.Item("IPAddress").ToString())
                ' I, O and B show as IN, OUT and BOTH; any other value shows as stored. The
                ' download handlers read cells by position, with 1 as ReaderNo, 2 as IP, 3 as
                ' In/Out and 4 as Area, so keep this column order.
                If m_DR.Item("InOut").ToString = "I" Then
                    Lvitm.SubItems.Add("IN")
                ElseIf m_DR.Item("InOut").ToString = "O" Then
                    Lvitm.SubItems.Add("OUT")
                ElseIf m_DR.Item("InOut").ToString = "B" Then
                    Lvitm.SubItems.Add("BOTH")
                Else
                    Lvitm.SubItems.Add(m_DR.Item("InOut").ToString)
                End If
                Lvitm.SubItems.Add(m_DR.Item("Area").ToString())
                Lvitm.SubItems.Add(m_DR.Item("Location").ToString())
                LV.Items.Add(Lvitm)
                LV.TopItem.Selected = True
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub FrmDataCollection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LVShow()
    End Sub

    Private Sub ButExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExit.Click
        Me.Close()
    End Sub

    Private Sub ChkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSelectAll.CheckedChanged
        Dim Cnt As Integer
        ' Every row takes the box's state, so unticking it also clears rows that were ticked by
        ' hand.
        For Cnt = 0 To LV.Items.Count - 1
            LV.Items.Item(Cnt).Checked = ChkSelectAll.Checked
        Next
    End Sub

    Private Sub ButDataDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDataDownload.Click
        Dim Lvitm As ListViewItem
        LVStatus.View = View.Details
        LVStatus.FullRowSelect = True
        LVStatus.GridLines = True
        LVStatus.Columns.Clear()
        LVStatus.Clear()

        LVStatus.Columns.Add("ReaderId", 90, HorizontalAlignment.Left)
        LVStatus.Columns.Add("ReaderNo.", 90, HorizontalAlignment.Left)
        LVStatus.Columns.Add("IP Address", 120, HorizontalAlignment.Left)
        LVStatus.Columns.Add("In Memory", 80, HorizontalAlignment.Left)
        LVStatus.Columns.Add("Collected", 200, HorizontalAlignment.Left)
        LVStatus.Columns.Add("Status", 150, HorizontalAlignment.Left)
        ' The flag starts false and becomes true once any reader downloads fully, so the final
        ' message reports success if at least one reader succeeded, even when others failed.
        g_TaskComplete = False
        Cursor = Cursors.WaitCursor

        For Cnt As Integer = 0 To LV.Items.Count - 1
            If LV.Items.Item(Cnt).Checked Then
                ' The text cells are converted back to numbers here and in the CInt calls below,
                ' so ReaderId and ReaderNo cells must hold numeric text.
                m_ReaderId = LV.Items.Item(Cnt).Text
                m_ReaderNo = LV.Items.Item(Cnt).SubItems(1).Text
                m_ip = LV.Items.Item(Cnt).SubItems(2).Text
                m_Area = LV.Items.Item(Cnt).SubItems(4).Text
                Lvitm = New ListViewItem
                Lvitm.Text = m_ReaderId
                Lvitm.SubItems.Add(m_ReaderNo)
                Lvitm.SubItems.Add(m_ip)
                ' The count is reset for each reader and read back after DataCollection as the
                ' Collected figure, so a previous reader's total cannot leak into this row.
                g_ReaderCount = 0
                m_MemCount = 0
                ' Lets the form repaint between readers while this loop blocks the UI thread.
                Application.DoEvents()
                If ReaderObj.ConnectReader(CInt(m_ReaderNo), m_ip, True) Then
                    ' The returned count drives both the In Memory column and the status test
                    ' below.
                    m_MemCount = ReaderObj.GetDeviceStatus(m_ReaderNo, 6)
                    ' The False argument is the only call difference from the download-and-clear
                    ' handler, which passes True. The in/out cell is passed as displayed text (IN,
                    ' OUT, BOTH or raw).
                    ReaderObj.DataCollection(m_ReaderId, CInt(m_ReaderNo), m_ip, m_Area, LV.Items.Item(Cnt).SubItems(3).Text, False, m_MemCount)
                    Lvitm.SubItems.Add(m_MemCount)
                    Lvitm.SubItems.Add(g_ReaderCount)
                    Application.DoEvents()
                    ' A reader counts as downloaded only when it had records and all of them were
                    ' collected. For example, 50 in memory and 50 collected gives Downloaded, 50
                    ' and 48 gives Partial Download, and 0 in memory gives No Data. Both operands
                    ' are always evaluated because And does not short-circuit.
                    If (m_MemCount > 0) And (m_MemCount = g_ReaderCount) Then
                        Lvitm.SubItems.Add("Downloaded")
                        g_TaskComplete = True
                    Else
                        If m_MemCount = 0 Then
                            Lvitm.SubItems.Add("No Data")
                        Else
                            Lvitm.SubItems.Add("Partial Download")
                        End If
                    End If
                    ' Disconnect runs only after a successful connect, so each connection is
                    ' closed before the next reader is tried.
                    ReaderObj.DisconnectReader()
                Else
                    ' The zero placeholders keep failed rows at the same six columns as the
                    ' others.
                    Lvitm.SubItems.Add("0")
                    Lvitm.SubItems.Add("0")
                    Lvitm.SubItems.Add("Unable to Connect")
                End If
                LVStatus.Items.Add(Lvitm)
            End If
        Next
        Cursor = Cursors.Default
        ' IIf picks both the text and the icon from the same flag, giving an information box on
        ' success and a critical box otherwise.
        MsgBox(IIf(g_TaskComplete, "Data Downloaded.", "Unable to Download Data."), _
               IIf(g_TaskComplete, MsgBoxStyle.Information, MsgBoxStyle.Critical))
    End Sub

    ''' <summary>
    ''' Mirrors the download handler step for step. It differs only in passing True to
    ''' DataCollection and in its success texts.
    ''' </summary>
    Private Sub ButDataDownloadClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDataDownloadClear.Click
        Dim Lvitm As ListViewItem
        LVStatus.View = View.Details
        LVStatus.FullRowSelect = True
        LVStatus.GridLines = True
        LVStatus.Columns.Clear()
        LVStatus.Clear()

        LVStatus.Columns.Add("ReaderId", 90, HorizontalAlignment.Left)
        LVStatus.Columns.Add("ReaderNo.", 90, HorizontalAlignment.Left)
        LVStatus.Columns.Add("IP Address", 120, HorizontalAlignment.Left)
        LVStatus.Columns.Add("In Memory", 80, HorizontalAlignment.Left)
        LVStatus.Columns.Add("Collected", 200, HorizontalAlignment.Left)
        LVStatus.Columns.Add("Status", 150, HorizontalAlignment.Left)
        g_TaskComplete = False
        Cursor = Cursors.WaitCursor

        For Cnt As Integer = 0 To LV.Items.Count - 1
            If LV.Items.Item(Cnt).Checked Then
                m_ReaderId = LV.Items.Item(Cnt).Text
                m_ReaderNo = LV.Items.Item(Cnt).SubItems(1).Text
                m_ip = LV.Items.Item(Cnt).SubItems(2).Text
                m_Area = LV.Items.Item(Cnt).SubItems(4).Text
                Lvitm = New ListViewItem
                Lvitm.Text = m_ReaderId
                Lvitm.SubItems.Add(m_ReaderNo)
                Lvitm.SubItems.Add(m_ip)
                g_ReaderCount = 0
                m_MemCount = 0
                Application.DoEvents()
                If ReaderObj.ConnectReader(CInt(m_ReaderNo), m_ip, True) Then
                    m_MemCount = ReaderObj.GetDeviceStatus(m_ReaderNo, 6)
                    ' True here is what separates this handler from plain download. The status
                    ' below reads Downloaded & Cleared when the counts match.
                    ReaderObj.DataCollection(m_ReaderId, CInt(m_ReaderNo), m_ip, m_Area, LV.Items.Item(Cnt).SubItems(3).Text, True, m_MemCount)
                    Lvitm.SubItems.Add(m_MemCount)
                    Lvitm.SubItems.Add(g_ReaderCount)
                    Application.DoEvents()
                    ' Uses the same count rule as the download handler: the memory count must be
                    ' above zero and equal to g_ReaderCount.
                    If (m_MemCount > 0) And (m_MemCount = g_ReaderCount) Then
                        Lvitm.SubItems.Add("Downloaded & Cleared")
                        g_TaskComplete = True
                    Else
                        If m_MemCount = 0 Then
                            Lvitm.SubItems.Add("No Data")
                        Else
                            Lvitm.SubItems.Add("Partial Download")
                        End If
                    End If
                    ReaderObj.DisconnectReader()
                Else
                    Lvitm.SubItems.Add("0")
                    Lvitm.SubItems.Add("0")
                    Lvitm.SubItems.Add("Unable to Connect")
                End If
                LVStatus.Items.Add(Lvitm)
            End If
        Next
        Cursor = Cursors.Default
        ' Success again means at least one reader matched fully during this pass.
        MsgBox(IIf(g_TaskComplete, "Downloaded and cleared the data.", "Unable to Download and clear the data."), _
              IIf(g_TaskComplete, MsgBoxStyle.Information, MsgBoxStyle.Critical))
    End Sub
End Class
