Imports SmartFPNet

<Collection("stand-ins")>
Public Class CommClassTests
    ''' <summary>
    ''' Env gives the work folder and lets a test write a reader's contents by address before a call
    ''' and read them back after it.
    ''' </summary>
    Private ReadOnly Env As StandIns
    Private ReadOnly DB As New DBClass

    ''' <summary>
    ''' xunit builds a new instance for each test, so both log-path globals point at the work folder
    ''' before every test; the data collection check below finds its text file there.
    ''' </summary>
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

        ' Downloading users must store the finger line's template and the card number from the
        ' user line in one FingerPrintTemplates row under reader 41.
        comm.DownloadUsers_FP(41, 41, 1)
        Dim user As DataRow = DB.GetDataTable("select * from FingerPrintTemplates where EnrollNo='1001' and ReaderId=41").Rows(0)
        Assert.Equal("TPL1001F0", user("Features"))
        Assert.Equal("4455667", user("CardNumber"))
        comm.DisconnectReader()

        ' The template uploaded to the empty reader 42 must appear there as a finger line, and
        ' Delete_Users must then leave no trace of 1001 on that reader.
        Assert.True(comm.ConnectReader(42, "127.0.0.3", False))
        comm.Upload_Users(42, "1001", "Asha Rao", 0, 0, "TPL1001F0", 123, "4455667", 0, False, 1, "", 0)
        Assert.Contains("finger|1001|0|TPL1001F0", Env.ReadReader("127.0.0.3"))
        comm.Delete_Users(41, 42, 1001, False, 0)
        Assert.DoesNotContain("1001", Env.ReadReader("127.0.0.3"))
    End Sub

    <Fact>
    Public Sub AReaderThatDoesNotAnswerIsMarkedDisconnected()
        DB.SetData("insert into Readers(ReaderNo,IPAddress,InOut,Area,LocId) values (43,'127.0.0.4','I','Store',1)")
        DB.SetData("insert into Readers(ReaderNo,IPAddress,InOut,Area,LocId) values (43,'127.0.0.5','I','Store',2)")
        Assert.False(New CommClass().ConnectReader(43, "127.0.0.4", False))
        ' One Readerstatus row is expected for reader 43 after the failed connect.
        Assert.Equal(1, DB.GetDataTable("select * from Readerstatus where ReaderNo=43").Rows.Count)
        ' Only the reader at that address, not another location's reader 43, is marked.
        Assert.IsType(Of Date)(DB.GetDataTable("select DisconnectTime from Readers where ReaderNo=43 and IPAddress='127.0.0.4'").Rows(0)(0))
        Assert.IsType(Of DBNull)(DB.GetDataTable("select DisconnectTime from Readers where ReaderNo=43 and IPAddress='127.0.0.5'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub AFailedTemplateReadLeavesTheReaderEnabled()
        ' This reader is set to fail its template read; each download that hits it must show one
        ' connectivity message and still leave the reader enabled.
        Env.WriteReader("127.0.0.50", "tft=1", "fail=ReadAllTemplate", "user|5001|Ravi")
        Dim comm As New CommClass
        Assert.True(comm.ConnectReader(50, "127.0.0.50", False))
        Using d As New Dialogs
            comm.DownloadUsers_FP(50, 50, 1)
            Assert.Contains("enabled=1", Env.ReadReader("127.0.0.50"))
            comm.DownloadSingleUser_Face(50, 50, "5001", 15)
            Assert.Contains("enabled=1", Env.ReadReader("127.0.0.50"))
            Assert.Equal({"Check connectivity", "Check connectivity"}, d.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub CardAndFaceRowsAreStoredBesideTheUsersOtherRows()
        Env.WriteReader("127.0.0.51", "tft=1",
                        "user|5011|Ravi||0|1|7788", "finger|5011|0|TPL5011F0",
                        "user|5012|Meena", "finger|5012|3|TPL5012F3", "face|5012|FACE5012",
                        "user|5013|Arun", "finger|5013|9|TPL5013F9",
                        "user|5014|Nila", "face|5014|FACE5014")
        Dim comm As New CommClass
        Assert.True(comm.ConnectReader(51, "127.0.0.51", False))
        comm.DownloadUsers_FP(51, 51, 1)
        comm.DownloadUsers_Face(51, 51, 15)
        Dim rows As String() = DB.GetDataTable("select EnrollNo,FingerNumber,Features,CardNumber,FaceTemplate from FingerPrintTemplates where ReaderId=51 order by EnrollNo,FingerNumber").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
        ' Rows are ordered by enroll number, then finger. 5011's card is copied onto a finger 9
        ' row with no template, as well as its finger 0 row. A face is stored on a finger 0 row
        ' without a template, beside that user's finger rows.
        Assert.Equal({"5011|0|TPL5011F0|7788|", "5011|9||7788|", "5012|0|||FACE5012", "5012|3|TPL5012F3||", "5013|9|TPL5013F9||", "5014|0|||FACE5014"}, rows)
    End Sub

    <Fact>
    Public Sub AUserWithoutACardGetsNoCardOfTheUserBefore()
        Env.WriteReader("127.0.0.52", "tft=1", "option ~ZKFPVersion=10")
        Dim comm As New CommClass
        Assert.True(comm.ConnectReader(52, "127.0.0.52", False))
        ' 5021 is uploaded with card 9911 and then 5022 with an empty card, so a card left over
        ' from the first upload would show after 5022's user line.
        comm.Upload_Users(52, "5021", "Usha", 0, 0, "TPL5021F0", 0, "9911", 0, False, 1, "", 0)
        comm.Upload_Users(52, "5022", "Vani", 0, 0, "TPL5022F0", 0, "", 0, False, 1, "", 0)
        Dim reader As String = Env.ReadReader("127.0.0.52")
        Assert.Contains("user|5021|Usha||0|1|9911|", reader)
        Assert.DoesNotContain("9911", reader.Substring(reader.IndexOf("user|5022|")))
    End Sub
End Class
