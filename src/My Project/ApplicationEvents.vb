Namespace My

    ''' <summary>
    ''' The unattended start: "SmartFPNet.exe /automail ReportName" runs that report method of
    ''' AutoMail and ends without opening a window.
    ''' </summary>
    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim i As Integer = e.CommandLine.IndexOf("/automail")
            If i < 0 Then Exit Sub
            ' The store paths are read as the login reads them, so the daily log goes where the
            ' settings say.
            Dim StorePathObj As New StorepathClass
            Dim StorePathRepObj As New StorePathRepository
            StorePathRepObj.GetStorePath(StorePathObj)
            g_AttLogsPath = StorePathObj.LogsPath
            g_DailyLogsPath = StorePathObj.DailylogsPath
            ' ExportXLTablularReport saves into Mails beside the program.
            IO.Directory.CreateDirectory(System.Windows.Forms.Application.StartupPath & "\Mails")
            CallByName(New AutoMail, e.CommandLine(i + 1), CallType.Method)
            e.Cancel = True
        End Sub

    End Class

End Namespace
