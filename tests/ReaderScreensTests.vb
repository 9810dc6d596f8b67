Imports System.Drawing
Imports System.Reflection
Imports OfficeOpenXml
Imports SmartFPNet

''' <summary>
''' The reader screens' jobs through the forms, on reader files and rows of this class's own ranges:
''' readers 200-299 at 127.0.2.x, locations T2.., enroll numbers 20000-29999.
''' </summary>
<Collection("stand-ins")>
Public Class ReaderScreensTests
    Private ReadOnly Env As StandIns
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own DBClass
    ''' for setup inserts and result queries.
    ''' </summary>
    Private ReadOnly DB As New DBClass

    Public Sub New(ByVal env As StandIns)
        Me.Env = env
        ' Both log path globals point at the fixture's temporary folder, which Env deletes when it
        ' is disposed.
        g_AttLogsPath = env.WorkDir
        g_DailyLogsPath = env.WorkDir
    End Sub

    ''' <summary>
    ''' Adds a location with readers given as "ReaderNo|InOut|VerifyStyle" (address 127.0.2.n for
    ''' reader 2nn), makes it the user's only location, and returns the readers' ids.
    ''' </summary>
    Private Function AddReaders(ByVal code As String, ByVal ParamArray readers() As String) As Integer()
        ' The location is looked up again by its code, so each test's code must be unique within
        ' the collection.
        DB.SetData("insert into Location(Loccode,Location,readerType) values ('" & code & "','Site " & code & "','F')")
        Dim loc As Integer = DB.GetDataTable("select Locid from Location where Loccode='" & code & "'").Rows(0)(0)
        ' Overwriting g_LocId, as an in-list such as "(12)", leaves the forms only this test's
        ' location and its readers.
        g_LocId = "(" & loc & ")"
        Return readers.Select(Function(r)
                                  ' "201|B|128" splits into ReaderNo 201, InOut "B" and
                                  ' VerifyStyle 128; RFID is always 0 and Area becomes "Gate 201".
                                  Dim f() As String = r.Split("|"c)
                                  DB.SetData("insert into Readers(ReaderNo,IPAddress,InOut,Area,LocId,RFID,VerifyStyle) values (" & f(0) & ",'" & Ip(f(0)) & "','" & f(1) & "','Gate " & f(0) & "'," & loc & ",0," & f(2) & ")")
                                  ' The id is fetched by ReaderNo, so reader numbers must not
                                  ' repeat across tests; ids keep the order of the specs, so
                                  ' ids(0) is the first reader.
                                  Return CInt(DB.GetDataTable("select ReaderID from Readers where ReaderNo=" & f(0)).Rows(0)(0))
                              End Function).ToArray()
    End Function

    Private Shared Function Ip(ByVal readerNo As String) As String
        Return "127.0.2." & (CInt(readerNo) - 200)
    End Function

    Private Sub AddTemplate(ByVal readerId As Integer, ByVal enroll As String, ByVal name As String, ByVal finger As Integer, Optional ByVal privilege As Integer = 0, Optional ByVal password As String = "", Optional ByVal card As String = "", Optional ByVal face As String = "")
        ' Features is built from enroll and finger, so enroll 20031 with finger 3 stores
        ' "TPL20031F3", the text the upload test then looks for; FaceDataLength is the face text's
        ' length, 0 when there is none.
        DB.SetData(String.Format("insert into FingerPrintTemplates(EnrollNo,[Name],ReaderId,FPPassword,FingerNumber,Privilege,Features,CardNumber,VerifyStyle,FaceIndex,FaceTemplate,FaceDataLength) values ('{0}','{1}',{2},'{3}',{4},{5},'TPL{0}F{4}','{6}',128,50,'{7}',{8})", enroll, name, readerId, password, finger, privilege, card, face, Len(face)))
    End Sub

    Private Function Values(ByVal sql As String) As String()
        ' Each row becomes its columns joined by "|", so ("08:00","I") reads "08:00|I" and whole
        ' rows can be compared as strings.
        Return DB.GetDataTable(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        ' Searching all children finds controls inside nested containers; the first match is
        ' taken, and a name that is not found throws.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub Click(ByVal f As Form, ByVal name As String)
        ' PerformClick raises Click synchronously, and only when the button can be selected, so a
        ' modal box opened by the handler runs inside this call, where Dialogs answers it.
        Ctl(Of Button)(f, name).PerformClick()
    End Sub

    Private Shared Function Rows(ByVal lv As ListView) As String()
        ' The first sub-item is the item's own text, so the first column is part of each row.
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
    End Function

    ''' <summary>
    ''' Answers an open or save file dialog with the given path: the dialog's focused control is its
    ''' file name box, and its accept button is Open or Save.
    ''' </summary>
    Private Shared Function PickFile(ByVal file As String) As Action(Of Form)
        Return Sub(dlg)
                   ' Typing into the focused file name box and then pressing the accept button
                   ' closes the dialog with that path chosen.
                   dlg.ActiveControl.Text = file
                   dlg.AcceptButton.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub DownloadAndClearStoresThePunchesClearsTheLogAndDisconnects()
        Dim ids() As Integer = AddReaders("T201", "201|B|128")
        ' The two log lines differ in their fourth field, 0 then 1, and the rows expected below
        ' are "I" then "O" on this "B" reader.
        Env.WriteReader("127.0.2.1", "tft=1", "user|20011|Anu", "log|20011|1|0|2026-11-02 08:00:00|0", "log|20011|1|1|2026-11-02 17:00:00|0")
        Using d As New Dialogs, f As New FrmDataCollection
            f.Show()
            Ctl(Of ListView)(f, "LV").Items(0).Checked = True
            Click(f, "ButDataDownloadClear")
            Assert.Equal({"Downloaded and cleared the data."}, d.Shown)
            Assert.Equal({ids(0) & "|201|127.0.2.1|2|2|Downloaded & Cleared"}, Rows(Ctl(Of ListView)(f, "LVStatus")))
            ' A disconnected reader object holds none of the reader's users.
            Dim comm As CommClass = GetType(FrmDataCollection).GetField("ReaderObj", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
            Assert.Equal(0L, comm.GetDeviceStatus("201", 2))
        End Using
        ' Only PunchTime and InOut are compared, in time order.
        Assert.Equal({"08:00|I", "17:00|O"}, Values("select PunchTime,InOut from PunchData where EmpCode='20011' and ReaderId=" & ids(0) & " order by PunchTime"))
        ' Only the log lines must be gone; the user line is not checked.
        Assert.DoesNotContain("log|", Env.ReadReader("127.0.2.1"))
    End Sub

    <Fact>
    Public Sub AfterAFaceDownloadAFingerprintReadersUsersGetNoFace()
        ' Reader 202 has VerifyStyle 144 and is the only one given a face line; 203 has 128.
        Dim ids() As Integer = AddReaders("T202", "202|I|144", "203|I|128")
        Env.WriteReader("127.0.2.2", "tft=1", "user|20021|Kiran||0|1||144", "finger|20021|0|TPL20021F0", "face|20021|FACE20021")
        Env.WriteReader("127.0.2.3", "tft=1", "user|20022|Sita||0|1||128", "finger|20022|0|TPL20022F0")
        Using d As New Dialogs, f As New FrmDownloadUsers
            f.Show()
            For Each item As ListViewItem In Ctl(Of ListView)(f, "LV").Items
                item.Checked = True
            Next
            Click(f, "ButDownloadUsers")
            Assert.Equal({"Downloaded Users."}, d.Shown)
        End Using
        ' Ordered by EnrollNo, the face user 20021 comes first, so 20022, downloaded afterwards
        ' from the fingerprint reader, must have an empty FaceTemplate.
        Assert.Equal({"20021|TPL20021F0|FACE20021", "20022|TPL20022F0|"}, Values("select EnrollNo,Features,FaceTemplate from FingerPrintTemplates where ReaderId in (" & ids(0) & "," & ids(1) & ") order by EnrollNo"))
    End Sub

    <Fact>
    Public Sub UploadGivesAnOlderReaderTheStoredPassword()
        ' Templates are stored only for 204; 205's file is written with no lines and no tft=1,
        ' which the test name treats as an older reader.
        Dim ids() As Integer = AddReaders("T203", "204|I|128", "205|I|128")
        AddTemplate(ids(0), "20031", "Meena", 3, password:="4321")
        Env.WriteReader("127.0.2.5")
        Using d As New Dialogs, f As New FrmUploadUsers
            f.Show()
            ' LVShow item 0 is reader 204, whose stored users are listed in LVUsers.
            Ctl(Of ListView)(f, "LVShow").Items(0).Checked = True
            Click(f, "ButViewDownloadUsers")
            Ctl(Of ListView)(f, "LVUsers").Items(0).Checked = True
            ' LVUpload item 1 is reader 205, the target of the upload.
            Ctl(Of ListView)(f, "LVUpload").Items(1).Checked = True
            Click(f, "ButUploadUsers")
            Assert.Equal({"Uploaded Users."}, d.Shown)
        End Using
        Dim reader As String = Env.ReadReader("127.0.2.5")
        ' The stored password 4321 must appear in the user line written to 205.
        Assert.Contains("user|20031|Meena|4321|0|1|", reader)
        Assert.Contains("finger|20031|3|TPL20031F3", reader)
    End Sub

    <Fact>
    Public Sub UsersPickedFromAWorkbookAreDeletedFromTheReader()
        Dim ids() As Integer = AddReaders("T204", "206|I|128")
        ' Only 20041 has a finger line; all three users also get stored templates below.
        Env.WriteReader("127.0.2.6", "tft=1", "user|20041|Asha", "user|20042|Bala", "user|20043|Chitra", "finger|20041|0|TPL20041F0")
        For Each enroll As String In {"20041", "20042", "20043"}
            AddTemplate(ids(0), enroll, "User " & enroll, 0)
        Next
        ' Only exact matches in column A of the first sheet count.
        Dim book As String = Path.Combine(Env.WorkDir, "pick20041.xlsx")
        Using xl As New ExcelPackage
            Dim ws As ExcelWorksheet = xl.Workbook.Worksheets.Add("Pick")
            ' The number 20041 in A1 must match its text, "2004" in A2 is only a prefix, B1 is not
            ' column A, and the "Other" sheet is not the first.
            ws.Cells(1, 1).Value = 20041
            ws.Cells(2, 1).Value = "2004"
            ws.Cells(1, 2).Value = "20042"
            xl.Workbook.Worksheets.Add("Other").Cells(1, 1).Value = "20043"
            xl.SaveAs(New FileInfo(book))
        End Using
        ' PickFile answers the open dialog that BtnXLS shows with the workbook's path.
        Using d As New Dialogs With {.Answer = PickFile(book)}, f As New FrmDeleteUsers
            f.Show()
            Ctl(Of ListView)(f, "LV").Items(0).Checked = True
            Click(f, "ButViewDownloadUsers")
            Click(f, "BtnXLS")
            Assert.Equal({"20041"}, Ctl(Of ListView)(f, "LVStatus").CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text))
            Click(f, "ButDeleteUsers")
            Assert.Equal({"Deleted Users."}, d.Shown)
        End Using
        Dim reader As String = Env.ReadReader("127.0.2.6")
        ' Checking for the bare "20041" also shows that its finger line was removed.
        Assert.DoesNotContain("20041", reader)
        Assert.Contains("user|20042|", reader)
        Assert.Contains("user|20043|", reader)
    End Sub

    <Fact>
    Public Sub DeviceStatusCountsAndReportsTheTickedReadersUsers()
        Dim ids() As Integer = AddReaders("T205", "207|I|128", "208|I|128")
        Env.WriteReader("127.0.2.7", "tft=1", "user|20051|Lata|55|2|1", "user|20052|Mohan", "finger|20051|0|A", "finger|20051|1|B", "finger|20052|0|C", "log|20052|1|0|2026-11-02 08:00:00|0")
        AddTemplate(ids(0), "20051", "Lata", 0, card:="778899")
        AddTemplate(ids(0), "20051", "Lata", 1, card:="778899", face:="FACE20051")
        ' 20053 is stored for reader 208, which is never ticked, so it must stay out of the
        ' report.
        AddTemplate(ids(1), "20053", "Nila", 0)
        Dim book As String = Path.Combine(Env.WorkDir, "enrol207.xlsx")
        Using d As New Dialogs With {.Answer = PickFile(book)}, f As New FrmDeviceStatus
            f.Show()
            Ctl(Of ListView)(f, "LV").Items(0).Checked = True
            Click(f, "ButViewDeviceStatus")
            ' Only the ticked reader 207 gives a row.
            Assert.Equal({"207|127.0.2.7|Gate 207|2|3|1|1|1"}, Rows(Ctl(Of ListView)(f, "LVStatus")))
            Click(f, "BtnEnrollReport")
            Assert.Equal({"Saved the Enrollment Report"}, d.Shown)
        End Using
        Using xl As New ExcelPackage(New FileInfo(book))
            Dim ws As ExcelWorksheet = xl.Workbook.Worksheets(1)
            ' Report rows come from the stored templates of the ticked reader: Card is the
            ' CardNumber, and Face is 1 only for the template stored with face text.
            Assert.Equal({"EnrollNo|Name|Reader|Finger|Card|Face", "20051|Lata|207|0|778899|0", "20051|Lata|207|1|778899|1"},
                         Enumerable.Range(1, ws.Dimension.End.Row).Select(Function(r) String.Join("|", Enumerable.Range(1, 6).Select(Function(c) ws.Cells(r, c).Text))))
        End Using
    End Sub

    <Fact>
    Public Sub DisableTurnsOffTheTickedUsersOnTheTickedReaders()
        Dim ids() As Integer = AddReaders("T206", "209|I|128", "210|I|128")
        For Each ip As String In {"127.0.2.9", "127.0.2.10"}
            ' Both readers start with both users, each line ending in 1.
            Env.WriteReader(ip, "tft=1", "user|20061|Ravi||0|1", "user|20062|Usha||0|1")
        Next
        AddTemplate(ids(0), "20061", "Ravi", 0)
        AddTemplate(ids(0), "20061", "Ravi", 1)
        AddTemplate(ids(0), "20062", "Usha", 0)
        AddTemplate(ids(1), "20061", "Ravi", 0)
        Using d As New Dialogs, f As New FrmUserEnable
            f.Show()
            Dim readers As ListView = Ctl(Of ListView)(f, "LV"), users As ListView = Ctl(Of ListView)(f, "LVStatus")
            ' With no user ticked, the first message is "Select atleast one Employee".
            Click(f, "ButDisable")
            readers.Items(0).Checked = True
            Click(f, "ButViewUsers")
            ' 20061 is listed once although it has two templates on reader 209.
            Assert.Equal({"20061|Ravi", "20062|Usha"}, Rows(users))
            users.Items(0).Checked = True
            ' Unticking the reader gives the second message, "Select atleast one Reader".
            readers.Items(0).Checked = False
            Click(f, "ButDisable")
            readers.Items(0).Checked = True
            Click(f, "ButDisable")
            Assert.Equal({"Select atleast one Employee", "Select atleast one Reader", "Disabled Users."}, d.Shown)
        End Using
        ' Only 20061 on the ticked reader 209 changes, its last field going from 1 to 0; 20062 and
        ' reader 210 keep 1.
        Assert.Contains("user|20061|Ravi||0|0|", Env.ReadReader("127.0.2.9"))
        Assert.Contains("user|20062|Usha||0|1", Env.ReadReader("127.0.2.9"))
        Assert.Contains("user|20061|Ravi||0|1", Env.ReadReader("127.0.2.10"))
    End Sub

    <Fact>
    Public Sub DeviceLogListShowsTheChosenReadersPunchesInTheRange()
        Dim ids() As Integer = AddReaders("T207", "211|B|128", "212|B|128")
        ' Each spec is enroll, date, time, InOut and an index into ids; 20072 is on reader 212 and
        ' 13-Nov lies outside 10 to 12.
        For Each punch As String In {"20071|10-Nov-2026|08:00|I|0", "20071|12-Nov-2026|17:30|O|0", "20071|13-Nov-2026|08:00|I|0", "20072|11-Nov-2026|08:00|I|1"}
            Dim p() As String = punch.Split("|"c)
            ' ids(p(4)) converts the index text to an Integer at run time.
            DB.SetData("insert into PunchData(EmpCode,PunchDate,PunchTime,InOut,ReaderId) values ('" & p(0) & "','" & p(1) & "','" & p(2) & "','" & p(3) & "'," & ids(p(4)) & ")")
        Next
        Using d As New Dialogs, f As New ReadersOnline
            f.Show()
            ' SelectedValue takes the reader's id, not its number.
            Ctl(Of ComboBox)(f, "CboDevice").SelectedValue = ids(0)
            Ctl(Of ComboBox)(f, "CboFromDate").Text = "10"
            Ctl(Of ComboBox)(f, "CboToDate").Text = "12"
            Ctl(Of ComboBox)(f, "CboMonth").Text = "11"
            Ctl(Of TextBox)(f, "TxtYear").Text = "2026"
            Click(f, "ButView")
            Assert.Empty(d.Shown)
            ' The first column is cut off before comparing; dates are expected day-first, as
            ' dd/MM/yyyy.
            Assert.Equal({"20071|10/11/2026|08:00|I|Gate 211|Site T207", "20071|12/11/2026|17:30|O|Gate 211|Site T207"},
                         Rows(Ctl(Of ListView)(f, "LV")).Select(Function(r) r.Substring(r.IndexOf("|") + 1)))
            ' The dates are read day-first under a month-first culture too, and a day the month
            ' lacks is answered with a message.
            Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            Try
                Click(f, "ButView")
                Assert.Equal(2, Ctl(Of ListView)(f, "LV").Items.Count)
                ' November has 30 days, so day 31 must give exactly one message.
                Ctl(Of ComboBox)(f, "CboToDate").Text = "31"
                Click(f, "ButView")
                Assert.Single(d.Shown)
            Finally
                ' The culture is put back in Finally so later tests on this thread keep their own.
                Threading.Thread.CurrentThread.CurrentCulture = culture
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DeleteAdminDemotesAdministratorsAndDeleteAllEmptiesTheReader()
        Dim ids() As Integer = AddReaders("T208", "213|I|128")
        Env.WriteReader("127.0.2.13", "tft=1", "user|20081|Boss||2|1", "user|20082|Clerk||0|1", "finger|20082|0|TPL20082F0")
        AddTemplate(ids(0), "20081", "Boss", 0, privilege:=2)
        AddTemplate(ids(0), "20082", "Clerk", 0)
        Using d As New Dialogs, f As New FrmDeleteAdminAll
            f.Show()
            Ctl(Of ListView)(f, "LV").Items(0).Checked = True
            ' Ticking ChkDeleteDB also removes the stored templates.
            Ctl(Of CheckBox)(f, "ChkDeleteDB").Checked = True
            Click(f, "ButDeleteUsers")
            ' Boss stays on the reader but its privilege field drops from 2 to 0.
            Assert.Contains("user|20081|Boss||0|1", Env.ReadReader("127.0.2.13"))
            ' Boss's stored template is gone and the clerk's remains.
            Assert.Equal({"20082"}, Values("select EnrollNo from FingerPrintTemplates where ReaderId=" & ids(0)))
            Click(f, "ButDeleteAllUsers")
            ' Shown(3) is the fourth message; the three before it are not checked.
            Assert.Equal("Deleted All Admin Users.", d.Shown(3))
            Assert.Equal("Deleted All Users.", d.Shown.Last())
        End Using
        Assert.DoesNotContain("user|", Env.ReadReader("127.0.2.13"))
        Assert.Empty(Values("select EnrollNo from FingerPrintTemplates where ReaderId=" & ids(0)))
    End Sub

    <Fact>
    Public Sub DeviceOfflineShowsSinceWhenAReaderIsOffline()
        AddReaders("T209", "214|I|128", "215|I|128")
        ' Only reader 214 gets a DisconnectTime; 215 keeps none.
        DB.SetData("update Readers set DisconnectTime='01-Nov-2026 09:30:00' where ReaderNo=214")
        Using f As New FrmDeviceOffline
            f.Show()
            Dim items As ListViewItem() = Ctl(Of ListView)(f, "LV").Items.Cast(Of ListViewItem).ToArray()
            ' Red marks the reader with a disconnect time and green the one without, in list
            ' order.
            Assert.Equal({Color.Red, Color.Green}, items.Select(Function(i) i.ForeColor))
            ' Sub-item 6 shows the time day-first; only its start is compared.
            Assert.StartsWith("01/11/2026 09:30", items(0).SubItems(6).Text)
            Assert.Equal("", items(1).SubItems(6).Text)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteAllUsersOnReadersThatDoNotConnectReportsFailure()
        AddReaders("T26", "260|I|128")
        Using d As New Dialogs, f As New FrmDeleteAdminAll
            f.Show()
            Ctl(Of ListView)(f, "LV").Items(0).Checked = True
            Click(f, "ButDeleteAllUsers")
            Assert.Equal("Unable to Delete All Users.", d.Shown.Last())
        End Using
    End Sub

    <Fact>
    Public Sub DeviceOfflineOpensWhenTheReaderQueryFails()
        ' An empty g_LocId makes the reader query fail, as the test name says; the next AddReaders
        ' sets it again.
        g_LocId = ""
        Using d As New Dialogs, f As New FrmDeviceOffline
            f.Show()
            Assert.True(f.Visible)
            Assert.Empty(Ctl(Of ListView)(f, "LV").Items)
        End Using
    End Sub

    <Fact>
    Public Sub DownloadUsersFromAReaderWithALowercaseInOut()
        ' InOut is stored in lower case, "i".
        Dim ids() As Integer = AddReaders("T27", "261|i|128")
        Env.WriteReader("127.0.2.61", "tft=1", "user|26011|Ravi||0|1||128", "finger|26011|0|TPL26011F0")
        Using d As New Dialogs, f As New FrmDownloadUsers
            f.Show()
            Ctl(Of ListView)(f, "LV").Items(0).Checked = True
            Click(f, "ButDownloadUsers")
            Assert.Equal({"Downloaded Users."}, d.Shown)
        End Using
        Assert.Equal({"26011|TPL26011F0"}, Values("select EnrollNo,Features from FingerPrintTemplates where ReaderId=" & ids(0)))
    End Sub

    <Fact>
    Public Sub DeviceStatusIgnoresViewAndExitWhileItPollsTheReaders()
        AddReaders("T231", "230|I|128", "231|I|128")
        Env.WriteReader("127.0.2.30", "tft=1", "user|23011|Ravi")
        Env.WriteReader("127.0.2.31", "tft=1", "user|23012|Usha", "user|23013|Mala")
        ' A 1 ms timer lets clicks arrive while the first View is still polling.
        Using d As New Dialogs, f As New FrmDeviceStatus, t As New Timer With {.Interval = 1}
            f.Show()
            Ctl(Of CheckBox)(f, "ChkSelectAll").Checked = True
            ' The tick can only run while the form pumps messages during its poll; it presses View
            ' again and then Exit.
            AddHandler t.Tick, Sub()
                                   t.Stop()
                                   Click(f, "ButViewDeviceStatus")
                                   Click(f, "ButExit")
                               End Sub
            t.Start()
            ' Sleeping past the interval makes the tick due as soon as the poll pumps messages.
            Threading.Thread.Sleep(20)
            Click(f, "ButViewDeviceStatus")
            ' Exit pressed during polling must not close the form.
            Assert.False(f.IsDisposed)
            ' One row per reader, with no second set from the extra View; the user counts 1 and 2
            ' match the files.
            Assert.Equal({"230|127.0.2.30|Gate 230|1|0|0|0|0", "231|127.0.2.31|Gate 231|2|0|0|0|0"}, Rows(Ctl(Of ListView)(f, "LVStatus")))
        End Using
    End Sub
End Class
