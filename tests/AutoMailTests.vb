Imports System.Collections.ObjectModel
Imports System.Diagnostics
Imports System.Net.Sockets
Imports System.Reflection
Imports OfficeOpenXml
Imports SmartFPNet

''' <summary>
''' AutoMail's scheduled reports, run as "SmartFPNet.exe /automail ReportName" runs them, against the
''' SQL stand-in and Debian's aiosmtpd writing each mail into a maildir.
''' </summary>
<Collection("stand-ins")>
Public Class AutoMailTests
    Private ReadOnly Env As StandIns
    Private ReadOnly DB As New DBClass
    Private ReadOnly LAMS As New DBClass_LAMS
    Private ReadOnly LogsDir As String
    Private Shared ReadOnly Yesterday As Date = Date.Today.AddDays(-1)
    ' ExportXLTablularReport saves beside the program, which under the tests is the xunit runner.
    Private Shared ReadOnly MailsDir As String = Path.Combine(Application.StartupPath, "Mails")

    Public Sub New(ByVal env As StandIns)
        Me.Env = env
        LogsDir = Directory.CreateDirectory(Path.Combine(env.WorkDir, "automail-logs")).FullName
    End Sub

    <Fact>
    Public Sub OvertimeReportIsMailedToTheLocationsRecipients()
        Dim mailed As Integer = AddLocation("T31", "30001|Ravi|Stores|G")
        ' A location with no recipients sends nothing.
        AddLocation("T32", "30002|Sita|Stores|G")
        For Each code As String In {"30001", "30002"}
            Punch(code, Yesterday, "08:00", "17:30")
        Next
        For Each recipient As String In {"To|a@x.test", "To|b@x.test", "Cc|c@x.test"}
            DB.SetData("insert into MailSendingSettings(locid,MessageTypeId,MailType,EmailId) select " & mailed & ",MessageTypeId,'" & recipient.Replace("|", "','") & "' from MessageType where MessageType='OTAdmin9'")
        Next

        Dim mails() As String = RunReport("Sch_Automail_Overtime_Admin")

        Dim sheet As String = "Employee Report for WorkHours Greater Than 9"
        Assert.Equal({"EMPCODE|NAME|DEPARTMENT|DATE|SHIFTCODE|INTIME|OUTTIME|WORKHRS",
                      "30001|Ravi|Stores|" & Yesterday.ToString("dd/MMM/yyyy") & "|G|08:00|17:30|9.5"}, Rows(sheet))
        Dim mail As String = Assert.Single(mails)
        Assert.Contains("X-RcptTo: a@x.test, b@x.test, c@x.test", mail)
        Assert.Contains("Cc: c@x.test", mail)
        Assert.Contains(Attachment(sheet), mail.Replace(vbLf, "").Replace(vbCr, ""))
        Assert.Contains("Mail sending Successfully", File.ReadAllText(Path.Combine(LogsDir, "Log" & Format(Now, "ddMMyyyy") & ".txt")))
    End Sub

    <Fact>
    Public Sub MissPunchReportGoesToEachEmployeeWithTheirOwnRows()
        ' The report mails the employees of LAMS location 3 that have an address, each their own rows.
        For Each emp As String In {"30011|Meena|meena@x.test|MP|09:00|", "30012|Arun|arun@x.test|P|09:00|18:00", "30013|Gopi||A||"}
            Dim f() As String = emp.Split("|"c)
            LAMS.SetData("insert into employee(empcode,Name,EMail,locid,Department) values ('" & f(0) & "','" & f(1) & "','" & f(2) & "',3,'Stores')")
            LAMS.SetData("insert into Attendance(empid,AttDate,Shiftcode,Intime,Outtime,WorkHrs,Status) select empid,'" & Format(Yesterday, "dd-MMM-yyyy") & "','G','" & f(4) & "','" & f(5) & "',0,'" & f(3) & "' from employee where empcode='" & f(0) & "'")
        Next

        Dim mails() As String = RunReport("LMS_Sch_Automail_MissPunch_FullDay_HalfdayAbsent_ToEmployee")

        Dim sheet As String = "Employee Report of Halfday Absent and Misspunch for30011"
        Assert.Equal({"DATE|EMPCODE|NAME|SHIFTCODE|INTIME|OUTTIME|STATUS|HALFDAY",
                      Yesterday.ToString("dd/MMM/yyyy") & "|30011|Meena|G|09:00||MP|No"}, Rows(sheet))
        Dim mail As String = Assert.Single(mails)
        Assert.Contains("X-RcptTo: meena@x.test" & vbLf, mail)
        Assert.Contains(Attachment(sheet), mail.Replace(vbLf, "").Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub EachLocationsReportGoesToItsOwnRecipients()
        ' Two locations take the same report, each with its own recipient; one address is over 30 characters.
        For Each loc As String In {"TB1|35001|attendance.reports.tb1@plant.x.test", "TB2|35002|tb2@x.test"}
            Dim f() As String = loc.Split("|"c)
            DB.SetData("insert into MailSendingSettings(locid,MessageTypeId,MailType,EmailId) select " & AddLocation(f(0), f(1) & "|Absent|Stores|G") & ",MessageTypeId,'To','" & f(2) & "' from MessageType where MessageType='continuous absenteeism'")
        Next

        Dim mails() As String = RunReport("ContinueAbsentMail")

        Assert.Equal({"X-RcptTo: attendance.reports.tb1@plant.x.test", "X-RcptTo: tb2@x.test"},
                     mails.Select(Function(m) m.Split(vbLf(0)).First(Function(l) l.StartsWith("X-RcptTo:"))).OrderBy(Function(l) l).ToArray())
    End Sub

    <Fact>
    Public Sub ReportProceduresKeepToTheirRules()
        Dim locid As Integer = AddLocation("T33", "30021|Nine|Stores|G", "30022|NinePlus|Stores|G", "30023|Single|Stores|G", "30024|None|Stores|G", "30025|TenAgo|Stores|G", "30026|ElevenAgo|Stores|G")
        Punch("30021", Yesterday, "08:00", "17:00")
        Punch("30022", Yesterday, "08:00", "17:01")
        Punch("30023", Yesterday, "08:00")
        Punch("30025", Date.Today.AddDays(-10), "08:00", "17:00")
        Punch("30026", Date.Today.AddDays(-11), "08:00", "17:00")
        Dim exec As Func(Of String, String()) = Function(proc) DB.GetDataTable("Exec " & proc & " '" & locid & "'").Rows.Cast(Of DataRow).
            Select(Function(r) String.Join("|", r("Empcode"), If(r.Table.Columns.Contains("Status"), r("Status"), ""))).ToArray()

        Using d As New Dialogs
            ' Overtime is more than 9 hours from the first punch to the last.
            Assert.Equal({"30022|"}, exec("Sch_Automail_Overtime_Admin"))
            ' A single punch is a miss punch; no punch on the previous day is absent.
            Assert.Equal({"30023|MissPunch", "30024|Absent", "30025|Absent", "30026|Absent"}, exec("Sch_Automail_MissPunch_FullDay_HalfdayAbsent_ToAdmin"))
            ' Absent is no punch on any of the 10 days before today.
            Assert.Equal({"30024|", "30026|"}, exec("Automail_ContinousAbsent_10Days_scheduler"))
            Assert.Empty(d.Shown)
        End Using
    End Sub

    ''' <summary>
    ''' Runs a report the way the "/automail" start does, with the SMTP settings pointing at a new
    ''' maildir sink and the store paths at a folder of the tests, and returns the mails received.
    ''' </summary>
    Private Function RunReport(ByVal name As String) As String()
        Dim mailDir As String = Path.Combine(Env.WorkDir, "mail-" & name)
        If Directory.Exists(MailsDir) Then Directory.Delete(MailsDir, True)
        DB.SetData("delete from SMTPSettings")
        DB.SetData("insert into SMTPSettings(SMTPServer,FromEmail,UserName,Password,Port,SSlFlag) values ('127.0.0.1','smartfp@x.test','','',14325,0)")
        DB.SetData("delete from LogsStorePath")
        DB.SetData("insert into LogsStorePath(AttLogsPath,DailyLogsPath) values ('" & LogsDir & "','" & LogsDir & "')")
        Dim smtp As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m aiosmtpd -n -l 127.0.0.1:14325 -c aiosmtpd.handlers.Mailbox """ & mailDir & """") With {.UseShellExecute = False})
        Try
            For i As Integer = 1 To 50
                Try
                    Using c As New TcpClient("127.0.0.1", 14325)
                        Exit For
                    End Using
                Catch ex As SocketException
                    Threading.Thread.Sleep(100)
                End Try
            Next
            Dim app As Type = GetType(AutoMail).Assembly.GetType("SmartFPNet.My.MyApplication")
            Dim e As New ApplicationServices.StartupEventArgs(New ReadOnlyCollection(Of String)({"/automail", name}))
            Using d As New Dialogs
                app.GetMethod("MyApplication_Startup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Activator.CreateInstance(app, True), {Nothing, e})
                Assert.Empty(d.Shown)
            End Using
            Assert.True(e.Cancel)
        Finally
            smtp.Kill()
            smtp.WaitForExit()
        End Try
        Return Directory.GetFiles(Path.Combine(mailDir, "new")).Select(AddressOf File.ReadAllText).ToArray()
    End Function

    ''' <summary>Adds a location and its employees (EmpCode|Name|Department|Shiftcode); returns its Locid.</summary>
    Private Function AddLocation(ByVal code As String, ByVal ParamArray employees() As String) As Integer
        DB.SetData("insert into Location(Loccode,Location,readerType) values ('" & code & "','Plant " & code & "','F')")
        Dim locid As Integer = DB.GetDataTable("select Locid from Location where Loccode='" & code & "'").Rows(0)(0)
        For Each emp As String In employees
            DB.SetData("insert into Employee(EmpCode,Name,Department,Shiftcode,Gender,locid) values ('" & emp.Replace("|", "','") & "','M'," & locid & ")")
        Next
        Return locid
    End Function

    ''' <summary>Stores an employee's punches of a day as the downloads do.</summary>
    Private Shared Sub Punch(ByVal code As String, ByVal day As Date, ByVal ParamArray times() As String)
        Dim logs As New DataCollectionRepository
        For Each t As String In times
            logs.AddLogs(code, day, t, "I", 301, day.Add(TimeSpan.Parse(t)))
        Next
    End Sub

    Private Shared Function Workbook(ByVal sheet As String) As String
        Return Path.Combine(MailsDir, sheet & ".xlsx")
    End Function

    ''' <summary>The header row and the data rows of a report's workbook in Mails, cells joined by "|".</summary>
    Private Shared Function Rows(ByVal sheet As String) As String()
        Using x As New ExcelPackage(New FileInfo(Workbook(sheet)))
            Dim ws As ExcelWorksheet = x.Workbook.Worksheets(1)
            Return Enumerable.Range(5, ws.Dimension.End.Row - 4).Where(Function(r) ws.Cells(r, 1).Text <> "").
                Select(Function(r) String.Join("|", Enumerable.Range(1, ws.Dimension.End.Column).Select(Function(c) ws.Cells(r, c).Text))).ToArray()
        End Using
    End Function

    ''' <summary>The workbook's bytes as a mail attachment carries them (base64).</summary>
    Private Shared Function Attachment(ByVal sheet As String) As String
        Return Convert.ToBase64String(File.ReadAllBytes(Workbook(sheet)))
    End Function
End Class
