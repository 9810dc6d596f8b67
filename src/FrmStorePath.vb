''' <summary>
''' Lets the user view and change two folder paths: an attendance logs path and a daily logs path.
''' On load, the repository fills the form's single StorePathObj, and the two text boxes show its
''' values. Both browse buttons share one folder dialog and write the chosen folder into their text
''' box. Saving checks that neither box is blank, copies both into the same StorePathObj, and passes
''' it to AddStorePath.
''' </summary>
Public Class FrmStorePath
    Dim DBObj As New DBClass
    Dim StorePathObj As New StorepathClass
    Dim StorePathRepObj As New StorePathRepository
    Private Sub ButExit_Click(sender As System.Object, e As System.EventArgs) Handles ButExit.Click
        Me.Close()
    End Sub

    Private Sub FrmStorePath_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The dialog opens at the application folder first; after that it reopens at whichever
        ' folder was last picked, for either button.
        FBD.SelectedPath = Application.StartupPath
        ' StorePathObj is read right after this call, so this call must fill LogsPath and
        ' DailylogsPath.
        StorePathRepObj.GetStorePath(StorePathObj)

        TxtAttlogsPath.Text = StorePathObj.LogsPath
        TxtDailyLogsPath.Text = StorePathObj.DailylogsPath

    End Sub

    Private Sub ButAttLogs_Click(sender As System.Object, e As System.EventArgs) Handles ButAttLogs.Click
        If FBD.ShowDialog() = DialogResult.OK Then
            TxtAttlogsPath.Text = FBD.SelectedPath
        End If
    End Sub

    Private Sub ButSave_Click(sender As System.Object, e As System.EventArgs) Handles ButSave.Click
        ' Trim rejects paths made only of spaces. Each check puts focus on the blank box and stops
        ' before anything is saved.
        If Trim(TxtAttlogsPath.Text) = "" Then
            MsgBox("Attendance Logs Path cannot be blank", MsgBoxStyle.Critical)
            TxtAttlogsPath.Focus()
            Exit Sub
        End If

        If Trim(TxtDailyLogsPath.Text) = "" Then
            MsgBox("Daily Logs Path cannot be blank", MsgBoxStyle.Critical)
            TxtDailyLogsPath.Focus()
            Exit Sub
        End If

        StorePathObj.LogsPath = TxtAttlogsPath.Text
        StorePathObj.DailylogsPath = TxtDailyLogsPath.Text

        Try
            StorePathRepObj.AddStorePath(StorePathObj)
            ' The user gets a confirmation only when ReturnValue is True; a False result shows
            ' nothing, while an exception shows its message.
            If StorePathObj.ReturnValue = True Then
                MsgBox("Saved the Values", vbInformation)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ButErrorLogs_Click(sender As System.Object, e As System.EventArgs) Handles ButErrorLogs.Click
        ' This button fills the daily logs box.
        If FBD.ShowDialog() = DialogResult.OK Then
            TxtDailyLogsPath.Text = FBD.SelectedPath
        End If
    End Sub
End Class
