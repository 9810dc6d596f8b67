' Drives networked attendance readers through one zkemkeeper CZKEM object. It connects, sets
' network options and the clock, pulls attendance records into monthly text files and a
' repository, copies users' fingerprint, face and card data between readers and the
' FingerPrintTemplates table, and pushes or deletes users. The reader methods act on whatever
' connection ConnectReader opened on the shared AZKEM object, until DisconnectReader closes it.
' SDK results and user data pass through class-level fields that each method overwrites, so a
' value such as a face template can outlive the call that read it unless a method clears it. The
' download, upload and single-user delete methods disable the reader with EnableDevice 0 while
' they work and enable it again with 1.
Imports System.Configuration
Imports System.IO
Imports zkemkeeper


Public Class CommClass
    ''' <summary>
    ''' Shared by every reader method, so they all act on whichever connection ConnectReader last
    ''' opened on it.
    ''' </summary>
    Dim AZKEM As New CZKEM
    ''' <summary>
    ''' Result of the latest SDK call. Each call overwrites it, so a test of vRet sees only the call
    ''' made just before it.
    ''' </summary>
    Dim vRet As Boolean
    Dim m_Enabled As Boolean
    Dim m_ErrorCode As Integer
    Dim vYear As Integer
    Dim vMonth As Integer
    Dim vDay As Integer
    Dim vHour As Integer
    Dim vMinute As Integer
    Dim vSecond As Integer
    ''' <summary>
    ''' Set from IsTFTMachine inside the methods that handle users or logs. DataCollection,
    ''' Upload_Users and Delete_Users branch on it: False selects the calls without the SSR_ prefix,
    ''' True the SSR_ calls.
    ''' </summary>
    Dim m_TFT As Boolean
    Dim m_Return As Boolean
    ''' <summary>
    ''' Shared out-parameter: GetDeviceStatus returns it, and the download and upload methods put
    ''' the ~ZKFPVersion option in it, which Upload_Users then compares with 9 and 10.
    ''' </summary>
    Dim m_Value As Long
    ''' <summary>
    ''' Filled by the log-reading calls in DataCollection; only the non-TFT call fills
    ''' m_EnrollNumber there.
    ''' </summary>
    Dim m_EnrollNumber As Long
    Dim m_VerifyMode As Long
    Dim m_InOutMode As Long
    Dim m_Year As Long
    Dim m_Month As Long
    Dim m_Day As Long
    Dim m_Hour As Long
    Dim m_Minute As Long
    Dim m_Second As Long
    Dim m_Workcode As Long
    Dim m_Reserved As Long
    Dim m_Name As String
    Dim m_Password As String
    Dim m_CardNumber As String
    ''' <summary>
    ''' Fingerprint template text from GetUserTmpExStr, stored in the Features column.
    ''' </summary>
    Dim m_Tmpdata As String
    ''' <summary>
    ''' Face template text from GetUserFaceStr, written to FaceTemplate by each download statement
    ''' that lists that column.
    ''' </summary>
    Dim m_TFTTmpdata As String
    Dim m_Privilege As Integer
    Dim m_Group As Integer
    Dim m_FingerNo As Integer
    Dim m_VerifyStyle As Integer
    Dim m_VerifyStyleR As Integer
    ''' <summary>
    ''' Enrollment number as text: the key for the SSR_ calls and for the EnrollNo column.
    ''' DataCollection copies the numeric m_EnrollNumber into it on non-TFT readers, so both kinds
    ''' of reader feed the same text line and AddLogs argument.
    ''' </summary>
    Dim m_TFTEnrollNumber As String
    Dim m_file As String
    Dim m_line As String
    Dim m_sql As String
    ''' <summary>
    ''' Firmware version text from GetFirmwareVersion; Upload_Users reduces it to a number in place.
    ''' </summary>
    Dim m_Version As String
    Dim m_SerialNo As String
    Dim m_FingerIndex As Integer
    Dim m_FaceTmpLength As Integer
    Dim m_TmpLength As Integer

    ''' <summary>
    ''' Runs SQL text: GetDataTable for the existence checks and SetData for inserts, updates and
    ''' deletes.
    ''' </summary>
    Dim DBObj As New DBClass
    ''' <summary>
    ''' Receives one AddLogs call per attendance record read in DataCollection.
    ''' </summary>
    Dim DataCollectRep As New DataCollectionRepository

    ''' <summary>
    ''' Per-record values that DataCollection derives from the log fields before calling AddLogs.
    ''' </summary>
    Dim m_Logdate As Date
    Dim m_LogDateTime As Date
    Dim m_LogTime As String
    ''' <summary>
    ''' One-letter direction written first on each text line and passed to AddLogs: I, O, or the
    ''' first letter of the reader's configured direction.
    ''' </summary>
    Dim m_DBIO As String
    Dim m_LogTimeSec As String
    ''' <summary>
    ''' ConnectReader and DataCollection assign g_logString right before each AddAttendanceLog call.
    ''' </summary>
    Dim SLObj As New SystemLogs
    ''' <summary>
    ''' Holds the IP and number from the last ConnectReader attempt, whether or not it connected.
    ''' SetDeviceIP reads ReaderIP from it to find the Readers row to change.
    ''' </summary>
    Dim Readerobj As New ReaderClass
    Dim ReaderRepObj As New ReadersRepository
    ''' <summary>
    ''' In the face downloads, this is True once any finger slot gave a template. It decides whether
    ''' the finger-0 row without Features is written.
    ''' </summary>
    Dim m_FingerExists As Boolean
    Dim m_DBFName As String
    Dim m_LogTimeDBF As String
    ''' <summary>
    ''' Folder from the Photopath app setting. Photos are downloaded into it by file name and
    ''' uploaded from it by plain string joining (path, then number, then .jpg), so the setting
    ''' needs its trailing separator for the upload path to point inside the folder.
    ''' </summary>
    Dim m_Photopath As String

    ''' <summary>
    ''' Doubles every single quote so the value can sit between quotes in SQL text: ab'c becomes
    ''' ab''c. Numbers and dates are joined into the SQL without it.
    ''' </summary>
    Private Function SqlText(ByVal m_Text As String) As String
        Return Replace(m_Text, "'", "''")
    End Function

    ''' <summary>
    ''' Opens a network connection to m_ReaderIP on port 4370 and returns whether it opened. On
    ''' success it reads the serial number, calls RegEvent with 65535 and passes an empty disconnect
    ''' time to the repository. On failure it adds a Readerstatus row, logs the failure and stores
    ''' Now as the disconnect time. m_Prompt only decides whether a message box is shown on failure.
    ''' </summary>
    Function ConnectReader(ByVal m_ReaderNo As Integer, ByVal m_ReaderIP As String, ByVal m_Prompt As Boolean) As Boolean
        ConnectReader = False
        ConnectReader = AZKEM.Connect_Net(m_ReaderIP, 4370)
        ' Recorded before the outcome is known, so SetDeviceIP later matches on the IP last tried,
        ' even when this connection failed.
        Readerobj.ReaderIP = m_ReaderIP
        If ConnectReader Then
            ' The serial number lands in m_SerialNo; vRet is not tested, so a failed read does not
            ' change the return value.
            vRet = AZKEM.GetSerialNumber(m_ReaderNo, m_SerialNo)
            AZKEM.RegEvent(m_ReaderNo, 65535)
            Readerobj.ReaderNo = m_ReaderNo
            ReaderRepObj.UpdateReaders_DisconnectTime(Readerobj, "")
        Else
            AZKEM.GetLastError(m_ErrorCode)
            ' The timestamp is text in the dd-MMM-yyyy HH:mm:ss pattern: a 24-hour clock with a
            ' three-letter month name from the current culture. ReaderNo is an Integer, so it
            ' needs no quote doubling.
            m_sql = "Insert into Readerstatus(ReaderNo,IPAddress,CreatedDate) " & _
                    "Select '" & m_ReaderNo & "','" & SqlText(m_ReaderIP) & "','" & Format(Date.Now, "dd-MMM-yyyy HH:mm:ss") & "'"
            DBObj.SetData(m_sql)
            If m_Prompt Then
                MsgBox("Unable to Connect Reader with IP Address: " & m_ReaderIP, MsgBoxStyle.Critical)
            End If
            g_logString = "Unable to Connect to Reader with IP Address: " & m_ReaderIP
            SLObj.AddAttendanceLog()
            Readerobj.ReaderNo = m_ReaderNo
            ' The failure path passes Now where the success path passed an empty string.
            ReaderRepObj.UpdateReaders_DisconnectTime(Readerobj, Now)
        End If
    End Function

    ''' <summary>
    ''' Asks the reader to take a new IP. Only when the reader accepts does it rewrite the Readers
    ''' row, matched on ReaderNo and on the IP Readerobj holds from the last ConnectReader; if that
    ''' IP differs from the stored one, no row changes. The return value is the reader's answer, not
    ''' the row update, and a message box reports it either way.
    ''' </summary>
    Function SetDeviceIP(ByVal m_ReaderNo As Integer, ByVal m_ReaderIP As String) As Boolean
        SetDeviceIP = False
        SetDeviceIP = AZKEM.SetDeviceIP(m_ReaderNo, m_ReaderIP)
        If SetDeviceIP Then
            m_sql = "Update Readers set IPAddress='" & SqlText(m_ReaderIP) & "' where ReaderNo='" & m_ReaderNo & "' and IPAddress='" & SqlText(Readerobj.ReaderIP) & "'"
            m_Return = DBObj.SetData(m_sql)
            MsgBox("Set the Reader IP successfully", MsgBoxStyle.Information)
        Else
            MsgBox("Unable to Set Reader IP", MsgBoxStyle.Critical)
        End If
    End Function
    ''' <summary>
    ''' Sets the gateway through the GATEIPADDRESS system option. Unlike SetDeviceIP it writes
    ''' nothing to the database; it returns the SDK result and shows a message box either way.
    ''' </summary>
    Function SetDeviceGateWay(ByVal m_ReaderNo As Integer, ByVal m_ReaderGateWay As String) As Boolean
        SetDeviceGateWay = False
        SetDeviceGateWay = AZKEM.SetSysOption(m_ReaderNo, "GATEIPADDRESS", m_ReaderGateWay)
        If SetDeviceGateWay Then
            MsgBox("Set the Reader Gateway successfully", MsgBoxStyle.Information)
        Else
            MsgBox("Unable to Set Reader Gateway", MsgBoxStyle.Critical)
        End If
    End Function
    ''' <summary>
    ''' Same pattern as SetDeviceGateWay, using the NetMask option.
    ''' </summary>
    Function SetDeviceSubNetMask(ByVal m_ReaderNo As Integer, ByVal m_ReaderSubNetMask As String) As Boolean
        SetDeviceSubNetMask = False
        SetDeviceSubNetMask = AZKEM.SetSysOption(m_ReaderNo, "NetMask", m_ReaderSubNetMask)
        If SetDeviceSubNetMask Then
            MsgBox("Set the Reader Subnetmask successfully", MsgBoxStyle.Information)
        Else
            MsgBox("Unable to Set Reader Subnetmask", MsgBoxStyle.Critical)
        End If
    End Function
    ''' <summary>
    ''' Runs the three settings in order, IP first, and each shows its own message box. The function
    ''' returns True only when all three succeeded.
    ''' </summary>
    Function SetDevice_IP_GateWay_SubNetMask(ByVal m_ReaderNo As Integer, ByVal m_ReaderIP As String, ByVal m_ReaderGateWay As String, ByVal m_ReaderSubNetMask As String) As Boolean
        ' And (not AndAlso) runs all three even when one fails.
        SetDevice_IP_GateWay_SubNetMask = SetDeviceIP(m_ReaderNo, m_ReaderIP) And SetDeviceGateWay(m_ReaderNo, m_ReaderGateWay) And SetDeviceSubNetMask(m_ReaderNo, m_ReaderSubNetMask)
    End Function

    ''' <summary>
    ''' Reads the reader clock into the v fields and formats it as dd/MM/yyyy HH:mm:ss. The 0#
    ''' format pads to two digits, so day 5, month 3, hour 9, minute 7 and second 0 give 05/03/yyyy
    ''' 09:07:00, with the four-digit year unpadded. vRet is not checked, so a failed read still
    ''' formats whatever the fields hold.
    ''' </summary>
    Function GetDeviceDateTime(ByVal m_ReaderNo As Integer) As String
        vRet = AZKEM.GetDeviceTime(m_ReaderNo, vYear, vMonth, vDay, vHour, vMinute, vSecond)
        GetDeviceDateTime = Format(vDay, "0#") & "/" & Format(vMonth, "0#") & "/" & _
                      vYear & " " & Format(vHour, "0#") & ":" & _
                      Format(vMinute, "0#") & ":" & Format(vSecond, "0#")
    End Function
    ''' <summary>
    ''' Returns the SDK result of SetDeviceTime, which receives only the reader number and no time
    ''' values.
    ''' </summary>
    Function SetDeviceDateTime(ByVal m_ReaderNo As Integer) As Boolean
        SetDeviceDateTime = False
        SetDeviceDateTime = AZKEM.SetDeviceTime(m_ReaderNo)
    End Function
    ''' <summary>
    ''' Closes the connection held by the shared AZKEM object that every reader method uses.
    ''' </summary>
    Sub DisconnectReader()
        AZKEM.Disconnect()
    End Sub
    ''' <summary>
    ''' Returns the value GetDeviceStatus reports for the status code in m_status, read through the
    ''' shared m_Value field.
    ''' </summary>
    Function GetDeviceStatus(ByVal m_ReaderNo As String, ByVal m_status As Integer) As Long
        vRet = AZKEM.GetDeviceStatus(m_ReaderNo, m_status, m_Value)
        GetDeviceStatus = m_Value
    End Function
    ''' <summary>
    ''' Drains the reader's attendance log. Each record is appended as a text line to a month file
    ''' under g_AttLogsPath and passed to DataCollectRep.AddLogs; reading stops at the first failed
    ''' record read. Afterwards the reader's log is cleared only when m_ResetReader is set and the
    ''' count read equals a positive m_ReaderMemory, and a summary goes to the attendance log. On an
    ''' exception, records handled before it are already in the file and repository, and the clear
    ''' and summary are skipped.
    ''' </summary>
    Sub DataCollection(ByVal m_ReaderId As Integer, ByVal m_ReaderNo As Integer, ByVal m_ReaderIP As String, ByVal m_Area As String, ByVal m_ReaderInOut As String, ByVal m_ResetReader As Boolean, ByVal m_ReaderMemory As Integer)
        Try
            ' Counts the records read in this call; the clear test below compares it with
            ' m_ReaderMemory.
            g_ReaderCount = 0
            m_TFT = AZKEM.IsTFTMachine(m_ReaderNo)
            ' If the log cannot be read, the method ends with no file line, no clear and no
            ' summary entry.
            If AZKEM.ReadAllGLogData(m_ReaderNo) Then
                ' Ends only through Exit While, when a record read returns False.
                While (1 = 1)
                    If m_TFT = False Then
                        vRet = AZKEM.GetGeneralExtLogData(m_ReaderNo, m_EnrollNumber, m_VerifyMode, m_InOutMode, m_Year, m_Month, m_Day, m_Hour, m_Minute, m_Second, m_Workcode, m_Reserved)
                        ' Converts the numeric enrollment number to text, so the code below treats
                        ' both reader kinds the same way.
                        m_TFTEnrollNumber = m_EnrollNumber
                    ElseIf m_TFT Then
                        vRet = AZKEM.SSR_GetGeneralLogData(m_ReaderNo, m_TFTEnrollNumber, m_VerifyMode, m_InOutMode, m_Year, m_Month, m_Day, m_Hour, m_Minute, m_Second, m_Workcode)
                    End If
                    If vRet = False Then
                        Exit While
                    End If
                    ' The padded text is converted back into the Long field, so m_Month keeps the
                    ' plain number: 3 stays 3.
                    m_Month = m_Month.ToString("0#")
                    If Left(m_ReaderInOut, 1) = "B" Then
                        m_DBIO = IIf(m_InOutMode = 0, "I", "O")
                    Else
                        m_DBIO = Left(m_ReaderInOut, 1)
                    End If

                    g_ReaderCount = g_ReaderCount + 1

                    ' Line layout: direction, two spaces, yyyyMMdd, two spaces, HH:mm:ss, a space,
                    ' the enrollment number zero-padded on the left to eight characters, a space
                    ' and the reader id. Month 4, day 9, 8:05:30, enrollment 457 and direction O
                    ' give O  yyyy0409  08:05:30 00000457 followed by the id. Right keeps only the
                    ' last eight characters, so 123456789 becomes 23456789.
                    m_line = m_DBIO & "  " & m_Year & m_Month.ToString("0#") & m_Day.ToString("0#") & "  " & m_Hour.ToString("0#") & ":" & m_Minute.ToString("0#") & ":" & m_Second.ToString("0#") & " " & (Right("00000000" & m_TFTEnrollNumber, 8)) & " " & m_ReaderId

                    ' One file per month and year, named by the unpadded month and the year's last
                    ' two digits: month 4 of a year ending in 23 gives 4_23.txt.
                    m_file = g_AttLogsPath & "\" & m_Month & "_" & (Right(m_Year, 2)) + ".txt"

                    ' Opened in append mode and closed for each record, so each line is on disk
                    ' before the next record is read; the file is created if missing.
                    Dim writer As New StreamWriter(m_file, True)
                    writer.WriteLine(m_line)
                    writer.Close()

                    ' Builds day-Mon-year text, such as 09-Apr- followed by the year, from the
                    ' first three letters of MonthName, then parses it. Both MonthName and
                    ' Date.Parse follow the current culture.
                    m_Logdate = Date.Parse(m_Day.ToString("0#") & "-" & Left(MonthName(m_Month), 3) & "-" & m_Year)
                    ' m_LogTime keeps hours and minutes (08:05); m_LogTimeSec adds seconds
                    ' (08:05:30) for the full timestamp.
                    m_LogTime = m_Hour.ToString("0#") & ":" & m_Minute.ToString("0#")
                    m_LogTimeSec = m_Hour.ToString("0#") & ":" & m_Minute.ToString("0#") & ":" & m_Second.ToString("0#")

                    ' Unpadded hour, a dot, then padded minutes: 8:05 gives 8.05.
                    m_LogTimeDBF = m_Hour & "." & (m_Minute.ToString("0#"))
                    ' The Date is turned into text, joined with the seconds time and converted
                    ' back to a Date, giving the record's full date and time.
                    m_LogDateTime = m_Logdate & " " & m_LogTimeSec

                    ' Called after the text line is written, so a record already in the file stays
                    ' there if AddLogs throws.
                    DataCollectRep.AddLogs(m_TFTEnrollNumber, m_Logdate, m_LogTime, m_DBIO, m_ReaderId, m_LogDateTime)

                End While
                ' Clears the reader's log only when every expected record was read. With
                ' m_ReaderMemory 120, reading 120 clears it, while reading 119, or a memory of 0,
                ' leaves it. The summary states both numbers, so a mismatch is visible.
                If (m_ResetReader = True And m_ReaderMemory = g_ReaderCount) And m_ReaderMemory > 0 Then
                    AZKEM.ClearGLog(m_ReaderNo)
                    g_logString = "Data Downloaded & Cleared Successfully from Reader at " & m_Area & vbTab & "Total Records : " & m_ReaderMemory & vbTab & "Downloaded : " & g_ReaderCount
                Else
                    g_logString = "Data Downloaded Successfully from Reader at " & m_Area & vbTab & "Total Records : " & m_ReaderMemory & vbTab & "Downloaded : " & g_ReaderCount

                End If
                SLObj.AddAttendanceLog()
            End If
        Catch ex As Exception
            ' The exception ends here with a message box; nothing is rethrown to the caller.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Copies every user on the reader into FingerPrintTemplates, one row per enrolled finger in
    ''' slots 0 to 9. Rows are keyed on EnrollNo, FingerNumber and ReaderId. The reader stays
    ''' disabled until EnableDevice with 1, which every way out of the method calls.
    ''' </summary>
    Sub DownloadUsers_FP(ByVal m_ReaderId As Integer, ByVal m_ReaderNo As Integer, ByVal m_VerifyStyle As Integer)
        Dim LineItem As System.Windows.Forms.ListViewItem

        Try

            vRet = AZKEM.EnableDevice(m_ReaderNo, 0)
            ' Only ReadAllTemplate's result reaches the check below, because each call overwrites
            ' vRet.
            vRet = AZKEM.ReadAllUserID(m_ReaderNo)
            vRet = AZKEM.ReadAllTemplate(m_ReaderNo)
            Dim dt As DataTable
            If vRet = False Then
                AZKEM.EnableDevice(m_ReaderNo, 1)
                MsgBox("Check connectivity", MsgBoxStyle.Critical)
                Exit Sub
            End If
            LineItem = New System.Windows.Forms.ListViewItem
            g_ReaderCount = 0
            m_TFT = AZKEM.IsTFTMachine(m_ReaderNo)
            ' No face is read here, so none left from an earlier face download may be stored.
            m_TFTTmpdata = "" : m_FaceTmpLength = 0

            ' Steps through the reader's users, one per call, until it returns False, filling the
            ' enrollment number, name, password, privilege and enabled fields.
            While AZKEM.SSR_GetAllUserInfo(m_ReaderNo, m_TFTEnrollNumber, m_Name, m_Password, m_Privilege, m_Enabled)
                ' Lets the window handle pending messages between users during a long download.
                System.Windows.Forms.Application.DoEvents()
                ' A user with an empty enrollment number is skipped and not counted.
                If m_TFTEnrollNumber = "" Then
                    Continue While
                End If
                g_ReaderCount = g_ReaderCount + 1


                ' These fill shared fields only. The rows below take VerifyStyle from the
                ' m_VerifyStyle argument, not from m_VerifyStyleR.
                vRet = AZKEM.GetSysOption(m_ReaderNo, "~ZKFPVersion", m_Value)
                vRet = AZKEM.GetFirmwareVersion(m_ReaderNo, m_Version)
                vRet = AZKEM.GetUserInfoEx(m_ReaderNo, m_TFTEnrollNumber, m_VerifyStyleR, m_Reserved)
                m_FingerNo = 0
                ' Visits slots 0 to 9. Slots 0 to 8 without a template are skipped, and slot 9
                ' without one is where a card-only row can be written.
                Do
                    vRet = AZKEM.GetStrCardNumber(m_CardNumber)
                    ' True when slot m_FingerNo holds a template, which lands in m_Tmpdata with
                    ' its length in m_TmpLength.
                    vRet = AZKEM.GetUserTmpExStr(m_ReaderNo, m_TFTEnrollNumber, m_FingerNo, 1, m_Tmpdata, m_TmpLength)
                    If vRet Then
                        ' A select on EnrollNo, FingerNumber and ReaderId decides between update
                        ' and insert, so running the download again updates existing rows instead
                        ' of adding copies.
                        m_sql = "Select enrollNo from FingerPrintTemplates where enrollNo='" & SqlText(m_TFTEnrollNumber) & "' and FingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                        dt = DBObj.GetDataTable(m_sql)
                        If dt.Rows.Count Then
                            ' FaceIndex is written as 50, and the face columns get the cleared
                            ' values, so a fingerprint download blanks any stored face for this
                            ' slot.
                            m_sql = "Update FingerPrintTemplates set [name]='" & SqlText(m_Name) & "',FPPassword='" & SqlText(m_Password) & "',Privilege=" & m_Privilege & ",Features='" & SqlText(m_Tmpdata) & "',CardNumber='" & SqlText(m_CardNumber) & "',VerifyStyle=" & m_VerifyStyle & ",Faceindex=50,FaceTemplate='" & SqlText(m_TFTTmpdata) & "',FaceDataLength=" & m_FaceTmpLength & " where EnrollNo='" & SqlText(m_TFTEnrollNumber) & "' and fingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                        Else
                            m_sql = "insert into FingerPrintTemplates(EnrollNo,[Name],ReaderId,FPPassword,FingerNumber,Privilege,Features,CardNumber,VerifyStyle,FaceIndex,FaceTemplate,FaceDataLength) values ('" & SqlText(m_TFTEnrollNumber) & "','" & SqlText(m_Name) & "'," & m_ReaderId & ",'" & SqlText(m_Password) & "'," & m_FingerNo & " ," & m_Privilege & ",'" & SqlText(m_Tmpdata) & "','" & SqlText(m_CardNumber) & "'," & m_VerifyStyle & ",50,'" & SqlText(m_TFTTmpdata) & "'," & m_FaceTmpLength & ")"
                        End If

                        m_Return = DBObj.SetData(m_sql)
                    ElseIf m_FingerNo <> 9 Then
                        GoTo LoopForward
                    Else
                        ' Slot 9 empty: a finger-9 row is written only if the user has a card
                        ' other than empty or 0, with VerifyStyle 132 in place of the argument. A
                        ' user with a template in slot 0 and a card therefore gets two rows,
                        ' finger 0 and finger 9; a user with no templates and card 0 gets none.
                        vRet = AZKEM.GetStrCardNumber(m_CardNumber)
                        m_FaceTmpLength = 0
                        If m_CardNumber <> "" And m_CardNumber <> "0" Then
                            m_sql = "Select enrollNo from FingerPrintTemplates where enrollNo='" & SqlText(m_TFTEnrollNumber) & "' and FingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                            dt = DBObj.GetDataTable(m_sql)
                            If dt.Rows.Count Then
                                m_sql = "Update FingerPrintTemplates set [name]='" & SqlText(m_Name) & "',FPPassword='" & SqlText(m_Password) & "',Privilege=" & m_Privilege & ",Features='" & SqlText(m_Tmpdata) & "',CardNumber='" & SqlText(m_CardNumber) & "',VerifyStyle=132,Faceindex=50,FaceTemplate='" & SqlText(m_TFTTmpdata) & "',FaceDataLength=" & m_FaceTmpLength & " where EnrollNo='" & SqlText(m_TFTEnrollNumber) & "' and fingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""

                            Else
                                m_sql = "insert into FingerPrintTemplates(EnrollNo,[Name],ReaderId,FPPassword,FingerNumber,Privilege,Features,CardNumber,VerifyStyle,FaceIndex,FaceTemplate,FaceDataLength) values ('" & SqlText(m_TFTEnrollNumber) & "','" & SqlText(m_Name) & "'," & m_ReaderId & ",'" & SqlText(m_Password) & "','" & m_FingerNo & "'," & m_Privilege & ",'" & SqlText(m_Tmpdata) & "','" & SqlText(m_CardNumber) & "',132,50,'" & SqlText(m_TFTTmpdata) & "'," & m_FaceTmpLength & ")"
                            End If

                            m_Return = DBObj.SetData(m_sql)
                        End If
                    End If
' Target of the skips above; every slot passes through the increment.
LoopForward:
                    m_FingerNo = m_FingerNo + 1
                Loop Until m_FingerNo = 10
            End While

            vRet = AZKEM.EnableDevice(m_ReaderNo, 1)
        Catch ex As Exception
            AZKEM.EnableDevice(m_ReaderNo, 1)
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Copies every user on the reader into FingerPrintTemplates, together with face data and
    ''' photos. A user with a face template gets its photo downloaded. Then, for verify styles 144,
    ''' 147 or 128, that user gets one row per enrolled finger carrying the face; if no finger is
    ''' found, or for any other style, a single finger-0 row with empty Features carries the face
    ''' and card. A user without a face gets only finger rows, with FaceDataLength 0. The reader is
    ''' enabled again on every way out.
    ''' </summary>
    Sub DownloadUsers_Face(ByVal m_ReaderId As Integer, ByVal m_ReaderNo As Integer, ByVal m_VerifyStyle As Integer)
        Dim LineItem As System.Windows.Forms.ListViewItem
        Try
            ' Folder the photos are downloaded into.
            m_Photopath = ConfigurationManager.AppSettings("Photopath")
            vRet = AZKEM.EnableDevice(m_ReaderNo, 0)
            vRet = AZKEM.ReadAllUserID(m_ReaderNo)
            vRet = AZKEM.ReadAllTemplate(m_ReaderNo)
            Dim dt As DataTable
            If vRet = False Then
                AZKEM.EnableDevice(m_ReaderNo, 1)
                MsgBox("Check connectivity", MsgBoxStyle.Critical)
                Exit Sub
            End If
            LineItem = New System.Windows.Forms.ListViewItem
            g_ReaderCount = 0
            m_TFT = AZKEM.IsTFTMachine(m_ReaderNo)
            While AZKEM.SSR_GetAllUserInfo(m_ReaderNo, m_TFTEnrollNumber, m_Name, m_Password, m_Privilege, m_Enabled)
                System.Windows.Forms.Application.DoEvents()
                If m_TFTEnrollNumber = "" Then
                    Continue While
                End If
                g_ReaderCount = g_ReaderCount + 1
                vRet = AZKEM.GetSysOption(m_ReaderNo, "~ZKFPVersion", m_Value)
                vRet = AZKEM.GetFirmwareVersion(m_ReaderNo, m_Version)
                ' Face template index 50 fills m_TFTTmpdata and m_FaceTmpLength; whether the call
                ' succeeds picks the branch for this user.
                vRet = AZKEM.GetUserFaceStr(m_ReaderNo, m_TFTEnrollNumber, 50, m_TFTTmpdata, m_FaceTmpLength)
                If vRet Then
                    ' The photo is saved as the enrollment number plus .jpg. Its result is
                    ' overwritten by the next call, so a missing photo does not stop the rows.
                    vRet = AZKEM.DownloadUserPhoto(m_ReaderNo, (m_TFTEnrollNumber & ".jpg"), m_Photopath)

                    ' Reset per user, so one user's fingers do not suppress the next user's
                    ' finger-0 row.
                    m_FingerExists = False


                    ' With these three verify styles the face is stored on each finger row; any
                    ' other style falls through to FingerNotAvailable and stores a single finger-0
                    ' row.
                    If m_VerifyStyle = 144 Or m_VerifyStyle = 147 Or m_VerifyStyle = 128 Then
                        m_FingerNo = 0
                        Do
                            vRet = AZKEM.GetUserTmpExStr(m_ReaderNo, m_TFTEnrollNumber, m_FingerNo, 1, m_Tmpdata, m_TmpLength)
                            If vRet Then
                                m_FingerExists = True
                                vRet = AZKEM.GetStrCardNumber(m_CardNumber)
                                m_sql = "Select enrollNo from FingerPrintTemplates where enrollNo='" & SqlText(m_TFTEnrollNumber) & "' and FingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                                dt = DBObj.GetDataTable(m_sql)
                                If dt.Rows.Count Then
                                    m_sql = "Update FingerPrintTemplates set [name]='" & SqlText(m_Name) & "',FPPassword='" & SqlText(m_Password) & "',Privilege=" & m_Privilege & ",Features='" & SqlText(m_Tmpdata) & "',CardNumber='" & SqlText(m_CardNumber) & "',VerifyStyle=" & m_VerifyStyle & ",Faceindex=50,FaceTemplate='" & SqlText(m_TFTTmpdata) & "',FaceDataLength=" & m_FaceTmpLength & " where EnrollNo='" & SqlText(m_TFTEnrollNumber) & "' and fingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                                Else
                                    m_sql = "insert into FingerPrintTemplates(EnrollNo,[Name],ReaderId,FPPassword,FingerNumber,Privilege,Features,CardNumber,VerifyStyle,FaceIndex,FaceTemplate,FaceDataLength) values ('" & SqlText(m_TFTEnrollNumber) & "','" & SqlText(m_Name) & "'," & m_ReaderId & ",'" & SqlText(m_Password) & "'," & m_FingerNo & " ," & m_Privilege & ",'" & SqlText(m_Tmpdata) & "','" & SqlText(m_CardNumber) & "'," & m_VerifyStyle & ",50,'" & SqlText(m_TFTTmpdata) & "'," & m_FaceTmpLength & ")"
                                End If

                                m_Return = DBObj.SetData(m_sql)
                            ElseIf m_FingerNo <> 9 Then
                                GoTo LoopForward2
                            Else
                                ' Slot 9 empty with a card: a finger-9 row is written with the
                                ' argument's verify style, not 132 as in the fingerprint
                                ' downloads. This does not set m_FingerExists, so a card-only user
                                ' also gets the finger-0 row.
                                vRet = AZKEM.GetStrCardNumber(m_CardNumber)
                                If m_CardNumber <> "" And m_CardNumber <> "0" Then
                                    m_sql = "Select enrollNo from FingerPrintTemplates where enrollNo='" & SqlText(m_TFTEnrollNumber) & "' and FingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                                    dt = DBObj.GetDataTable(m_sql)
                                    If dt.Rows.Count Then
                                        m_sql = "Update FingerPrintTemplates set [name]='" & SqlText(m_Name) & "',FPPassword='" & SqlText(m_Password) & "',Privilege=" & m_Privilege & ",Features='" & SqlText(m_Tmpdata) & "',CardNumber='" & SqlText(m_CardNumber) & "',VerifyStyle=" & m_VerifyStyle & ",Faceindex=50,FaceTemplate='" & SqlText(m_TFTTmpdata) & "',FaceDataLength=" & m_FaceTmpLength & " where EnrollNo='" & SqlText(m_TFTEnrollNumber) & "' and fingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                                    Else
                                        m_sql = "insert into FingerPrintTemplates(EnrollNo,[Name],ReaderId,FPPassword,FingerNumber,Privilege,Features,CardNumber,VerifyStyle,FaceIndex,FaceTemplate,FaceDataLength) values ('" & SqlText(m_TFTEnrollNumber) & "','" & SqlText(m_Name) & "'," & m_ReaderId & ",'" & SqlText(m_Password) & "','" & m_FingerNo & "'," & m_Privilege & ",'" & SqlText(m_Tmpdata) & "','" & SqlText(m_CardNumber) & "'," & m_VerifyStyle & ",50,'" & SqlText(m_TFTTmpdata) & "'," & m_FaceTmpLength & ")"
                                    End If

                                    m_Return = DBObj.SetData(m_sql)
                                End If
                            End If
LoopForward2:
                            m_FingerNo = m_FingerNo + 1
                        Loop Until m_FingerNo = 10
                        ' Any finger found ends this user here; otherwise execution goes on to the
                        ' finger-0 row.
                        If m_FingerExists = False Then
                            GoTo FingerNotAvailable
                        Else
                            Continue While
                        End If
                    End If
' Reached by GoTo when no slot had a template, or by falling through for other verify styles.
FingerNotAvailable:
                    ' Finger 0 with empty Features: the row exists to hold the face template and
                    ' the card.
                    m_FingerNo = 0 : m_Tmpdata = ""
                    vRet = AZKEM.GetStrCardNumber(m_CardNumber)
                    m_sql = "Select enrollNo from FingerPrintTemplates where enrollNo='" & SqlText(m_TFTEnrollNumber) & "' and FingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                    dt = DBObj.GetDataTable(m_sql)
                    If dt.Rows.Count Then
                        m_sql = "Update FingerPrintTemplates set [name]='" & SqlText(m_Name) & "',FPPassword='" & SqlText(m_Password) & "',Privilege=" & m_Privilege & ",Features='" & SqlText(m_Tmpdata) & "',CardNumber='" & SqlText(m_CardNumber) & "',VerifyStyle=" & m_VerifyStyle & ",Faceindex=50,FaceTemplate='" & SqlText(m_TFTTmpdata) & "',FaceDataLength=" & m_FaceTmpLength & " where EnrollNo='" & SqlText(m_TFTEnrollNumber) & "' and fingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                    Else
                        m_sql = "insert into FingerPrintTemplates(EnrollNo,[Name],ReaderId,FPPassword,FingerNumber,Privilege,Features,CardNumber,VerifyStyle,FaceIndex,FaceTemplate,FaceDataLength) values ('" & SqlText(m_TFTEnrollNumber) & "','" & SqlText(m_Name) & "'," & m_ReaderId & ",'" & SqlText(m_Password) & "'," & m_FingerNo & " ," & m_Privilege & ",'" & SqlText(m_Tmpdata) & "','" & SqlText(m_CardNumber) & "'," & m_VerifyStyle & ",50,'" & SqlText(m_TFTTmpdata) & "'," & m_FaceTmpLength & ")"
                    End If

                    m_Return = DBObj.SetData(m_sql)
                Else
                    ' No face on the reader: m_FaceTmpLength 0 is written as FaceDataLength, and
                    ' the statements below do not name FaceIndex or FaceTemplate.
                    m_FingerExists = False
                    m_FaceTmpLength = 0
                    m_FingerNo = 0
                    Do
                        vRet = AZKEM.GetUserTmpExStr(m_ReaderNo, m_TFTEnrollNumber, m_FingerNo, 1, m_Tmpdata, m_TmpLength)
                        If vRet Then
                            m_FingerExists = True
                            vRet = AZKEM.GetStrCardNumber(m_CardNumber)
                            m_sql = "Select enrollNo from FingerPrintTemplates where enrollNo='" & SqlText(m_TFTEnrollNumber) & "' and FingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                            dt = DBObj.GetDataTable(m_sql)
                            If dt.Rows.Count Then
                                m_sql = "Update FingerPrintTemplates set [name]='" & SqlText(m_Name) & "',FPPassword='" & SqlText(m_Password) & "',Privilege=" & m_Privilege & ",Features='" & SqlText(m_Tmpdata) & "',CardNumber='" & SqlText(m_CardNumber) & "',VerifyStyle=" & m_VerifyStyle & ",FaceDataLength=" & m_FaceTmpLength & "" & _
                                            "where EnrollNo='" & SqlText(m_TFTEnrollNumber) & "' and fingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                            Else
                                m_sql = "insert into FingerPrintTemplates(EnrollNo,[Name],ReaderId,FPPassword,FingerNumber,Privilege,Features,CardNumber,VerifyStyle,FaceDataLength) values ('" & SqlText(m_TFTEnrollNumber) & "','" & SqlText(m_Name) & "'," & m_ReaderId & ",'" & SqlText(m_Password) & "'," & m_FingerNo & " ," & m_Privilege & ",'" & SqlText(m_Tmpdata) & "','" & SqlText(m_CardNumber) & "'," & m_VerifyStyle & "," & m_FaceTmpLength & ")"
                            End If

                            m_Return = DBObj.SetData(m_sql)
                        ElseIf m_FingerNo <> 9 Then
                            GoTo LoopForward3
                        Else
                            ' As in the face branch, a finger-9 row is written only for a card
                            ' other than empty or 0; with no template and no card the user gets no
                            ' row at all.
                            vRet = AZKEM.GetStrCardNumber(m_CardNumber)
                            If m_CardNumber <> "" And m_CardNumber <> "0" Then
                                m_sql = "Select enrollNo from FingerPrintTemplates where enrollNo='" & SqlText(m_TFTEnrollNumber) & "' and FingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                                dt = DBObj.GetDataTable(m_sql)
                                If dt.Rows.Count Then
                                    m_sql = "Update FingerPrintTemplates set [name]='" & SqlText(m_Name) & "',FPPassword='" & SqlText(m_Password) & "',Privilege=" & m_Privilege & ",Features='" & SqlText(m_Tmpdata) & "',CardNumber='" & SqlText(m_CardNumber) & "',VerifyStyle=" & m_VerifyStyle & ",Facedatalength=" & m_FaceTmpLength & "" & _
                                            "where EnrollNo='" & SqlText(m_TFTEnrollNumber) & "' and fingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                                Else
                                    m_sql = "insert into FingerPrintTemplates(EnrollNo,[Name],ReaderId,FPPassword,FingerNumber,Privilege,Features,CardNumber,VerifyStyle,FaceDataLength) values ('" & SqlText(m_TFTEnrollNumber) & "','" & SqlText(m_Name) & "'," & m_ReaderId & ",'" & SqlText(m_Password) & "','" & m_FingerNo & "'," & m_Privilege & ",'" & SqlText(m_Tmpdata) & "','" & SqlText(m_CardNumber) & "'," & m_VerifyStyle & "," & m_FaceTmpLength & ")"
                                End If

                                m_Return = DBObj.SetData(m_sql)
                            End If
                        End If
LoopForward3:
                        m_FingerNo = m_FingerNo + 1
                    Loop Until m_FingerNo = 10
                End If
            End While
            vRet = AZKEM.EnableDevice(m_ReaderNo, 1)
        Catch ex As Exception
            AZKEM.EnableDevice(m_ReaderNo, 1)
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Writes one user to the reader: the user record and verify style, then one fingerprint
    ''' template and, on TFT readers, a face template and photo. The reader is disabled first.
    ''' RefreshData runs before the reader is enabled again, while the catch path enables it without
    ''' RefreshData. SDK results are stored in vRet but do not stop later steps.
    ''' </summary>
    Sub Upload_Users(ByVal m_ReaderNo As Integer, ByVal m_EnrollNumber As String, ByVal m_Name As String, ByVal m_FingerNo As Long, ByVal m_Privilege As Long, ByVal m_tmpdata As String, ByVal m_password As Long, ByVal m_CardNumber As String, ByVal m_GroupNumber As Long, ByVal m_RFID As Boolean, ByVal m_VerifyStyle As Integer, ByVal m_FaceTemplate As String, ByVal m_FaceDataLength As Integer)
        Try

            m_Photopath = ConfigurationManager.AppSettings("Photopath")
            AZKEM.EnableDevice(m_ReaderNo, 0)
            ' The ~ZKFPVersion option lands in m_Value and the firmware text in m_Version; the TFT
            ' branch below uses both to choose the template call.
            vRet = AZKEM.GetSysOption(m_ReaderNo, "~ZKFPVersion", m_Value)
            vRet = AZKEM.GetFirmwareVersion(m_ReaderNo, m_Version)
            m_TFT = AZKEM.IsTFTMachine(m_ReaderNo)
            ' Card number and group are set on the SDK object before the user record is written.
            ' The SDK keeps the last card set, so an empty card is set as "0" (no card); a group
            ' of 0 makes no call.
            If m_CardNumber <> "" Then
                vRet = AZKEM.SetStrCardNumber(m_CardNumber)
            Else
                vRet = AZKEM.SetStrCardNumber("0")
            End If
            If m_GroupNumber <> 0 Then
                AZKEM.AccGroup = m_GroupNumber
            End If


            ' Text copy of the enrollment number, used by the SSR_ and template calls.
            m_TFTEnrollNumber = m_EnrollNumber

            If m_TFT = False Then
                ' Non-TFT path: the numeric password and m_Privilege go into the user record. The
                ' template is written only when there is one and m_RFID is False; if
                ' SetEnrollDataStr refuses it, SetUserTmpExStr is tried with the same finger.
                vRet = AZKEM.SetUserInfo(m_ReaderNo, m_EnrollNumber, m_Name, m_password, m_Privilege, True)
                vRet = AZKEM.SetUserInfoEx(m_ReaderNo, m_EnrollNumber, m_VerifyStyle, 0)
                If m_tmpdata <> "" And m_RFID = False Then
                    vRet = AZKEM.SetEnrollDataStr(m_ReaderNo, m_EnrollNumber, m_ReaderNo, m_FingerNo, m_Privilege, m_tmpdata, m_password)
                    If vRet = False Then
                        vRet = AZKEM.SetUserTmpExStr(m_ReaderNo, m_TFTEnrollNumber, m_FingerNo, 1, m_tmpdata)
                    End If
                End If
            ElseIf m_TFT = True Then
                ' The TFT user record gets an empty password, because m_password is passed only on
                ' the non-TFT path. m_RFID is not consulted here.
                vRet = AZKEM.SSR_SetUserInfo(m_ReaderNo, m_TFTEnrollNumber, m_Name, "", m_Privilege, True)
                vRet = AZKEM.SetUserInfoEx(m_ReaderNo, m_EnrollNumber, m_VerifyStyle, 0)
                ' m_Version holds the reader's firmware string read above. Characters 5 to 8 are
                ' taken as a number, so a string whose characters 5 to 8 read 6.60 yields 6.6.
                m_Version = Mid(m_Version, 5, 4)
                m_Version = Val(m_Version)
                If Not m_tmpdata = "" Then
                    ' m_Value holds the ~ZKFPVersion option: 9 and 10 choose the call, and any
                    ' other value uploads no template.
                    If m_Value = "9" Then
                        ' m_Version holds the text of a number and is compared numerically.
                        ' Version 6.6, or an unreadable version for which Val gives 0, takes
                        ' SSR_SetUserTmpStr, while 6.7 takes SetUserTmpExStr.
                        If m_Version <= 6.6 Then
                            vRet = AZKEM.SSR_SetUserTmpStr(m_ReaderNo, m_TFTEnrollNumber, m_FingerNo, m_tmpdata)
                            If vRet = False Then
                                ' A failed write is tried once more with the same arguments.
                                vRet = AZKEM.SSR_SetUserTmpStr(m_ReaderNo, (m_TFTEnrollNumber), m_FingerNo, m_tmpdata)
                            End If
                        ElseIf m_Version > 6.6 Then
                            vRet = AZKEM.SetUserTmpExStr(m_ReaderNo, m_TFTEnrollNumber, m_FingerNo, 1, m_tmpdata)
                        End If
                    ElseIf m_Value = "10" Then
                        vRet = AZKEM.SetUserTmpExStr(m_ReaderNo, m_TFTEnrollNumber, m_FingerNo, 1, m_tmpdata)
                    End If
                End If

                ' Joining with empty strings turns Nothing into an empty string, so a null face
                ' template counts as none.
                If "" & m_FaceTemplate & "" <> "" Then
                    vRet = AZKEM.SetUserFaceStr(m_ReaderNo, (m_TFTEnrollNumber), 50, (m_FaceTemplate), m_FaceDataLength)
                    ' Uploads Photopath joined with the enrollment number and .jpg, the same name
                    ' the face downloads save under.
                    vRet = AZKEM.UploadUserPhoto(m_ReaderNo, (m_Photopath & m_TFTEnrollNumber & ".jpg"))
                End If

            End If
            ' RefreshData runs before the reader is enabled again.
            AZKEM.RefreshData(m_ReaderNo)
            AZKEM.EnableDevice(m_ReaderNo, 1)
        Catch ex As Exception
            AZKEM.EnableDevice(m_ReaderNo, 1)
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Removes a user from the reader and, if m_DBDelete is set, one of its rows from
    ''' FingerPrintTemplates. The reader calls receive no finger number, while the table delete
    ''' removes only the row whose FingerNumber equals m_FingerNo, so other rows for the same user
    ''' stay.
    ''' </summary>
    Sub Delete_Users(ByVal m_ReaderId As Integer, ByVal m_ReaderNo As Integer, ByVal m_EnrollNumber As Integer, ByVal m_DBDelete As Boolean, ByVal m_FingerNo As Integer)
        Try
            m_TFT = AZKEM.IsTFTMachine(m_ReaderNo)
            AZKEM.EnableDevice(m_ReaderNo, 0)
            If m_TFT = False Then
                ' Non-TFT readers take the number with 12 as the last argument. TFT readers take
                ' it as text with 12, and their face at index 50 is deleted too.
                vRet = AZKEM.DeleteEnrollData(m_ReaderNo, m_EnrollNumber, m_ReaderNo, 12)
            ElseIf m_TFT = True Then
                m_TFTEnrollNumber = m_EnrollNumber
                vRet = AZKEM.SSR_DeleteEnrollDataExt(m_ReaderNo, m_TFTEnrollNumber, 12)
                vRet = AZKEM.DelUserFace(m_ReaderNo, m_TFTEnrollNumber, 50)
            End If
            AZKEM.RefreshData(m_ReaderNo)
            AZKEM.EnableDevice(m_ReaderNo, 1)
            If m_DBDelete = True Then
                ' EnrollNo is matched as the Integer's text, so 42 becomes '42'. No vRet is
                ' tested, so the row goes even if the reader calls failed.
                m_sql = "Delete from FingerprintTemplates where EnrollNo='" & m_EnrollNumber & "' and ReaderId=" & m_ReaderId & " and FingerNumber=" & m_FingerNo & ""

                m_Return = DBObj.SetData(m_sql)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the enabled flag of one user on the connected reader; True when the reader took it.
    ''' </summary>
    Function EnableUser(ByVal m_ReaderNo As Integer, ByVal m_EnrollNo As String, ByVal m_Enable As Boolean) As Boolean
        EnableUser = AZKEM.SSR_EnableUser(m_ReaderNo, m_EnrollNo, m_Enable)
        ' RefreshData runs whether or not the reader accepted the change.
        AZKEM.RefreshData(m_ReaderNo)
    End Function
    ''' <summary>
    ''' Clears the reader's administrators and, if asked, deletes this reader's FingerPrintTemplates
    ''' rows with Privilege 2. The table delete does not depend on the reader call's result, and any
    ''' exception ends the method without a message.
    ''' </summary>
    Sub DeleteAdmin_Users(ByVal m_ReaderId As Integer, ByVal m_ReaderNo As Integer, ByVal m_DBDelete As Boolean)
        Try

            vRet = AZKEM.ClearAdministrators(m_ReaderNo)

            If m_DBDelete = True Then
                m_sql = "Delete from FingerprintTemplates where ReaderId=" & m_ReaderId & " and Privilege=2"

                m_Return = DBObj.SetData(m_sql)
            End If


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clears the reader's data with ClearKeeperData and, if asked, deletes only this reader's rows
    ''' with Privilege 0, so rows with other privileges stay in the table. Exceptions end the method
    ''' without a message.
    ''' </summary>
    Sub DeleteAll_Users(ByVal m_ReaderId As Integer, ByVal m_ReaderNo As Integer, ByVal m_DBDelete As Boolean)
        Try
            vRet = AZKEM.ClearKeeperData(m_ReaderNo)
            If m_DBDelete = True Then
                m_sql = "Delete from FingerprintTemplates where ReaderId=" & m_ReaderId & " and Privilege=0"
                m_Return = DBObj.SetData(m_sql)
            End If

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Single-user form of DownloadUsers_Face: looks up m_EnrollNo with SSR_GetUserInfo and writes
    ''' that user's rows by the same rules. If the user is not found, nothing is written. Every
    ''' normal path ends at EnableReader.
    ''' </summary>
    Sub DownloadSingleUser_Face(ByVal m_ReaderId As Integer, ByVal m_ReaderNo As Integer, ByVal m_EnrollNo As String, ByVal m_VerifyStyle As Integer)
        Dim LineItem As System.Windows.Forms.ListViewItem
        Try
            m_Photopath = ConfigurationManager.AppSettings("Photopath")
            vRet = AZKEM.EnableDevice(m_ReaderNo, 0)
            vRet = AZKEM.ReadAllUserID(m_ReaderNo)
            vRet = AZKEM.ReadAllTemplate(m_ReaderNo)
            Dim dt As DataTable

            ' A failed read jumps to EnableReader, so the reader is enabled again just as in
            ' DownloadUsers_Face.
            If vRet = False Then
                MsgBox("Check connectivity", MsgBoxStyle.Critical)
                GoTo EnableReader
            End If
            LineItem = New System.Windows.Forms.ListViewItem
            g_ReaderCount = 0
            m_TFT = AZKEM.IsTFTMachine(m_ReaderNo)

            m_TFTEnrollNumber = m_EnrollNo

            If AZKEM.SSR_GetUserInfo(m_ReaderNo, m_TFTEnrollNumber, m_Name, m_Password, m_Privilege, m_Enabled) Then
                System.Windows.Forms.Application.DoEvents()
                If m_TFTEnrollNumber = "" Then
                    GoTo EnableReader
                End If
                ' Stored in m_VerifyStyleR only; the rows use the m_VerifyStyle argument.
                vRet = AZKEM.GetUserInfoEx(m_ReaderNo, m_TFTEnrollNumber, m_VerifyStyleR, m_Reserved)
                g_ReaderCount = g_ReaderCount + 1

                vRet = AZKEM.GetSysOption(m_ReaderNo, "~ZKFPVersion", m_Value)
                vRet = AZKEM.GetFirmwareVersion(m_ReaderNo, m_Version)
                vRet = AZKEM.GetUserFaceStr(m_ReaderNo, m_TFTEnrollNumber, 50, m_TFTTmpdata, m_FaceTmpLength)
                If vRet Then
                    vRet = AZKEM.DownloadUserPhoto(m_ReaderNo, (m_TFTEnrollNumber & ".jpg"), m_Photopath)

                    m_FingerExists = False


                    If m_VerifyStyle = 144 Or m_VerifyStyle = 147 Or m_VerifyStyle = 128 Then
                        m_FingerNo = 0
                        Do
                            vRet = AZKEM.GetUserTmpExStr(m_ReaderNo, m_TFTEnrollNumber, m_FingerNo, 1, m_Tmpdata, m_TmpLength)
                            If vRet Then
                                m_FingerExists = True
                                vRet = AZKEM.GetStrCardNumber(m_CardNumber)
                                m_sql = "Select enrollNo from FingerPrintTemplates where enrollNo='" & SqlText(m_TFTEnrollNumber) & "' and FingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                                dt = DBObj.GetDataTable(m_sql)
                                If dt.Rows.Count Then
                                    m_sql = "Update FingerPrintTemplates set [name]='" & SqlText(m_Name) & "',FPPassword='" & SqlText(m_Password) & "',Privilege=" & m_Privilege & ",Features='" & SqlText(m_Tmpdata) & "',CardNumber='" & SqlText(m_CardNumber) & "',VerifyStyle=" & m_VerifyStyle & ",Faceindex=50,FaceTemplate='" & SqlText(m_TFTTmpdata) & "',FaceDataLength=" & m_FaceTmpLength & " where EnrollNo='" & SqlText(m_TFTEnrollNumber) & "' and fingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                                Else
                                    m_sql = "insert into FingerPrintTemplates(EnrollNo,[Name],ReaderId,FPPassword,FingerNumber,Privilege,Features,CardNumber,VerifyStyle,FaceIndex,FaceTemplate,FaceDataLength) values ('" & SqlText(m_TFTEnrollNumber) & "','" & SqlText(m_Name) & "'," & m_ReaderId & ",'" & SqlText(m_Password) & "'," & m_FingerNo & " ," & m_Privilege & ",'" & SqlText(m_Tmpdata) & "','" & SqlText(m_CardNumber) & "'," & m_VerifyStyle & ",50,'" & SqlText(m_TFTTmpdata) & "'," & m_FaceTmpLength & ")"
                                End If

                                m_Return = DBObj.SetData(m_sql)
                            ElseIf m_FingerNo <> 9 Then
                                GoTo LoopForward2
                            Else
                                vRet = AZKEM.GetStrCardNumber(m_CardNumber)
                                If m_CardNumber <> "" And m_CardNumber <> "0" Then
                                    m_sql = "Select enrollNo from FingerPrintTemplates where enrollNo='" & SqlText(m_TFTEnrollNumber) & "' and FingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                                    dt = DBObj.GetDataTable(m_sql)
                                    If dt.Rows.Count Then
                                        m_sql = "Update FingerPrintTemplates set [name]='" & SqlText(m_Name) & "',FPPassword='" & SqlText(m_Password) & "',Privilege=" & m_Privilege & ",Features='" & SqlText(m_Tmpdata) & "',CardNumber='" & SqlText(m_CardNumber) & "',VerifyStyle=" & m_VerifyStyle & ",Faceindex=50,FaceTemplate='" & SqlText(m_TFTTmpdata) & "',FaceDataLength=" & m_FaceTmpLength & " where EnrollNo='" & SqlText(m_TFTEnrollNumber) & "' and fingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                                    Else
                                        m_sql = "insert into FingerPrintTemplates(EnrollNo,[Name],ReaderId,FPPassword,FingerNumber,Privilege,Features,CardNumber,VerifyStyle,FaceIndex,FaceTemplate,FaceDataLength) values ('" & SqlText(m_TFTEnrollNumber) & "','" & SqlText(m_Name) & "'," & m_ReaderId & ",'" & SqlText(m_Password) & "','" & m_FingerNo & "'," & m_Privilege & ",'" & SqlText(m_Tmpdata) & "','" & SqlText(m_CardNumber) & "'," & m_VerifyStyle & ",50,'" & SqlText(m_TFTTmpdata) & "'," & m_FaceTmpLength & ")"
                                    End If

                                    m_Return = DBObj.SetData(m_sql)
                                End If
                            End If
LoopForward2:
                            m_FingerNo = m_FingerNo + 1
                        Loop Until m_FingerNo = 10
                        If m_FingerExists = False Then
                            GoTo FingerNotAvailable
                        Else
                            ' Finger rows were written, so the finger-0 row is skipped and the
                            ' method goes straight to enabling the reader.
                            GoTo EnableReader
                        End If
                    End If
FingerNotAvailable:
                    m_FingerNo = 0 : m_Tmpdata = ""
                    vRet = AZKEM.GetStrCardNumber(m_CardNumber)
                    m_sql = "Select enrollNo from FingerPrintTemplates where enrollNo='" & SqlText(m_TFTEnrollNumber) & "' and FingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                    dt = DBObj.GetDataTable(m_sql)
                    If dt.Rows.Count Then
                        m_sql = "Update FingerPrintTemplates set [name]='" & SqlText(m_Name) & "',FPPassword='" & SqlText(m_Password) & "',Privilege=" & m_Privilege & ",Features='" & SqlText(m_Tmpdata) & "',CardNumber='" & SqlText(m_CardNumber) & "',VerifyStyle=" & m_VerifyStyle & ",Faceindex=50,FaceTemplate='" & SqlText(m_TFTTmpdata) & "',FaceDataLength=" & m_FaceTmpLength & " where EnrollNo='" & SqlText(m_TFTEnrollNumber) & "' and fingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                    Else
                        m_sql = "insert into FingerPrintTemplates(EnrollNo,[Name],ReaderId,FPPassword,FingerNumber,Privilege,Features,CardNumber,VerifyStyle,FaceIndex,FaceTemplate,FaceDataLength) values ('" & SqlText(m_TFTEnrollNumber) & "','" & SqlText(m_Name) & "'," & m_ReaderId & ",'" & SqlText(m_Password) & "'," & m_FingerNo & " ," & m_Privilege & ",'" & SqlText(m_Tmpdata) & "','" & SqlText(m_CardNumber) & "'," & m_VerifyStyle & ",50,'" & SqlText(m_TFTTmpdata) & "'," & m_FaceTmpLength & ")"
                    End If

                    m_Return = DBObj.SetData(m_sql)

                Else
                    ' No face on the reader: the statements below leave out FaceIndex and
                    ' FaceTemplate and write m_FaceTmpLength as FaceDataLength.
                    m_FingerExists = False
                    m_FingerNo = 0
                    Do
                        vRet = AZKEM.GetUserTmpExStr(m_ReaderNo, m_TFTEnrollNumber, m_FingerNo, 1, m_Tmpdata, m_TmpLength)
                        If vRet Then
                            m_FingerExists = True
                            vRet = AZKEM.GetStrCardNumber(m_CardNumber)
                            m_sql = "Select enrollNo from FingerPrintTemplates where enrollNo='" & SqlText(m_TFTEnrollNumber) & "' and FingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                            dt = DBObj.GetDataTable(m_sql)
                            If dt.Rows.Count Then
                                m_sql = "Update FingerPrintTemplates set [name]='" & SqlText(m_Name) & "',FPPassword='" & SqlText(m_Password) & "',Privilege=" & m_Privilege & ",Features='" & SqlText(m_Tmpdata) & "',CardNumber='" & SqlText(m_CardNumber) & "',VerifyStyle=" & m_VerifyStyle & ",FaceDataLength=" & m_FaceTmpLength & "" & _
                                            "where EnrollNo='" & SqlText(m_TFTEnrollNumber) & "' and fingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                            Else
                                m_sql = "insert into FingerPrintTemplates(EnrollNo,[Name],ReaderId,FPPassword,FingerNumber,Privilege,Features,CardNumber,VerifyStyle,FaceDataLength) values ('" & SqlText(m_TFTEnrollNumber) & "','" & SqlText(m_Name) & "'," & m_ReaderId & ",'" & SqlText(m_Password) & "'," & m_FingerNo & " ," & m_Privilege & ",'" & SqlText(m_Tmpdata) & "','" & SqlText(m_CardNumber) & "'," & m_VerifyStyle & "," & m_FaceTmpLength & ")"
                            End If

                            m_Return = DBObj.SetData(m_sql)
                        ElseIf m_FingerNo <> 9 Then
                            GoTo LoopForward5
                        Else
                            vRet = AZKEM.GetStrCardNumber(m_CardNumber)
                            ' Zeroed before the finger-9 card row is built.
                            m_FaceTmpLength = 0
                            If m_CardNumber <> "" And m_CardNumber <> "0" Then
                                m_sql = "Select enrollNo from FingerPrintTemplates where enrollNo='" & SqlText(m_TFTEnrollNumber) & "' and FingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                                dt = DBObj.GetDataTable(m_sql)
                                If dt.Rows.Count Then
                                    m_sql = "Update FingerPrintTemplates set [name]='" & SqlText(m_Name) & "',FPPassword='" & SqlText(m_Password) & "',Privilege=" & m_Privilege & ",Features='" & SqlText(m_Tmpdata) & "',CardNumber='" & SqlText(m_CardNumber) & "',VerifyStyle=" & m_VerifyStyle & ",FaceDataLength=" & m_FaceTmpLength & "" & _
                                            "where EnrollNo='" & SqlText(m_TFTEnrollNumber) & "' and fingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""

                                Else
                                    m_sql = "insert into FingerPrintTemplates(EnrollNo,[Name],ReaderId,FPPassword,FingerNumber,Privilege,Features,CardNumber,VerifyStyle,FaceDataLength) values ('" & SqlText(m_TFTEnrollNumber) & "','" & SqlText(m_Name) & "'," & m_ReaderId & ",'" & SqlText(m_Password) & "','" & m_FingerNo & "'," & m_Privilege & ",'" & SqlText(m_Tmpdata) & "','" & SqlText(m_CardNumber) & "'," & m_VerifyStyle & "," & m_FaceTmpLength & ")"
                                End If

                                m_Return = DBObj.SetData(m_sql)
                            End If
                        End If
LoopForward5:
                        m_FingerNo = m_FingerNo + 1
                    Loop Until m_FingerNo = 10
                End If
            End If

' The early exits and the normal end all arrive here, so the reader is enabled again.
EnableReader:
            vRet = AZKEM.EnableDevice(m_ReaderNo, 1)
        Catch ex As Exception
            AZKEM.EnableDevice(m_ReaderNo, 1)
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Single-user form of DownloadUsers_FP. The user named by m_EnrollNo gets one row per enrolled
    ''' finger slot and, if slot 9 is empty and the user has a card, a finger-9 row with VerifyStyle
    ''' 132. Nothing is written when the user is not found, and every path ends by enabling the
    ''' reader.
    ''' </summary>
    Sub DownloadSingleUser_FP(ByVal m_ReaderId As Integer, ByVal m_ReaderNo As Integer, ByVal m_EnrollNo As String, ByVal m_VerifyStyle As Integer)
        Dim LineItem As System.Windows.Forms.ListViewItem

        Try
            vRet = AZKEM.EnableDevice(m_ReaderNo, 0)
            vRet = AZKEM.ReadAllUserID(m_ReaderNo)
            vRet = AZKEM.ReadAllTemplate(m_ReaderNo)
            Dim dt As DataTable
            If vRet = False Then
                MsgBox("Check connectivity", MsgBoxStyle.Critical)
                GoTo EnableReader
            End If
            LineItem = New System.Windows.Forms.ListViewItem
            g_ReaderCount = 0
            m_TFT = AZKEM.IsTFTMachine(m_ReaderNo)
            ' No face is read here, so none left from an earlier face download may be stored.
            m_TFTTmpdata = "" : m_FaceTmpLength = 0

            m_TFTEnrollNumber = m_EnrollNo

            ' Looks up one user instead of stepping through all of them; m_TFTEnrollNumber goes in
            ' as the number to find.
            If AZKEM.SSR_GetUserInfo(m_ReaderNo, m_TFTEnrollNumber, m_Name, m_Password, m_Privilege, m_Enabled) Then
                System.Windows.Forms.Application.DoEvents()
                If m_TFTEnrollNumber = "" Then
                    GoTo EnableReader
                End If
                g_ReaderCount = g_ReaderCount + 1


                vRet = AZKEM.GetSysOption(m_ReaderNo, "~ZKFPVersion", m_Value)
                vRet = AZKEM.GetFirmwareVersion(m_ReaderNo, m_Version)
                vRet = AZKEM.GetUserInfoEx(m_ReaderNo, m_TFTEnrollNumber, m_VerifyStyleR, m_Reserved)
                m_FingerNo = 0
                Do
                    vRet = AZKEM.GetStrCardNumber(m_CardNumber)
                    vRet = AZKEM.GetUserTmpExStr(m_ReaderNo, m_TFTEnrollNumber, m_FingerNo, 1, m_Tmpdata, m_TmpLength)
                    If vRet Then
                        m_sql = "Select enrollNo from FingerPrintTemplates where enrollNo='" & SqlText(m_TFTEnrollNumber) & "' and FingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                        dt = DBObj.GetDataTable(m_sql)
                        If dt.Rows.Count Then
                            m_sql = "Update FingerPrintTemplates set [name]='" & SqlText(m_Name) & "',FPPassword='" & SqlText(m_Password) & "',Privilege=" & m_Privilege & ",Features='" & SqlText(m_Tmpdata) & "',CardNumber='" & SqlText(m_CardNumber) & "',VerifyStyle=" & m_VerifyStyle & ",Faceindex=50,FaceTemplate='" & SqlText(m_TFTTmpdata) & "',FaceDataLength=" & m_FaceTmpLength & " where EnrollNo='" & SqlText(m_TFTEnrollNumber) & "' and fingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                        Else
                            m_sql = "insert into FingerPrintTemplates(EnrollNo,[Name],ReaderId,FPPassword,FingerNumber,Privilege,Features,CardNumber,VerifyStyle,FaceIndex,FaceTemplate,FaceDataLength) values ('" & SqlText(m_TFTEnrollNumber) & "','" & SqlText(m_Name) & "'," & m_ReaderId & ",'" & SqlText(m_Password) & "'," & m_FingerNo & " ," & m_Privilege & ",'" & SqlText(m_Tmpdata) & "','" & SqlText(m_CardNumber) & "'," & m_VerifyStyle & ",50,'" & SqlText(m_TFTTmpdata) & "'," & m_FaceTmpLength & ")"
                        End If

                        m_Return = DBObj.SetData(m_sql)
                    ElseIf m_FingerNo <> 9 Then
                        GoTo LoopForward
                    Else
                        ' Same card rule as DownloadUsers_FP: a card other than empty or 0 gives a
                        ' finger-9 row with VerifyStyle 132.
                        vRet = AZKEM.GetStrCardNumber(m_CardNumber)
                        m_FaceTmpLength = 0
                        If m_CardNumber <> "" And m_CardNumber <> "0" Then
                            m_sql = "Select enrollNo from FingerPrintTemplates where enrollNo='" & SqlText(m_TFTEnrollNumber) & "' and FingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""
                            dt = DBObj.GetDataTable(m_sql)
                            If dt.Rows.Count Then
                                m_sql = "Update FingerPrintTemplates set [name]='" & SqlText(m_Name) & "',FPPassword='" & SqlText(m_Password) & "',Privilege=" & m_Privilege & ",Features='" & SqlText(m_Tmpdata) & "',CardNumber='" & SqlText(m_CardNumber) & "',VerifyStyle=132,Faceindex=50,FaceTemplate='" & SqlText(m_TFTTmpdata) & "',FaceDataLength=" & m_FaceTmpLength & " where EnrollNo='" & SqlText(m_TFTEnrollNumber) & "' and fingerNumber=" & m_FingerNo & " and ReaderId=" & m_ReaderId & ""

                            Else
                                m_sql = "insert into FingerPrintTemplates(EnrollNo,[Name],ReaderId,FPPassword,FingerNumber,Privilege,Features,CardNumber,VerifyStyle,FaceIndex,FaceTemplate,FaceDataLength) values ('" & SqlText(m_TFTEnrollNumber) & "','" & SqlText(m_Name) & "'," & m_ReaderId & ",'" & SqlText(m_Password) & "','" & m_FingerNo & "'," & m_Privilege & ",'" & SqlText(m_Tmpdata) & "','" & SqlText(m_CardNumber) & "',132,50,'" & SqlText(m_TFTTmpdata) & "'," & m_FaceTmpLength & ")"
                            End If

                            m_Return = DBObj.SetData(m_sql)
                        End If
                    End If
LoopForward:
                    m_FingerNo = m_FingerNo + 1
                Loop Until m_FingerNo = 10
            End If
EnableReader:
            vRet = AZKEM.EnableDevice(m_ReaderNo, 1)
        Catch ex As Exception
            AZKEM.EnableDevice(m_ReaderNo, 1)
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Converts HH:mm text to minutes. The first two characters are the hours and the two after the
    ''' colon are the minutes, so 08:30 gives 8 * 60 + 30 = 510, and empty text gives 0. The hour
    ''' needs two digits: with 8:30 the first two characters are 8: and their conversion to a number
    ''' fails.
    ''' </summary>
    Function Mins(ByVal m_Hours As String) As Integer
        If m_Hours = "" Then
            Mins = 0
            Exit Function
        End If

        Mins = Mid(m_Hours, 1, 2) * 60 + Mid(m_Hours, 4, 2)
        Return Mins
    End Function

End Class
