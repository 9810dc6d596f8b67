Imports System.Reflection
Imports SmartFPNet

''' <summary>
''' The start and its login, Create User, the Location, Readers, Logs Store Path, FTP and SMTP screens, and Reader
''' Settings > IP, each driven through its form against the SQL and readers' stand-ins.
''' </summary>
<Collection("stand-ins")>
Public Class LoginAndMastersTests
    ''' <summary>
    ''' Env gives the readers' folder and lets a test write or read a reader file by its address.
    ''' </summary>
    Private ReadOnly Env As StandIns
    Private ReadOnly DB As New DBClass
    ''' <summary>
    ''' These are the designer names of the main window's menu items; the deleted-user test takes
    ''' only the first four.
    ''' </summary>
    Private Shared ReadOnly Menus() As String = {"mnuMaster", "mnuOperations", "mnuView", "mnuCreateUser", "mnuLocation", "mnuReaders",
        "mnulogStorePath", "mnuFTPSettings", "mnuSMTPSettings", "mnuReaderSettings", "mnuDataCollection", "mnuDownloadUser",
        "mnuUploadUser", "mnuDeleteUser", "mnuDeleteAdminAll", "mnuEnableUsers", "mnuViewDeviceStatus"}

    Public Sub New(ByVal env As StandIns)
        Me.Env = env
    End Sub

    <Fact>
    Public Sub TheStartRefusesAWrongPasswordAndOpensEveryMenuToAdmin()
        Using d As New Dialogs
            ' The logins are name and password pairs; the first pair is refused and the second
            ' accepted.
            Dim main As MDIParent1 = Start(d, "admin", "wrong", "admin", "admin")
            ' The second answer reached the same login, so the refused one left it open.
            Assert.Equal({"Invalid User Name or Password"}, d.Shown)
            Assert.Equal("admin", g_UserName)
            ' The menu name is passed as the assertion message, so a failure names the menu that
            ' was left disabled.
            For Each menu As String In Menus
                Assert.True(CBool(Ctl(main, menu).Enabled), menu)
            Next
            main.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AUserMadeInCreateUserSeesOnlyItsMenusAndLocations()
        ' Two locations are ticked and a third is made but left unticked, so g_LocId must list
        ' just the two ticked ids in parentheses, such as (5,6).
        Dim locs() As Integer = {AddLocation("T1A"), AddLocation("T1B")}
        AddLocation("T1C")
        Using d As New Dialogs
            Dim users As New FrmCreateUser
            users.Show()
            AddUser(users, "t1clerk", locs, "Masters/Location", "Operations/ReaderSettings")
            users.Close()
            Dim main As MDIParent1 = Start(d, "t1clerk", "pw")
            Assert.Equal({"Saved the Values"}, d.Shown)
            Assert.Equal("(" & locs(0) & "," & locs(1) & ")", g_LocId)
            For Each menu As String In Menus
                ' Only the two granted rights and their parent menus may be enabled; every other
                ' listed menu must be disabled.
                Assert.True({"mnuMaster", "mnuLocation", "mnuOperations", "mnuReaderSettings"}.Contains(menu) = CBool(Ctl(main, menu).Enabled), menu)
            Next
            main.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CreateUserKeepsAnExistingUsersRightsAndTicksOnlyItsOwnLocations()
        ' One id is the start of the other, as 1 is of 12.
        DB.SetData("insert into Location(Locid,Loccode,Location,readerType) values (1901,'T1E','T1 East','S')")
        DB.SetData("insert into Location(Locid,Loccode,Location,readerType) values (19012,'T1F','T1 Far','S')")
        Using d As New Dialogs
            Dim users As New FrmCreateUser
            users.Show()
            AddUser(users, "t1keeper", {19012}, "Masters/Location")
            ' The second save reuses the name with other rights; it is refused, and its ticks must
            ' not reach the stored user.
            AddUser(users, "t1keeper", {19012}, "Operations/ReaderSettings")
            Assert.Equal({"Saved the Values", "UserName already Exists", "Could not Save the Values"}, d.Shown)

            ' Cancel drops the refused entry before the stored user is opened for editing.
            Ctl(users, "ButCancel").PerformClick()
            Dim list As ListView = Ctl(users, "LV")
            list.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(1).Text = "t1keeper").Selected = True
            Ctl(users, "ButEdit").PerformClick()
            Dim locs As ListView = Ctl(users, "LVLoc")
            ' Only 19012 may be ticked; 1901, whose digits begin 19012's, must stay unticked.
            Assert.Equal({"19012"}, locs.Items.Cast(Of ListViewItem).Where(Function(i) i.Checked).Select(Function(i) i.Text))
            Dim tree As TreeView = Ctl(users, "TV")
            ' The right from the first save is kept, and the right from the refused save is absent
            ' at both tree levels.
            Assert.True(tree.Nodes("Masters").Checked And tree.Nodes("Masters").Nodes("Location").Checked)
            Assert.False(tree.Nodes("Operations").Checked Or tree.Nodes("Operations").Nodes("ReaderSettings").Checked)
            users.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AUserDeletedAsItLogsInGetsNoTopMenus()
        ' The user is inserted directly with every top-level right set, so any disabled menu comes
        ' from the deletion and not from missing rights.
        DB.SetData("insert into FPUserManagement(UserName,Pword,Masters,Operations,[View],UserManagement) values ('tcgone','pw',1,1,1,1)")
        Using d As New Dialogs
            Dim sent As Boolean
            ' The sent flag makes the login be answered only once, even if it is shown again.
            d.Answer = Sub(f)
                           If sent Then Return
                           sent = True
                           Ctl(f, "TxtUserName").Text = "tcgone"
                           Ctl(f, "TxtPassword").Text = "pw"
                           ' Another operator deletes the user as its login closes.
                           Ctl(f, "ButOK").PerformClick()
                           ' The delete runs right after OK, before the main window reads the
                           ' user's rights.
                           DB.SetData("delete from FPUserManagement where UserName='tcgone'")
                       End Sub
            Dim main As New MDIParent1
            main.Show()
            ' Only the first four menus are checked: the top-level entries and Create User must
            ' all be disabled.
            For Each menu As String In Menus.Take(4)
                Assert.False(CBool(Ctl(main, menu).Enabled), menu)
            Next
            main.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CreateUserCarriesNoLocationsOrRightsFromOneUserToTheNext()
        Dim locs() As Integer = {AddLocation("TC1"), AddLocation("TC2")}
        Using d As New Dialogs
            Dim users As New FrmCreateUser
            users.Show()
            AddUser(users, "tcfirst", {locs(0)}, "Masters/Location")
            AddUser(users, "tcsecond", {locs(1)})
            Dim list As ListView = Ctl(users, "LV")
            ' Each edit goes back to TabUser's first page, then selects the named user alone and
            ' clicks Edit.
            Dim edit = Sub(name As String)
                           Ctl(users, "TabUser").SelectedIndex = 0
                           For Each i As ListViewItem In list.Items
                               i.Selected = i.SubItems(1).Text = name
                           Next
                           Ctl(users, "ButEdit").PerformClick()
                       End Sub
            edit("tcfirst")
            ' Editing tcfirst and then tcsecond must show only tcsecond's location ticked, with
            ' none of tcfirst's ticks left over.
            edit("tcsecond")
            Dim locList As ListView = Ctl(users, "LVLoc")
            Assert.Equal({CStr(locs(1))}, locList.Items.Cast(Of ListViewItem).Where(Function(i) i.Checked).Select(Function(i) i.Text))
            edit("tcfirst")
            Ctl(users, "ButCancel").PerformClick()
            ' tcfirst is loaded and then cancelled just before tcthird is added with a location
            ' and no rights. tcthird must have no FPUserDetails rows and Masters 0.
            AddUser(users, "tcthird", {locs(1)})
            Assert.Empty(DB.GetDataTable("select * from FPUserManagement u join FPUserDetails r on r.UserId=u.UserId where u.UserName='tcthird'").Rows)
            Assert.Equal(0, CInt(DB.GetDataTable("select Masters from FPUserManagement where UserName='tcthird'").Rows(0)(0)))
            users.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AddUserTakesALocationListWithoutATrailingComma()
        Dim loc As Integer = AddLocation("TC6")
        ' Locid holds one id with no trailing comma; the query below uses the UserId that AddUser
        ' filled in.
        Dim user As New CreateUserClass With {.UserName = "tcsix", .Password = "pw", .Locid = CStr(loc)}
        Call New CreateUserRepository().AddUser(user, True)
        Assert.Equal(loc, CInt(DB.GetDataTable("select LocId from FPSubUserManagement where UserId=" & user.UserId).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub ALocationIsAddedOnce()
        Using d As New Dialogs
            Dim locations As New FrmLocation
            ' AddTwice enters the same location code twice through Add and Save.
            AddTwice(locations, "TxtLoccode", "T1L", "TxtLocation", "T1 Lobby")
            Assert.Equal({"Saved the Values", "Location already exists", "Could not Save the Values"}, d.Shown)
            Assert.Equal(1, DB.GetDataTable("select * from Location where Loccode='T1L'").Rows.Count)
            Dim list As ListView = Ctl(locations, "LV")
            ' The list must show the code once, so the refused save must not add a row to the grid
            ' either.
            Assert.Single(list.Items.Cast(Of ListViewItem).Where(Function(i) i.SubItems(1).Text = "T1L"))
            locations.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AReaderIsAddedOnce()
        Dim loc As Integer = AddLocation("T1R")
        ' g_LocId is set in the parenthesized list form that the login gives it, so the Readers
        ' screen files the reader under this location.
        g_LocId = "(" & loc & ")"
        Using d As New Dialogs
            Dim readers As New FrmReaders
            AddTwice(readers, "TxtReaderNo", "101", "TxtIPAddress", "127.0.1.10", "TxtArea", "Gate")
            Assert.Equal({"Saved the Values", "Reader No already exists", "Could not Save the Values"}, d.Shown)
            ' The refused save keeps what was entered, to be corrected.
            Assert.Equal("127.0.1.10", CStr(Ctl(readers, "TxtIPAddress").Text))
            Dim rows As DataTable = DB.GetDataTable("select * from Readers where ReaderNo=101")
            Assert.Equal(1, rows.Rows.Count)
            ' The stored row must hold the entered address and the location from g_LocId.
            Assert.Equal({"127.0.1.10", CStr(loc)}, {CStr(rows.Rows(0)("IPAddress")), CStr(rows.Rows(0)("LocId"))})
            Dim list As ListView = Ctl(readers, "LV")
            Assert.Equal("101", list.Items.Cast(Of ListViewItem).Single().SubItems(1).Text)
            readers.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AReaderEditIsStoredWithItsLocationKept()
        ' The reader's location is the second in the list, so a box left on the first is caught.
        Dim locs() As Integer = {AddLocation("T1V1"), AddLocation("T1V2")}
        ' Both locations are visible to the screen, but the reader belongs to the second one.
        g_LocId = "(" & locs(0) & "," & locs(1) & ")"
        DB.SetData("insert into Readers(ReaderNo,IPAddress,InOut,Area,LocId,RFID,VerifyStyle) values (103,'127.0.1.4','I','Gate'," & locs(1) & ",0,128)")
        Using d As New Dialogs
            Dim readers As New FrmReaders
            readers.Show()
            Dim list As ListView = Ctl(readers, "LV")
            list.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(1).Text = "103").Selected = True
            Ctl(readers, "ButEdit").PerformClick()
            Ctl(readers, "TxtArea").Text = "Dock"
            Ctl(readers, "ButSave").PerformClick()
            Assert.Equal({"Saved the Values"}, d.Shown)
            Dim row As DataRow = DB.GetDataTable("select * from Readers where ReaderNo=103").Rows.Cast(Of DataRow).Single()
            ' Only Area was changed, so LocId must still be the second location after the save.
            Assert.Equal({"Dock", CStr(locs(1))}, {CStr(row("Area")), CStr(row("LocId"))})
            readers.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AReaderEditedToANewNumberIsUpdatedNotAddedAgain()
        Dim loc As Integer = AddLocation("TDE")
        DB.SetData("insert into Readers(ReaderNo,IPAddress,InOut,Area,LocId,RFID,VerifyStyle) values (140,'127.0.1.40','I','Gate'," & loc & ",0,128)")
        ' The existing ReaderId is given with the new number 141. The call with False must succeed
        ' and leave one reader at the location, now numbered 141.
        Dim reader As New ReaderClass With {.ReaderId = CInt(DB.GetDataTable("select ReaderID from Readers where ReaderNo=140").Rows(0)(0)),
            .ReaderNo = 141, .ReaderIP = "127.0.1.41", .InOut = "I", .Area = "Gate", .LocId = CStr(loc), .VerifyStyle = 128}
        Call New ReadersRepository().AddReaders(reader, False)
        Assert.True(reader.ReturnValue)
        Assert.Equal({"141"}, DB.GetDataTable("select ReaderNo from Readers where LocId=" & loc).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub LogsStorePathKeepsItsPathsWhenTheFolderBrowserIsCancelled()
        ' Paths are set first so that a cancelled browse has values to keep.
        DB.SetData("update LogsStorePath set AttLogsPath='/srv/att',DailyLogsPath='/srv/daily'")
        Using d As New Dialogs
            ' Every dialog opened from the screen is cancelled.
            d.Answer = Sub(f) f.DialogResult = DialogResult.Cancel
            Dim paths As New FrmStorePath
            paths.Show()
            Ctl(paths, "ButAttLogs").PerformClick()
            Ctl(paths, "ButErrorLogs").PerformClick()
            Assert.Equal({"/srv/att", "/srv/daily"}, {CStr(Ctl(paths, "TxtAttlogsPath").Text), CStr(Ctl(paths, "TxtDailyLogsPath").Text)})
            paths.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LogsStorePathRefusesABlankPathAndShowsWhatWasSaved()
        ' Both paths are blanked so that the first, empty save is refused.
        DB.SetData("update LogsStorePath set AttLogsPath='',DailyLogsPath=''")
        Using d As New Dialogs
            ' SaveAndReopen saves blank, then saves the values, and returns what a fresh screen
            ' shows.
            Assert.Equal({"/srv/att", "/srv/daily"}, SaveAndReopen(Of FrmStorePath)("TxtAttlogsPath", "/srv/att", "TxtDailyLogsPath", "/srv/daily"))
            Assert.Equal({"Attendance Logs Path cannot be blank", "Saved the Values"}, d.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub FTPAndSMTPSettingsAreSavedAndShownAgain()
        ' Both tables are emptied so that the reopened screens can show only what these saves
        ' wrote.
        DB.SetData("delete from FTPSettings")
        DB.SetData("delete from SMTPSettings")
        Using d As New Dialogs
            Assert.Equal({"ftp://127.0.0.1/", "t1ftp", "secret", "logs"},
                         SaveAndReopen(Of FrmFTPSettings)("TxtURL", "ftp://127.0.0.1/", "TxtFTPUser", "t1ftp", "TxtFTPPassword", "secret", "TxtFTPFolder", "logs"))
            Assert.Equal({"127.0.0.1", "t1@x.test", "t1mail", "secret"},
                         SaveAndReopen(Of FrmSMTPSettings)("TxtSMTPServer", "127.0.0.1", "TxtFromEmail", "t1@x.test", "TxtUserName", "t1mail", "TxtPassword", "secret"))
            ' Each screen refuses its blank save with one message and then confirms the filled
            ' save, in that order.
            Assert.Equal({"URL cannot be blank", "Saved the Values", "SMTP Server cannot be blank", "Saved the Values"}, d.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub ReaderSettingsSendsANewAddressOverTheOldOne()
        Dim loc As Integer = AddLocation("T1S")
        g_LocId = "(" & loc & ")"
        DB.SetData("insert into Readers(ReaderNo,IPAddress,InOut,Area,LocId,RFID,VerifyStyle) values (102,'127.0.1.1','I','Gate'," & loc & ",0,128)")
        ' Another location's reader with the same number keeps its own address.
        DB.SetData("insert into Readers(ReaderNo,IPAddress,InOut,Area,LocId,RFID,VerifyStyle) values (102,'127.0.1.5','I','Gate'," & AddLocation("T1U") & ",0,128)")
        Env.WriteReader("127.0.1.1", "tft=1")
        Env.WriteReader("127.0.1.3", "tft=1")
        Using d As New Dialogs
            Dim newIP As String = "127.0.1.2"
            ' newIP is read each time the IP dialog is shown, so changing it later changes the
            ' answer given.
            d.Answer = Sub(f)
                           Ctl(f, "TxtIP").Text = newIP
                           Ctl(f, "TxtGateway").Text = "127.0.1.254"
                           Ctl(f, "TxtSubnetMask").Text = "255.255.255.0"
                           Ctl(f, "ButOK").PerformClick()
                       End Sub
            Dim settings As New FrmReaderSettings
            settings.Show()
            Dim list As ListView = Ctl(settings, "LV")
            list.Items(0).Checked = True
            Ctl(settings, "ButIP").PerformClick()
            ' The file for the old address must be gone and the netmask must have been sent to the
            ' new address, so the reader now answers only there.
            Assert.False(File.Exists(Path.Combine(Env.ReadersDir, "127.0.1.1.txt")))
            Assert.Contains("option NetMask=255.255.255.0", Env.ReadReader("127.0.1.2"))
            ' The database row and the grid must both show the new address, while the other
            ' location's reader 102 keeps 127.0.1.5.
            Assert.Equal("127.0.1.2", CStr(DB.GetDataTable("select IPAddress from Readers where ReaderNo=102 and LocId=" & loc).Rows(0)(0)))
            Assert.Equal("127.0.1.2", list.Items(0).SubItems(1).Text)
            Assert.Equal(1, DB.GetDataTable("select * from Readers where ReaderNo=102 and IPAddress='127.0.1.5'").Rows.Count)

            ' A reader already answers on 127.0.1.3, so the change is refused and the grid, not
            ' reloaded, keeps its tick.
            newIP = "127.0.1.3"
            list.Items(0).Checked = True
            Ctl(settings, "ButIP").PerformClick()
            ' The refused change must leave the stored address at 127.0.1.2.
            Assert.Contains("Unable to Set Reader IP", d.Shown)
            Assert.True(list.Items(0).Checked)
            Assert.Equal("127.0.1.2", CStr(DB.GetDataTable("select IPAddress from Readers where ReaderNo=102 and LocId=" & loc).Rows(0)(0)))
            settings.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ReaderSettingsAsksNothingWithNoReaderTickedAndShowsTheClockOfAReaderWithNoDirection()
        Dim loc As Integer = AddLocation("TDS")
        g_LocId = "(" & loc & ")"
        ' InOut is stored empty, so this reader has no direction.
        DB.SetData("insert into Readers(ReaderNo,IPAddress,InOut,Area,LocId,RFID,VerifyStyle) values (142,'127.0.1.42','','Gate'," & loc & ",0,128)")
        Env.WriteReader("127.0.1.42", "tft=1")
        Using d As New Dialogs
            Dim asked As Boolean
            d.Answer = Sub(f)
                           asked = True
                           Ctl(f, "ButCancel").PerformClick()
                       End Sub
            Dim settings As New FrmReaderSettings
            settings.Show()
            ' No reader is ticked, so clicking IP must open no dialog and the Answer handler must
            ' never run.
            Ctl(settings, "ButIP").PerformClick()
            Assert.False(asked)
            Dim list As ListView = Ctl(settings, "LV")
            list.Items(0).Checked = True
            Ctl(settings, "ButShowDateTime").PerformClick()
            ' With no direction, Area must still appear in column 3, and the clock column 6 must
            ' be filled.
            Assert.Equal("Gate", list.Items(0).SubItems(3).Text)
            Assert.NotEqual("", list.Items(0).SubItems(6).Text)
            settings.Close()
        End Using
    End Sub

    ''' <summary>A control or menu item of a form, by its designer name.</summary>
    Private Shared Function Ctl(ByVal f As Form, ByVal name As String) As Object
        ' A control is read as a non-public instance property by its name; a wrong name makes
        ' GetProperty return Nothing and this call throw. The result is Object, so callers set
        ' Text, Checked or PerformClick late bound.
        Return f.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    ''' <summary>
    ''' Shows the main window as the start does; its login is answered with each name and password
    ''' in turn (and left alone while its own message box is up).
    ''' </summary>
    Private Shared Function Start(ByVal d As Dialogs, ByVal ParamArray logins() As String) As MDIParent1
        ' n indexes the next name of the pairs; busy stops a second answer while a click is
        ' pending or its message box is up.
        Dim n As Integer
        Dim busy As Boolean
        d.Answer = Sub(f)
                       ' Once every pair is used, later logins are left unanswered.
                       If busy OrElse n = logins.Length Then Return
                       busy = True
                       Ctl(f, "TxtUserName").Text = logins(n)
                       Ctl(f, "TxtPassword").Text = logins(n + 1)
                       n += 2
                       ' Clicked after the tick, so that its message box can be answered.
                       f.BeginInvoke(Sub()
                                         Ctl(f, "ButOK").PerformClick()
                                         busy = False
                                     End Sub)
                   End Sub
        Dim main As New MDIParent1
        main.Show()
        Return main
    End Function

    ''' <summary>Adds a user with password "pw", the given locations and rights ("Menu/SubMenu") ticked.</summary>
    Private Shared Sub AddUser(ByVal users As FrmCreateUser, ByVal name As String, ByVal locIds() As Integer, ByVal ParamArray rights() As String)
        ' Add starts a fresh entry before the name and the matching passwords are filled in.
        Ctl(users, "ButAdd").PerformClick()
        Ctl(users, "TxtUserName").Text = name
        Ctl(users, "TxtPassword").Text = "pw"
        Ctl(users, "TxtConfirmPassword").Text = "pw"
        Dim locs As ListView = Ctl(users, "LVLoc")
        For Each item As ListViewItem In locs.Items
            ' Each location item is set either way from the ids in its text, so no tick from an
            ' earlier user is kept.
            item.Checked = locIds.Contains(CInt(item.Text))
        Next
        Dim tree As TreeView = Ctl(users, "TV")
        For Each right As String In rights
            ' Both the parent menu node and its sub node are ticked for each "Menu/SubMenu" right.
            tree.Nodes(right.Split("/"c)(0)).Checked = True
            tree.Nodes(right.Split("/"c)(0)).Nodes(right.Split("/"c)(1)).Checked = True
        Next
        Ctl(users, "ButSave").PerformClick()
    End Sub

    ''' <summary>Shows a master screen and adds the same record twice: Add, the boxes (name, text, ...), Save.</summary>
    Private Shared Sub AddTwice(ByVal form As Form, ByVal ParamArray boxes() As String)
        form.Show()
        For i As Integer = 1 To 2
            Ctl(form, "ButAdd").PerformClick()
            ' Names sit at even indexes and their texts at the next odd index.
            For b As Integer = 0 To boxes.Length - 1 Step 2
                Ctl(form, boxes(b)).Text = boxes(b + 1)
            Next
            Ctl(form, "ButSave").PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' Saves a settings screen blank, then with the boxes (name, text, ...) filled, and returns what
    ''' those boxes show when the screen is opened again.
    ''' </summary>
    Private Shared Function SaveAndReopen(Of T As {Form, New})(ByVal ParamArray boxes() As String) As String()
        Dim f As New T
        f.Show()
        ' The first Save runs with the boxes as the screen loaded them, to draw the blank refusal.
        Ctl(f, "ButSave").PerformClick()
        For b As Integer = 0 To boxes.Length - 1 Step 2
            Ctl(f, boxes(b)).Text = boxes(b + 1)
        Next
        Ctl(f, "ButSave").PerformClick()
        f.Close()
        ' A new instance loads from the database, so the values read back are the stored ones and
        ' not the typed text.
        f = New T
        f.Show()
        ' There are boxes.Length \ 2 pairs; for example, eight entries give four values, read from
        ' the names at indexes 0, 2, 4 and 6.
        SaveAndReopen = Enumerable.Range(0, boxes.Length \ 2).Select(Function(b) CStr(Ctl(f, boxes(2 * b)).Text)).ToArray()
        f.Close()
    End Function

    ''' <summary>Adds a location straight to the database; returns its Locid.</summary>
    Private Function AddLocation(ByVal code As String) As Integer
        ' The location name is the code plus " Gate", with readerType 'S'.
        DB.SetData("insert into Location(Loccode,Location,readerType) values ('" & code & "','" & code & " Gate','S')")
        ' Locid is looked up by the code, so each code passed must be unique.
        Return CInt(DB.GetDataTable("select Locid from Location where Loccode='" & code & "'").Rows(0)(0))
    End Function
End Class
