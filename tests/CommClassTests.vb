Imports SmartFPNet

<Collection("stand-ins")>
Public Class CommClassTests
    Private ReadOnly Env As StandIns
    Private ReadOnly DB As New DBClass

    Public Sub New(ByVal env As StandIns)
        Me.Env = env
        g_AttLogsPath = env.WorkDir
        g_DailyLogsPath = env.WorkDir
    End Sub

    <Fact>
    Public Sub PunchesAndUsersMoveBetweenReaderAndDatabase()
        Env.WriteReader("127.0.0.2", "tft=1", "option ~ZKFPVersion=10",
                        "user|1001|Asha Rao|123|0|1|4455667|1", "finger|1001|0|TPL1001F0",
                        "log|1001|1|0|2026-12-15 08:07:09|0", "log|1001|1|1|2026-12-15 17:30:00|0")
        Env.WriteReader("127.0.0.3", "tft=1", "option ~ZKFPVersion=10")
        Dim comm As New CommClass
        Assert.True(comm.ConnectReader(41, "127.0.0.2", False))
        comm.DataCollection(41, 41, "127.0.0.2", "Gate", "BOTH", True, 2)
        Dim punches As DataTable = DB.GetDataTable("select InOut from PunchData where EmpCode='1001' and ReaderId=41 order by PunchTime")
        Assert.Equal({"I", "O"}, punches.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("InOut"))))
        Assert.DoesNotContain("log|", Env.ReadReader("127.0.0.2"))
        Assert.Contains("00001001 41", File.ReadAllText(Path.Combine(Env.WorkDir, "12_26.txt")))

        comm.DownloadUsers_FP(41, 41, 1)
        Dim user As DataRow = DB.GetDataTable("select * from FingerPrintTemplates where EnrollNo='1001' and ReaderId=41").Rows(0)
        Assert.Equal("TPL1001F0", user("Features"))
        Assert.Equal("4455667", user("CardNumber"))
        comm.DisconnectReader()

        Assert.True(comm.ConnectReader(42, "127.0.0.3", False))
        comm.Upload_Users(42, "1001", "Asha Rao", 0, 0, "TPL1001F0", 123, "4455667", 0, False, 1, "", 0)
        Assert.Contains("finger|1001|0|TPL1001F0", Env.ReadReader("127.0.0.3"))
        comm.Delete_Users(41, 42, 1001, False, 0)
        Assert.DoesNotContain("1001", Env.ReadReader("127.0.0.3"))
    End Sub

    <Fact>
    Public Sub AReaderThatDoesNotAnswerIsMarkedDisconnected()
        DB.SetData("insert into Readers(ReaderNo,IPAddress,InOut,Area,LocId) values (43,'127.0.0.4','I','Store',1)")
        Assert.False(New CommClass().ConnectReader(43, "127.0.0.4", False))
        Assert.Equal(1, DB.GetDataTable("select * from Readerstatus where ReaderNo=43").Rows.Count)
        Assert.IsType(Of Date)(DB.GetDataTable("select DisconnectTime from Readers where ReaderNo=43").Rows(0)(0))
    End Sub
End Class
