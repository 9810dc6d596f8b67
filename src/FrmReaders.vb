''' <summary>
''' Maintains reader records for the locations in g_LocId, using a list tab and an edit panel on a
''' second tab. Load fills the location and verification-mode combo boxes and then calls LVShow,
''' which rebuilds the list from a join of Readers and Location. Add and Edit both show Panel1 on
''' tab 1; Edit also loads the selected reader into the shared ReaderObj through ReaderRepObj and
''' locks the number and location fields. Save copies the fields back into that same ReaderObj and
''' passes the number field's enabled state to AddReaders. Delete, and any save that worked, reload
''' the list.
''' </summary>
Public Class FrmReaders
    Dim DBObj As New DBClass
    ''' <summary>
    ''' One ReaderObj is shared by Edit, Delete and Save, so Save keeps whatever ReaderId an earlier
    ''' Edit or Delete set.
    ''' </summary>
    Dim ReaderObj As New ReaderClass
    Dim ReaderRepObj As New ReadersRepository
    Dim m_DT As DataTable
    Dim m_LocDT As DataTable
    Dim m_sql As String
    Dim m_return As Boolean
    Public Sub LVShow()
        'Shows the Readers
        Dim MyDR As DataRow

        LV.View = View.Details
        LV.FullRowSelect = True
        LV.GridLines = True
        ' Columns and items are rebuilt on every call, so the six headers below line up with the
        ' six values each row adds.
        LV.Columns.Clear()
        LV.Clear()

        LV.Columns.Add("ReaderId", 80, HorizontalAlignment.Left)
        LV.Columns.Add("ReaderNo.", 80, HorizontalAlignment.Left)
        LV.Columns.Add("IP Address", 120, HorizontalAlignment.Left)
        LV.Columns.Add("In/Out", 100, HorizontalAlignment.Left)
        LV.Columns.Add("Area", 200, HorizontalAlignment.Left)
        LV.Columns.Add("Location", 200, HorizontalAlignment.Left)
        Try
            ' g_LocId is pasted in right after "in", so it must already be a parenthesised list
            ' such as "(1,2)"; readers without a matching Location row are left out.
            m_DT = DBObj.GetDataTable("Select * from Readers a,Location b where a.Locid=b.Locid and a.locid in " & g_LocId & " order by ReaderNo")
            For Each MyDR In m_DT.Rows
                Dim mylist As New ListViewItem
                mylist.Text = MyDR("ReaderID").ToString
                mylist.SubItems.Add(MyDR("ReaderNo").ToString)
                mylist.SubItems.Add(MyDR("IPAddress").ToString)
                ' I, O and B are shown as words; any other code is shown as stored, so Area and
                ' Location keep their columns.
                If MyDR("InOut").ToString = "I" Then
                    mylist.SubItems.Add("IN")
                ElseIf MyDR("InOut").ToString = "O" Then
                    mylist.SubItems.Add("OUT")
                ElseIf MyDR("InOut").ToString = "B" Then
                    mylist.SubItems.Add("BOTH")
                Else
                    mylist.SubItems.Add(MyDR("InOut").ToString)
                End If
                mylist.SubItems.Add(MyDR("Area").ToString)
                mylist.SubItems.Add(MyDR("Location").ToString)
                LV.Items.Add(mylist)
                ' Selecting the top item on each pass leaves a row selected, so Edit and Delete
                ' have a target without a click.
                LV.TopItem.Selected = True
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        m_DT.Dispose()
    End Sub

    Private Sub FrmReaders_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Load the Combobox
        m_DT = DBObj.GetDataTable("Select LocId,Location from Location where locid in " & g_LocId & " order by Loccode")
        Me.CboLocation.Items.Clear()
        Me.CboLocation.DataSource = m_DT
        Me.CboLocation.DisplayMember = "Location"
        ' Save reads LocID back through SelectedValue, and Edit sets it with
        ' CInt(ReaderObj.LocId).
        Me.CboLocation.ValueMember = "LocID"

        m_DT = DBObj.GetDataTable("Select * from VerificationMode order by Id")
        Me.CboVerifyMode.Items.Clear()
        Me.CboVerifyMode.DataSource = m_DT
        Me.CboVerifyMode.DisplayMember = "VerifyMode"
        ' The stored value is VerifyStyle; VerifyMode is only the text shown.
        Me.CboVerifyMode.ValueMember = "VerifyStyle"

        ' A new entry starts with the direction set to Both.
        RBBoth.Checked = True
        LVShow()
    End Sub

    Private Sub ButAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAdd.Click
        'Add the Reader

        TabReader.SelectedIndex = 1
        Panel1.Visible = True
        ' Add enables the number and location fields, and Save passes this enabled state on to
        ' AddReaders.
        TxtReaderNo.Enabled = True
        CboLocation.Enabled = True
        TxtReaderNo.Focus()
    End Sub

    Private Sub ButExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExit.Click
        Me.Close()
    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        TabReader.SelectedIndex = 0
        Panel1.Visible = False
    End Sub

    Private Sub ButEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButEdit.Click
        'Edit the Reader
        If LV.Items.Count = 0 Or LV.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        TxtReaderNo.Enabled = False
        CboLocation.Enabled = False
        TabReader.SelectedIndex = 1
        Panel1.Visible = True
        ' The reader id comes from the first column's text.
        ReaderObj.ReaderId = LV.SelectedItems(0).Text
        ReaderRepObj.GetReaders(ReaderObj)
        TxtReaderNo.Text = ReaderObj.ReaderNo
        TxtIPAddress.Text = ReaderObj.ReaderIP
        If ReaderObj.InOut = "I" Then
            RBIn.Checked = True
        ElseIf ReaderObj.InOut = "O" Then
            RBOut.Checked = True
        ElseIf ReaderObj.InOut = "B" Then
            RBBoth.Checked = True
        End If
        TxtArea.Text = ReaderObj.Area
        ChkRFID.Checked = ReaderObj.RFID
        CboLocation.SelectedValue = CInt(ReaderObj.LocId)
        CboVerifyMode.SelectedValue = ReaderObj.VerifyStyle
    End Sub

    Private Sub ButDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDelete.Click
        'Delete the Reader
        If LV.Items.Count = 0 Or LV.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        ' Choosing Cancel returns before anything is changed.
        If MsgBox("Delete Reader : " & LV.SelectedItems(0).Text, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ReaderObj.ReaderId = LV.SelectedItems(0).Text
        ReaderRepObj.DeleteReaders(ReaderObj)
        LVShow()
    End Sub

    Private Sub ButSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSave.Click
        'Saves the Reader
        If Trim(TxtReaderNo.Text) = "" Then
            MsgBox("Reader No. Cannot be blank", MsgBoxStyle.Critical)
            TxtReaderNo.Focus()
            Exit Sub
        End If

        If Trim(TxtIPAddress.Text) = "" Then
            MsgBox("Reader IP Address Cannot be blank", MsgBoxStyle.Critical)
            TxtIPAddress.Focus()
            Exit Sub
        End If

        ' Only the combo text is checked, not SelectedValue.
        If Trim(CboLocation.Text) = "" Then
            MsgBox("Location Cannot be blank", MsgBoxStyle.Critical)
            CboLocation.Focus()
            Exit Sub
        End If

        If Trim(CboVerifyMode.Text) = "" Then
            MsgBox("Verify Mode Cannot be blank", MsgBoxStyle.Critical)
            CboVerifyMode.Focus()
            Exit Sub
        End If


        ReaderObj.ReaderNo = TxtReaderNo.Text
        ReaderObj.ReaderIP = TxtIPAddress.Text
        ' This reverses the mapping that Edit uses, so an edited reader keeps its code.
        If RBIn.Checked Then
            ReaderObj.InOut = "I"
        ElseIf RBOut.Checked Then
            ReaderObj.InOut = "O"
        ElseIf RBBoth.Checked Then
            ReaderObj.InOut = "B"
        End If
        ReaderObj.Area = TxtArea.Text
        ReaderObj.LocId = CboLocation.SelectedValue
        ReaderObj.RFID = ChkRFID.Checked
        ReaderObj.VerifyStyle = CboVerifyMode.SelectedValue
        ' The second argument is True after Add and False after Edit, because Edit disables
        ' TxtReaderNo.
        ReaderRepObj.AddReaders(ReaderObj, TxtReaderNo.Enabled)
        ' Success is read from ReaderObj.ReturnValue after the call, not from a return value.
        If ReaderObj.ReturnValue Then
            MsgBox("Saved the Values", MsgBoxStyle.Information)
        Else
            MsgBox("Could not Save the Values", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Only a save that worked resets the form and reloads the list; a failed one keeps the
        ' entered values to be corrected.
        Clear_All()
        Panel1.Visible = False
        TabReader.SelectedIndex = 0
        LVShow()

    End Sub

    Public Sub Clear_All()
        'Clear everything
        TxtReaderNo.Text = ""
        TxtIPAddress.Text = ""
        TxtArea.Text = ""
        ChkRFID.Checked = False
        ' The direction resets to In, although Load starts with Both; the combo selections keep
        ' their last values.
        RBIn.Checked = True
    End Sub

    Private Sub TabReader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabReader.Click
        ' Going back to the list tab hides the edit panel, as Cancel does.
        If TabReader.SelectedIndex = 0 Then
            Panel1.Visible = False
        End If
    End Sub

End Class
