' Shows the readers in the current location set as checkable rows, then works on the checked ones
' in one of two ways. One button connects to each checked reader in turn and tabulates the counts
' it reports. The other exports the enrolment records the database holds for those readers to an
' Excel workbook. Both handlers read the checked rows of LV by fixed position: Text is the
' ReaderId, subitem 1 the reader number, 2 the IP address and 4 the area. m_once and m_ReaderSel
' are shared by the handlers and reset at the start of each.
Imports Microsoft.Win32
Imports System.Data
Imports System.Data.OleDb
Imports System.Diagnostics
Imports System.Object

Imports System.Windows.Forms

Imports System.Runtime.InteropServices

Public Class FrmDeviceStatus
    Dim m_sql As String
    Dim DBObj As New DBClass
    ''' <summary>
    ''' One communication object serves every reader; each successful connect is paired with a
    ''' DisconnectReader before the next reader is tried.
    ''' </summary>
    Dim ReaderObj As New CommClass
    Dim m_DT As DataTable
    Dim m_DR As DataRow
    ''' <summary>
    ''' Built as quoted ids each followed by a comma, for example "'3','7',", ready for an SQL IN
    ''' list once the last comma is removed.
    ''' </summary>
    Dim m_ReaderSel As String
    Dim m_once As Boolean
    Dim m_UserSel As String
    Dim m_ReaderNo As String
    Dim m_IP As String
    Dim m_ReaderId As Integer
    Private Sub FrmDeviceStatus_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LVShow()
    End Sub

    ''' <summary>
    ''' Lays out the columns in the order the button handlers index into, so inserting a column here
    ''' shifts the Area position they read.
    ''' </summary>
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
            m_sql = "Select * from Readers a,Location b where a.locid=b.locid and a.locid in " & g_LocId & " order by ReaderNo"
            m_DT = DBObj.GetDataTable(m_sql)
            For Each m_DR In m_DT.Rows
                Dim objItem As New ListViewItem
                objItem.Text = m_DR("ReaderId")
                objItem.SubItems.Add(m_DR("ReaderNo").ToString)
                objItem.SubItems.Add(m_DR("IPAddress").ToString)
                If m_DR("InOut").ToString = "I" Then
                    objItem.SubItems.Add("IN")
                ElseIf m_DR("InOut").ToString = "O" Then
                    objItem.SubItems.Add("OUT")
                ElseIf m_DR("InOut").ToString = "B" Then
                    objItem.SubItems.Add("BOTH")
                Else
                    objItem.SubItems.Add(m_DR("InOut").ToString)
                End If
                objItem.SubItems.Add(m_DR("Area").ToString)
                objItem.SubItems.Add(m_DR("Location").ToString)
                LV.Items.Add(objItem)
                LV.TopItem.Selected = True
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ButViewDeviceStatus_Click(sender As Object, e As EventArgs) Handles ButViewDeviceStatus.Click
        If LV.Items.Count = 0 Then
            MsgBox("Select atleast one Reader", vbCritical)
            Exit Sub
        End If
        m_once = False
        m_ReaderSel = ""
        For i = 0 To LV.Items.Count - 1
            If LV.Items.Item(i).Checked Then
                m_ReaderSel = m_ReaderSel & "'" & LV.Items.Item(i).Text & "',"
                m_once = True
            End If
        Next
        If m_once = False Then
            MsgBox("Select atleast one Reader", vbCritical)
            Exit Sub
        End If

        ' The results list is rebuilt on each click, so figures from an earlier run are cleared.
        LVStatus.View = View.Details
        LVStatus.FullRowSelect = True
        LVStatus.GridLines = True
        LVStatus.Columns.Clear()
        LVStatus.Clear()
        LVStatus.Columns.Add("ReaderNo", 90, HorizontalAlignment.Left)
        LVStatus.Columns.Add("IP Address", 100, HorizontalAlignment.Left)
        LVStatus.Columns.Add("Area", 200, HorizontalAlignment.Left)
        LVStatus.Columns.Add("User Count", 90, HorizontalAlignment.Left)
        LVStatus.Columns.Add("Fingerprint Count", 120, HorizontalAlignment.Left)
        LVStatus.Columns.Add("Logs Count", 90, HorizontalAlignment.Left)
        LVStatus.Columns.Add("Admin Count", 90, HorizontalAlignment.Left)
        LVStatus.Columns.Add("Password Users Count", 150, HorizontalAlignment.Left)
        ' Every reader is queried in turn on the UI thread, so the wait cursor stays on for the
        ' whole loop, and the form is disabled so that no click during DoEvents re-enters it.
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False

        For i = 0 To LV.Items.Count - 1
            If LV.Items.Item(i).Checked Then
                ' Reader number and IP come from subitems 1 and 2 of the row LVShow built.
                m_ReaderId = LV.Items.Item(i).Text
                m_ReaderNo = LV.Items.Item(i).SubItems(1).Text
                m_IP = LV.Items.Item(i).SubItems(2).Text
                ' DoEvents lets the disabled window repaint between the slow device calls.
                Application.DoEvents()
                ' A reader that fails to connect gets no row; ConnectReader shows why.
                If ReaderObj.ConnectReader(m_ReaderNo, m_IP, True) Then

                    Dim objItem As New ListViewItem
                    objItem.Text = m_ReaderNo
                    objItem.SubItems.Add(m_IP)
                    objItem.SubItems.Add(LV.Items.Item(i).SubItems(4).Text) 'Area
                    ' The second argument selects which count the reader returns; the calls run in
                    ' the order of the column headers: 2 users, 3 fingerprints, 6 logs, 1 admins,
                    ' 4 password users.
                    objItem.SubItems.Add(ReaderObj.GetDeviceStatus(m_ReaderNo, 2))
                    Application.DoEvents()

                    objItem.SubItems.Add(ReaderObj.GetDeviceStatus(m_ReaderNo, 3))
                    Application.DoEvents()
                    objItem.SubItems.Add(ReaderObj.GetDeviceStatus(m_ReaderNo, 6))
                    Application.DoEvents()
                    objItem.SubItems.Add(ReaderObj.GetDeviceStatus(m_ReaderNo, 1))
                    Application.DoEvents()
                    objItem.SubItems.Add(ReaderObj.GetDeviceStatus(m_ReaderNo, 4))
                    Application.DoEvents()
                    LVStatus.Items.Add(objItem)
                    LVStatus.TopItem.Selected = True
                    ReaderObj.DisconnectReader()
                End If
            End If
        Next
        Me.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub ButExit_Click(sender As Object, e As EventArgs) Handles ButExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the users the database holds for the checked readers, one row per stored finger, to
    ''' an .xlsx workbook the user names. Face is 1 when a face template is stored.
    ''' </summary>
    Private Sub BtnEnrollReport_Click(sender As Object, e As EventArgs) Handles BtnEnrollReport.Click
        m_once = False
        m_ReaderSel = ""
        For i = 0 To LV.Items.Count - 1
            If LV.Items.Item(i).Checked Then
                m_ReaderSel = m_ReaderSel & "'" & LV.Items.Item(i).Text & "',"
                m_once = True
            End If
        Next
        If m_once = False Then
            MsgBox("Select atleast one Reader", vbCritical)
            Exit Sub
        End If
        Dim SFD As New SaveFileDialog
        SFD.Filter = "Excel Workbook (*.xlsx)|*.xlsx"
        ' A cancelled dialog ends the handler before any query runs.
        If SFD.ShowDialog() <> DialogResult.OK Then Exit Sub
        Try
            ' Mid drops the trailing comma, so "'3','7'," becomes "'3','7'". The Face column is 1
            ' only when FaceTemplate is neither null nor empty. Rows are ordered by user, then
            ' reader, then finger.
            m_sql = "Select a.EnrollNo,a.[Name],b.ReaderNo as Reader,a.FingerNumber as Finger,a.CardNumber as Card,case when isnull(a.FaceTemplate,'')<>'' then 1 else 0 end as Face from FingerprintTemplates a,Readers b where a.readerid=b.readerid and b.ReaderId in (" & Mid(m_ReaderSel, 1, Len(m_ReaderSel) - 1) & ") order by a.EnrollNo,b.ReaderNo,a.FingerNumber"
            m_DT = DBObj.GetDataTable(m_sql)
            Using xlPackage As New OfficeOpenXml.ExcelPackage
                ' True writes the column names as a header row in row 1, with the data starting in
                ' row 2 of a sheet named Enrollment.
                xlPackage.Workbook.Worksheets.Add("Enrollment").Cells(1, 1).LoadFromDataTable(m_DT, True)
                ' The Using block disposes the package once the file is written, including when
                ' saving throws.
                xlPackage.SaveAs(New IO.FileInfo(SFD.FileName))
            End Using
            MsgBox("Saved the Enrollment Report", MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox("Unable to Save the Enrollment Report: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the box's state to every row, so clearing it also unchecks all readers.
    ''' </summary>
    Private Sub ChkSelectAll_CheckedChanged(sender As Object, e As EventArgs) Handles ChkSelectAll.CheckedChanged
        For i = 0 To LV.Items.Count - 1
            LV.Items.Item(i).Checked = ChkSelectAll.Checked
        Next
    End Sub

    ''' <summary>
    ''' Releases one COM reference and then forces a garbage collection, whether or not the release
    ''' throws.
    ''' </summary>
    Private Sub releaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Ends every running process named EXCEL on the machine, not just ones this program started.
    ''' </summary>
    Private Sub KillExcel()
        Dim processes As Process() = System.Diagnostics.Process.GetProcessesByName("EXCEL")
        Dim process As Process

        For Each process In processes

            process.Kill()

        Next
    End Sub

End Class
