''' <summary>
''' Maintains the Location table through a two-tab form: the first tab lists every row, and the
''' second tab holds a panel for editing one record. Add clears the fields and unlocks the code box,
''' while Edit loads the selected row through the repository and locks that box. Save and Delete
''' write through the repository, read the result flag on the shared LocObj, then go back to the
''' list tab and reload it. On save, the code box's enabled state is passed to AddLocation as its
''' second argument.
''' </summary>
Public Class FrmLocation


    ''' <summary>
    ''' This one object is shared by Edit, Save and Delete. Save never sets Locid, so a save that
    ''' follows Edit carries the Locid that ButEdit_Click left on it.
    ''' </summary>
    Dim LocObj As New LocationClass
    Dim LocRepObj As New LocationRepository
    Dim DBObj As New DBClass
    Private m_DT As DataTable
    Private m_sql As String
    Private m_return As Boolean

    Private Sub ButAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAdd.Click
        LocTab.SelectedIndex = 1
        clear_All()
        TxtLoccode.Enabled = True
        TxtLoccode.Focus()
        PanelLocation.Visible = True
    End Sub

    Private Sub ButExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExit.Click
        Me.Close()

    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Sub LVShow()

        LV.View = View.Details
        LV.FullRowSelect = True
        LV.GridLines = True

        'clear columns and items  
        LV.Columns.Clear()
        LV.Clear()

        'Populate columns  
        LV.Columns.Add("LocId", 100, HorizontalAlignment.Left)
        LV.Columns.Add("Loccode", 100, HorizontalAlignment.Left)
        LV.Columns.Add("Location", 200, HorizontalAlignment.Left)

        Try
            ' The query selects columns in the same order as the three list columns. The LocId
            ' value shown as the item text is what Edit and Delete later read back with CInt.
            m_DT = DBObj.GetDataTable("Select Locid,Loccode,Location from Location order by Locid")

            For Each oDataRow As DataRow In m_DT.Rows
                Dim lvItem As New ListViewItem
                lvItem.Text = CStr(oDataRow.Item("LocId"))
                lvItem.SubItems.Add(oDataRow.Item("Loccode").ToString)
                lvItem.SubItems.Add(oDataRow.Item("Location").ToString)
                LV.Items.Add(lvItem)
                ' This runs on every pass, so after loading the first row is selected and Edit or
                ' Delete work without a click. With an empty table nothing is selected.
                LV.TopItem.Selected = True
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        If m_DT IsNot Nothing Then m_DT.Dispose()
    End Sub

    Private Sub FrmLocation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LVShow()

    End Sub

    Private Sub ButEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButEdit.Click
        ' Edit and Delete both need a selected row, because they read the id from
        ' SelectedItems(0).
        If LV.Items.Count = 0 Or LV.SelectedItems.Count = 0 Then Exit Sub
        TxtLoccode.Enabled = False
        PanelLocation.Visible = True
        LocTab.SelectedIndex = 1
        LocObj.Locid = CInt(LV.SelectedItems(0).Text)
        LocRepObj.GetLocation(LocObj)
        TxtLoccode.Text = LocObj.Loccode
        TxtLocation.Text = LocObj.Location
    End Sub

    Private Sub ButDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDelete.Click
        If LV.Items.Count = 0 Or LV.SelectedItems.Count = 0 Then Exit Sub
        ' SubItems(2) is the Location column, so the prompt shows the name rather than the id.
        If MsgBox("Delete the Location :" & LV.SelectedItems(0).SubItems(2).Text, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
        LocObj.Locid = CInt(LV.SelectedItems(0).Text)
        LocRepObj.DeleteLocation(LocObj)
        If LocObj.ReturnValue Then
            MsgBox("Deleted Successfully", MsgBoxStyle.Information)
        Else
            MsgBox("Unable to Delete", MsgBoxStyle.Critical)
        End If
        clear_All()
        PanelLocation.Visible = False
        LocTab.SelectedIndex = 0
        LVShow()
    End Sub

    Sub clear_All()

        TxtLocation.Text = ""
        TxtLoccode.Text = ""
    End Sub

    Private Sub ButSave_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSave.Click

        ' Whitespace-only input is rejected, but the untrimmed text is what gets saved.
        If Trim(TxtLoccode.Text) = "" Then
            MsgBox("Location Code cannot be blank", MsgBoxStyle.Critical)
            TxtLoccode.Focus()
            Exit Sub
        End If

        If Trim(TxtLocation.Text) = "" Then
            MsgBox("Location cannot be blank", MsgBoxStyle.Critical)
            TxtLocation.Focus()
            Exit Sub
        End If

        LocObj.Loccode = TxtLoccode.Text
        LocObj.Location = TxtLocation.Text
        ' This flag is True after Add and False after Edit, since those handlers set the code
        ' box's enabled state.
        LocRepObj.AddLocation(LocObj, TxtLoccode.Enabled)
        If LocObj.ReturnValue Then
            MsgBox("Saved the Values", MsgBoxStyle.Information)
        Else
            MsgBox("Could not Save the Values", MsgBoxStyle.Critical)
        End If
        clear_All()
        PanelLocation.Visible = False
        LocTab.SelectedIndex = 0
        LVShow()

    End Sub

    Private Sub ButCancel_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        LocTab.SelectedIndex = 0
        PanelLocation.Visible = False
    End Sub

    ''' <summary>
    ''' Going back to the list tab hides the editor. Clicking the second tab does not show it, so
    ''' only Add and Edit make it visible.
    ''' </summary>
    Private Sub LocTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LocTab.Click
        If LocTab.SelectedIndex = 0 Then
            PanelLocation.Visible = False
        End If
    End Sub
End Class
