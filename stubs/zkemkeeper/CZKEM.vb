' Stands in for the fingerprint readers' SDK COM object (zkemkeeper.CZKEM) and for the readers
' themselves, with only the members CommClass calls. Nothing goes on the network: a reader is a
' plain text file named by its IP address (127.0.0.2.txt) in the folder named by the environment
' variable SMARTFP_READERS, or else the folder Readers beside the program. Its lines are
'   serial=<text>   firmware=<text>   tft=1 (0 or missing: an older reader)   clockoffset=<seconds>
'   enabled=<0 or 1> (written by EnableDevice; a disabled reader stays so until enabled again)
'   fail=ReadAllTemplate (the reader cannot send its templates: ReadAllTemplate returns False)
'   option <name>=<value>
'   user|enroll|name|password|privilege|enabled (0 or 1)|card|verifystyle
'   finger|enroll|index|template
'   face|enroll|template
'   photo|enroll|file (a path, taken from the readers folder when not rooted)
'   log|enroll|verifymode|inoutmode|yyyy-MM-dd HH:mm:ss|workcode
' Trailing user fields may be left out; other lines are ignored. Every write rewrites the file.
' ByRef results are written on every call, empty or 0 when nothing is found.
Public Class CZKEM
    Dim m_File As String
    Dim m_Lines As New List(Of String)
    Dim m_UserPos As Integer
    Dim m_LogPos As Integer
    Dim m_LastCard As String = ""
    Dim m_NewCard As String = ""
    Dim m_LastError As Integer

    Public Property AccGroup As Integer

    Private Function Folder() As String
        Folder = Environment.GetEnvironmentVariable("SMARTFP_READERS")
        If Folder = "" Then Folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Readers")
    End Function

    Private Function Save() As Boolean
        If m_File Is Nothing Then Return False
        File.WriteAllLines(m_File, m_Lines)
        Return True
    End Function

    ''' <summary>
    ''' Splits a line on |, padded so that fields left out read as "".
    ''' </summary>
    Private Function Fields(ByVal m_Line As String) As String()
        Return (m_Line & "|||||||").Split("|"c)
    End Function

    Private Function Records(ByVal m_Kind As String) As List(Of String())
        Return m_Lines.Select(Function(x) Fields(x)).Where(Function(f) f(0) = m_Kind).ToList()
    End Function

    ''' <summary>
    ''' The rest of the first line that starts with m_Key, or "".
    ''' </summary>
    Private Function Look(ByVal m_Key As String) As String
        Dim m_Line = m_Lines.FirstOrDefault(Function(x) x.StartsWith(m_Key))
        Return If(m_Line Is Nothing, "", m_Line.Substring(m_Key.Length))
    End Function

    Private Function Put(ByVal m_Key As String, ByVal m_Data As String) As Boolean
        m_Lines.RemoveAll(Function(x) x.StartsWith(m_Key))
        m_Lines.Add(m_Key & m_Data)
        Return Save()
    End Function

    Private Function UserIndex(ByVal m_Enroll As String) As Integer
        Return m_Lines.FindIndex(Function(x) Fields(x)(0) = "user" And Fields(x)(1) = m_Enroll)
    End Function

    Private Function UserFields(ByVal m_Enroll As String) As String()
        Dim i = UserIndex(m_Enroll)
        Return Fields(If(i < 0, "", m_Lines(i)))
    End Function

    Private Function SetUserField(ByVal m_Enroll As String, ByVal m_Field As Integer, ByVal m_Value As String) As Boolean
        Dim i = UserIndex(m_Enroll)
        If i < 0 Then Return False
        Dim f = Fields(m_Lines(i))
        f(m_Field) = m_Value
        m_Lines(i) = String.Join("|", f, 0, 8)
        Return Save()
    End Function

    ''' <summary>
    ''' Adds or rewrites a user with the card last set by SetStrCardNumber; the verify style stays.
    ''' </summary>
    Private Function PutUser(ByVal m_Enroll As String, ByVal m_Name As String, ByVal m_Password As String, ByVal m_Privilege As Integer, ByVal m_Enabled As Boolean) As Boolean
        If UserIndex(m_Enroll) < 0 Then m_Lines.Add("user|" & m_Enroll)
        Dim m_Style = Val(UserFields(m_Enroll)(7))
        m_Lines(UserIndex(m_Enroll)) = String.Join("|", "user", m_Enroll, m_Name, m_Password, m_Privilege, IIf(m_Enabled, 1, 0), m_NewCard, m_Style)
        Return Save()
    End Function

    Private Function ShowUser(ByVal f As String(), ByRef dwEnrollNumber As String, ByRef Name As String, ByRef Password As String, ByRef Privilege As Integer, ByRef Enabled As Boolean) As Boolean
        dwEnrollNumber = f(1)
        Name = f(2)
        Password = f(3)
        Privilege = Val(f(4))
        Enabled = f(0) <> "" And f(5) <> "0"
        m_LastCard = f(6)
        Return f(0) <> ""
    End Function

    Private Function SetFinger(ByVal m_Enroll As String, ByVal m_Index As Integer, ByVal m_Data As String) As Boolean
        Return UserIndex(m_Enroll) >= 0 AndAlso Put("finger|" & m_Enroll & "|" & m_Index & "|", m_Data)
    End Function

    ''' <summary>
    ''' Removes the user with fingers, face and photo; the records stay.
    ''' </summary>
    Private Function DeleteUser(ByVal m_Enroll As String) As Boolean
        Return m_Lines.RemoveAll(Function(x) Fields(x)(1) = m_Enroll And {"user", "finger", "face", "photo"}.Contains(Fields(x)(0))) > 0 AndAlso Save()
    End Function

    ''' <summary>
    ''' Portl is ignored and no socket is opened: the address only picks a reader file, whereas the
    ''' SDK connects to the reader over the network on that port.
    ''' </summary>
    Public Function Connect_Net(ByVal IPAdd As String, ByVal Portl As Integer) As Boolean
        Disconnect()
        Dim m_Path = Path.Combine(Folder(), IPAdd & ".txt")
        If Not File.Exists(m_Path) Then
            m_LastError = -1
            Return False
        End If
        m_File = m_Path
        m_Lines = File.ReadAllLines(m_Path).ToList()
        m_LastError = 0
        Return True
    End Function

    Public Sub Disconnect()
        m_File = Nothing
        m_Lines = New List(Of String)
        m_UserPos = 0
        m_LogPos = 0
        m_LastCard = ""
    End Sub

    Public Sub GetLastError(ByRef dwErrorCode As Integer)
        dwErrorCode = m_LastError
    End Sub

    ''' <summary>
    ''' No events are declared or raised in this stub, so registering only reports whether a reader
    ''' file is open; the SDK raises real-time events, such as attendance transactions, once
    ''' RegEvent succeeds.
    ''' </summary>
    Public Function RegEvent(ByVal dwMachineNumber As Integer, ByVal EventMask As Integer) As Boolean
        Return m_File IsNot Nothing
    End Function

    Public Function EnableDevice(ByVal dwMachineNumber As Integer, ByVal bFlag As Boolean) As Boolean
        Return Put("enabled=", IIf(bFlag, "1", "0"))
    End Function

    Public Function RefreshData(ByVal dwMachineNumber As Integer) As Boolean
        Return m_File IsNot Nothing
    End Function

    ''' <summary>
    ''' Nothing is loaded into a buffer here; later template reads go straight to the file's lines,
    ''' whereas the SDK reads the reader's templates into the PC's memory ahead of those reads.
    ''' </summary>
    Public Function ReadAllTemplate(ByVal dwMachineNumber As Integer) As Boolean
        Return m_File IsNot Nothing AndAlso Look("fail=") <> "ReadAllTemplate"
    End Function

    Public Function ReadAllUserID(ByVal dwMachineNumber As Integer) As Boolean
        m_UserPos = 0
        Return m_File IsNot Nothing
    End Function

    Public Function ReadAllGLogData(ByVal dwMachineNumber As Integer) As Boolean
        m_LogPos = 0
        Return m_File IsNot Nothing
    End Function

    Public Function IsTFTMachine(ByVal dwMachineNumber As Integer) As Boolean
        Return Look("tft=") = "1"
    End Function

    Public Function GetSerialNumber(ByVal dwMachineNumber As Integer, ByRef dwSerialNumber As String) As Boolean
        dwSerialNumber = Look("serial=")
        Return m_File IsNot Nothing
    End Function

    Public Function GetFirmwareVersion(ByVal dwMachineNumber As Integer, ByRef Version As String) As Boolean
        Version = Look("firmware=")
        Return m_File IsNot Nothing
    End Function

    Public Function GetSysOption(ByVal dwMachineNumber As Integer, ByVal [Option] As String, ByRef Value As Long) As Boolean
        Dim m_Value = Look("option " & [Option] & "=")
        Value = Val(m_Value)
        Return m_Value <> ""
    End Function

    Public Function SetSysOption(ByVal dwMachineNumber As Integer, ByVal [Option] As String, ByVal Value As String) As Boolean
        Return Put("option " & [Option] & "=", Value)
    End Function

    ''' <summary>
    ''' Renames the reader's file, so the reader answers on the new address from now on.
    ''' </summary>
    Public Function SetDeviceIP(ByVal dwMachineNumber As Integer, ByVal IPAddr As String) As Boolean
        If m_File Is Nothing Then Return False
        Dim m_New = Path.Combine(Folder(), IPAddr & ".txt")
        If m_New <> m_File Then
            If File.Exists(m_New) Then Return False
            File.Move(m_File, m_New)
            m_File = m_New
        End If
        Return True
    End Function

    Public Function GetDeviceTime(ByVal dwMachineNumber As Integer, ByRef dwYear As Integer, ByRef dwMonth As Integer, ByRef dwDay As Integer, ByRef dwHour As Integer, ByRef dwMinute As Integer, ByRef dwSecond As Integer) As Boolean
        Dim n = If(m_File Is Nothing, "0 0 0 0 0 0", Now.AddSeconds(Val(Look("clockoffset="))).ToString("yyyy MM dd HH mm ss", Globalization.CultureInfo.InvariantCulture)).Split(" "c)
        dwYear = n(0)
        dwMonth = n(1)
        dwDay = n(2)
        dwHour = n(3)
        dwMinute = n(4)
        dwSecond = n(5)
        Return m_File IsNot Nothing
    End Function

    Public Function SetDeviceTime(ByVal dwMachineNumber As Integer) As Boolean
        Return Put("clockoffset=", "0")
    End Function

    ''' <summary>
    ''' 1 administrators (privilege not 0), 2 users, 3 finger templates, 4 users with a password,
    ''' 6 attendance records.
    ''' </summary>
    Public Function GetDeviceStatus(ByVal dwMachineNumber As Integer, ByVal dwStatus As Integer, ByRef dwValue As Long) As Boolean
        ' Codes other than 1 to 4 and 6, which the SDK also answers (capacities among them), give
        ' 0 and False here.
        Dim m_Users = Records("user")
        Select Case dwStatus
            Case 1 : dwValue = m_Users.Where(Function(f) Val(f(4)) <> 0).Count
            Case 2 : dwValue = m_Users.Count
            Case 3 : dwValue = Records("finger").Count
            Case 4 : dwValue = m_Users.Where(Function(f) f(3) <> "").Count
            Case 6 : dwValue = Records("log").Count
            Case Else
                dwValue = 0
                Return False
        End Select
        Return m_File IsNot Nothing
    End Function

    Public Function SSR_GetGeneralLogData(ByVal dwMachineNumber As Integer, ByRef dwEnrollNumber As String, ByRef dwVerifyMode As Long, ByRef dwInOutMode As Long, ByRef dwYear As Long, ByRef dwMonth As Long, ByRef dwDay As Long, ByRef dwHour As Long, ByRef dwMinute As Long, ByRef dwSecond As Long, ByRef dwWorkCode As Long) As Boolean
        Dim m_Logs = Records("log")
        Dim f = Fields("")
        If m_LogPos < m_Logs.Count Then
            f = m_Logs(m_LogPos)
            m_LogPos += 1
        End If
        Dim n = If(f(0) = "", "0 0 0 0 0 0", f(4)).Split("-"c, " "c, ":"c)
        dwEnrollNumber = f(1)
        dwVerifyMode = Val(f(2))
        dwInOutMode = Val(f(3))
        dwYear = Val(n(0))
        dwMonth = Val(n(1))
        dwDay = Val(n(2))
        dwHour = Val(n(3))
        dwMinute = Val(n(4))
        dwSecond = Val(n(5))
        dwWorkCode = Val(f(5))
        Return f(0) <> ""
    End Function

    Public Function GetGeneralExtLogData(ByVal dwMachineNumber As Integer, ByRef dwEnrollNumber As Long, ByRef dwVerifyMode As Long, ByRef dwInOutMode As Long, ByRef dwYear As Long, ByRef dwMonth As Long, ByRef dwDay As Long, ByRef dwHour As Long, ByRef dwMinute As Long, ByRef dwSecond As Long, ByRef dwWorkCode As Long, ByRef dwReserved As Long) As Boolean
        Dim m_Enroll As String = ""
        GetGeneralExtLogData = SSR_GetGeneralLogData(dwMachineNumber, m_Enroll, dwVerifyMode, dwInOutMode, dwYear, dwMonth, dwDay, dwHour, dwMinute, dwSecond, dwWorkCode)
        dwEnrollNumber = Val(m_Enroll)
        dwReserved = 0
    End Function

    Public Function ClearGLog(ByVal dwMachineNumber As Integer) As Boolean
        m_Lines.RemoveAll(Function(x) Fields(x)(0) = "log")
        Return Save()
    End Function

    Public Function SSR_GetAllUserInfo(ByVal dwMachineNumber As Integer, ByRef dwEnrollNumber As String, ByRef Name As String, ByRef Password As String, ByRef Privilege As Integer, ByRef Enabled As Boolean) As Boolean
        Dim m_Users = Records("user")
        Dim f = Fields("")
        If m_UserPos < m_Users.Count Then
            f = m_Users(m_UserPos)
            m_UserPos += 1
        End If
        Return ShowUser(f, dwEnrollNumber, Name, Password, Privilege, Enabled)
    End Function

    Public Function SSR_GetUserInfo(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As String, ByRef Name As String, ByRef Password As String, ByRef Privilege As Integer, ByRef Enabled As Boolean) As Boolean
        Return ShowUser(UserFields(dwEnrollNumber), dwEnrollNumber, Name, Password, Privilege, Enabled)
    End Function

    Public Function GetUserInfoEx(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As String, ByRef VerifyStyle As Integer, ByRef Reserved As Long) As Boolean
        Dim f = UserFields(dwEnrollNumber)
        VerifyStyle = Val(f(7))
        Reserved = 0
        Return f(0) <> ""
    End Function

    ''' <summary>
    ''' The card of the user last read by SSR_GetAllUserInfo or SSR_GetUserInfo.
    ''' </summary>
    Public Function GetStrCardNumber(ByRef ACardNumber As String) As Boolean
        ACardNumber = m_LastCard
        Return m_LastCard <> ""
    End Function

    ''' <summary>
    ''' Kept for every later SetUserInfo or SSR_SetUserInfo until it is set again.
    ''' </summary>
    Public Function SetStrCardNumber(ByVal ACardNumber As String) As Boolean
        m_NewCard = ACardNumber
        Return True
    End Function

    ''' <summary>
    ''' Older readers: numeric enroll number and password, 0 meaning no password.
    ''' </summary>
    Public Function SetUserInfo(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As Integer, ByVal Name As String, ByVal Password As Integer, ByVal Privilege As Integer, ByVal Enabled As Boolean) As Boolean
        Return PutUser(dwEnrollNumber, Name, IIf(Password = 0, "", Password), Privilege, Enabled)
    End Function

    Public Function SSR_SetUserInfo(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As String, ByVal Name As String, ByVal Password As String, ByVal Privilege As Integer, ByVal Enabled As Boolean) As Boolean
        Return PutUser(dwEnrollNumber, Name, Password, Privilege, Enabled)
    End Function

    Public Function SetUserInfoEx(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As String, ByVal VerifyStyle As Integer, ByVal Reserved As Integer) As Boolean
        Return SetUserField(dwEnrollNumber, 7, VerifyStyle)
    End Function

    Public Function SSR_EnableUser(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As String, ByVal bFlag As Boolean) As Boolean
        Return SetUserField(dwEnrollNumber, 5, IIf(bFlag, "1", "0"))
    End Function

    Public Function GetUserTmpExStr(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As String, ByVal dwFingerIndex As Integer, ByVal Flag As Integer, ByRef TmpData As String, ByRef TmpLength As Integer) As Boolean
        TmpData = Look("finger|" & dwEnrollNumber & "|" & dwFingerIndex & "|")
        TmpLength = Len(TmpData)
        Return TmpData <> ""
    End Function

    ''' <summary>
    ''' Older readers: the backup number is the finger index.
    ''' </summary>
    Public Function SetEnrollDataStr(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As Integer, ByVal dwEnMachineNumber As Integer, ByVal dwBackupNumber As Integer, ByVal dwMachinePrivilege As Integer, ByVal TmpData As String, ByVal Password As Integer) As Boolean
        Return SetFinger(dwEnrollNumber, dwBackupNumber, TmpData)
    End Function

    Public Function SetUserTmpExStr(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As String, ByVal dwFingerIndex As Integer, ByVal Flag As Integer, ByVal TmpData As String) As Boolean
        Return SetFinger(dwEnrollNumber, dwFingerIndex, TmpData)
    End Function

    Public Function SSR_SetUserTmpStr(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As String, ByVal dwFingerIndex As Integer, ByVal TmpData As String) As Boolean
        Return SetFinger(dwEnrollNumber, dwFingerIndex, TmpData)
    End Function

    ''' <summary>
    ''' A user has one face; the face index (always 50 from CommClass) is not kept.
    ''' </summary>
    Public Function GetUserFaceStr(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As String, ByVal dwFaceIndex As Integer, ByRef TmpData As String, ByRef TmpLength As Integer) As Boolean
        TmpData = Look("face|" & dwEnrollNumber & "|")
        TmpLength = Len(TmpData)
        Return TmpData <> ""
    End Function

    Public Function SetUserFaceStr(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As String, ByVal dwFaceIndex As Integer, ByVal TmpData As String, ByVal TmpLength As Integer) As Boolean
        Return UserIndex(dwEnrollNumber) >= 0 AndAlso Put("face|" & dwEnrollNumber & "|", TmpData)
    End Function

    Public Function DelUserFace(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As String, ByVal dwFaceIndex As Integer) As Boolean
        Return m_Lines.RemoveAll(Function(x) x.StartsWith("face|" & dwEnrollNumber & "|")) > 0 AndAlso Save()
    End Function

    ''' <summary>
    ''' The backup number (always 12 from CommClass) is not looked at: the whole user goes.
    ''' </summary>
    Public Function DeleteEnrollData(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As Integer, ByVal dwEMachineNumber As Integer, ByVal dwBackupNumber As Integer) As Boolean
        Return DeleteUser(dwEnrollNumber)
    End Function

    Public Function SSR_DeleteEnrollDataExt(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As String, ByVal dwBackupNumber As Integer) As Boolean
        Return DeleteUser(dwEnrollNumber)
    End Function

    Public Function ClearAdministrators(ByVal dwMachineNumber As Integer) As Boolean
        For Each f In Records("user")
            If Val(f(4)) <> 0 Then SetUserField(f(1), 4, "0")
        Next
        Return Save()
    End Function

    Public Function ClearKeeperData(ByVal dwMachineNumber As Integer) As Boolean
        m_Lines.RemoveAll(Function(x) {"user", "finger", "face", "photo", "log"}.Contains(Fields(x)(0)))
        Return Save()
    End Function

    ''' <summary>
    ''' Copies the photo into the readers folder as <ip>_<name> and records it for the user named
    ''' by the file name (1001.jpg is user 1001).
    ''' </summary>
    Public Function UploadUserPhoto(ByVal dwMachineNumber As Integer, ByVal FileName As String) As Boolean
        Dim m_Name = FileName.Split("\"c, "/"c).Last()
        Dim m_Enroll = Path.GetFileNameWithoutExtension(m_Name)
        If m_File Is Nothing OrElse UserIndex(m_Enroll) < 0 OrElse Not File.Exists(FileName) Then Return False
        Dim m_Copy = Path.GetFileNameWithoutExtension(m_File) & "_" & m_Name
        File.Copy(FileName, Path.Combine(Folder(), m_Copy), True)
        Return Put("photo|" & m_Enroll & "|", m_Copy)
    End Function

    Public Function DownloadUserPhoto(ByVal dwMachineNumber As Integer, ByVal PhotoName As String, ByVal PhotoPath As String) As Boolean
        Dim m_Photo = Look("photo|" & Path.GetFileNameWithoutExtension(PhotoName) & "|")
        If m_Photo = "" OrElse Not File.Exists(Path.Combine(Folder(), m_Photo)) OrElse Not Directory.Exists(PhotoPath) Then Return False
        File.Copy(Path.Combine(Folder(), m_Photo), Path.Combine(PhotoPath, PhotoName), True)
        Return True
    End Function
End Class
