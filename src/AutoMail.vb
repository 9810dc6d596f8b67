' Builds scheduled attendance reports as Excel workbooks and mails them, with one public routine
' per report. Each routine picks recipients in one of three ways: per location from
' MailSendingSettings rows linked to a named MessageType, per contractor from Contractor.EmailId,
' or per employee from the employee table's EMail. It then runs a stored procedure, usually named
' after the routine, passing the location, contractor or employee id as the only argument. When
' that procedure returns rows, ExportXLTablularReport reorders the columns, saves the sheet under
' the application's Mails folder and passes the file to SendMailWithAttachement, which reads the
' SMTP settings from the database and sends it. Routines read through either DBClass or
' DBClass_LAMS, so the same table names resolve in whichever database that class reaches, and
' every value pasted into SQL text first goes through SqlValue.
Imports System.IO
Imports OfficeOpenXml
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Text


''' <summary>
''' The class declares no fields. Each routine creates its own DBClass or DBClass_LAMS and
''' SystemLogs, so the routines can run in any order. What they do share is the workbook files in
''' the Mails folder, which are overwritten by title, and the global g_logString used for logging.
''' </summary>
Public Class AutoMail

    ''' <summary>
    ''' Mails the continuous-absenteeism workbook once for each location that has
    ''' MailSendingSettings rows tied to the MessageType named 'continuous absenteeism'. Locations,
    ''' settings and the report all come through DBClass. The report procedure is
    ''' Automail_ContinousAbsent_10Days_scheduler rather than one named after this routine. A
    ''' location with no matching settings, or whose procedure returns no rows, gets neither a mail
    ''' nor a file.
    ''' </summary>
    Public Sub ContinueAbsentMail()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB As New DBClass

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        ' Every location row is visited. Only Locid is read from it, so the other columns the
        ' query returns play no part here.
        sSql = "Select * from Location"
        dtkeyvalue = DB.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                ' ToString turns a NULL Locid into an empty string instead of throwing, and the
                ' later queries then filter on locid=''.
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='continuous absenteeism'"
                ' The comma join with ms.MessageTypeId=m.MessageTypeId behaves as an inner join,
                ' so only settings rows whose type name matches this exact text count. Distinct
                ' folds the To and Cc rows of one type into a single id, which means one mail per
                ' id rather than one per recipient row.
                dtMsgDay = DB.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    ' More than one id shows up only when several MessageType rows share this name
                    ' and each has settings at this location. Each id then triggers its own report
                    ' run and mail.
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Builds one row holding two ';'-joined lists, using COALESCE so there is
                        ' no leading separator. For example, To rows a@x and b@y give ToMail =
                        ' "a@x;b@y". ISNULL turns "no rows" into an empty string, never NULL. The
                        ' lists hold only this location's rows for this MessageTypeId.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        ' The two assignment SELECTs in the batch return no result set, so the
                        ' table holds just the single row of the final select.
                        Dim dtToCcMail As DataTable = DB.GetDataTable(sSql)

                        ' Because the batch always yields one row, this check passes even when no
                        ' To rows exist. In that case ToMail is '' and the empty string goes on to
                        ' the export, which still writes the file; the send step then returns
                        ' without mailing.
                        If dtToCcMail.Rows.Count > 0 Then
                            ' Assigning the cell straight to a String works because ISNULL
                            ' guarantees a string, not DBNull. Without ISNULL, an empty list would
                            ' make this line throw InvalidCastException.
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' The procedure runs only after the recipients are known, and once per
                            ' message id. Two ids at one location therefore run it twice and send
                            ' two mails.
                            sSql = "Exec Automail_ContinousAbsent_10Days_scheduler '" & SqlValue(LocationId) & "'"
                            dtReport = DB.GetDataTable(sSql)
                            ' An empty result writes no workbook and sends nothing for this
                            ' location and id.
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "EmpCode,Name,Contractor,FromDate,ToDate"
                                ' The two lists pair up by position. DisplayColumns picks and
                                ' orders the data columns, and PrintingColumns gives the header
                                ' text for the same positions, so both need the same count. Here
                                ' they match, and the headers read EMPCODE, NAME, CONTRACTOR,
                                ' FROMDATE, TODATE.
                                Dim PrintingColumns As String = "EmpCode,Name,Contractor,FromDate,ToDate"
                                ' Lowercasing does not stop the lookup, because DataView.ToTable
                                ' matches names against dtReport's columns without regard to case.
                                ' Each name must still be a column the procedure returns, or the
                                ' export fails at ToTable.
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                ' Header text keeps its case here; the export uppercases it as it
                                ' writes each cell.
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                ' The date suffix uses the dd-MMM-yyyy pattern, and the month
                                ' abbreviation follows the current culture of the running process.
                                Dim MailSubject As String = "Continuous Absenteeism " & DateTime.Now.ToString("dd-MMM-yyyy")
                                ' The message is sent with IsBodyHtml set to True, so this text is
                                ' read as HTML.
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ' The title is used as both the sheet name and the file name.
                                ' Every location therefore writes 'continuous absenteeism.xlsx' at
                                ' the same path, and each call replaces the previous file before
                                ' attaching and sending it.
                                ExportXLTablularReport(dtReport, "continuous absenteeism", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If

    End Sub

    ''' <summary>
    ''' Mails, per location, the report of employees continuously present for 7 days on a shift,
    ''' driven by settings under the MessageType 'CP7_Days_Shift' in the DBClass database.
    ''' LMS_Sch_Automail_ContinousPresent_7_Days_Shift looks up the same type name through
    ''' DBClass_LAMS, so each database's settings rows control only the routine that reads that
    ''' database.
    ''' </summary>
    Public Sub Sch_Automail_ContinousPresent_7_Days_Shift()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB As New DBClass

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        ' Locations come from the same database as the settings and the report procedure, so a
        ' location id here is matched only against that database's MailSendingSettings.
        dtkeyvalue = DB.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='CP7_Days_Shift'"
                ' Only the type name differs from ContinueAbsentMail's lookup; the join and
                ' Distinct behave the same way.
                dtMsgDay = DB.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Same recipient batch as in ContinueAbsentMail, filtered on this location
                        ' and message id. CAST to varchar(max) means the joined list is not cut
                        ' short however many addresses are set up.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            ' ISNULL in the batch ensures this is a string, possibly empty, never
                            ' DBNull.
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' The location id is passed as a quoted string literal, after SqlValue
                            ' has doubled any quote it contains.
                            sSql = "Exec Sch_Automail_ContinousPresent_7_Days_Shift '" & SqlValue(LocationId) & "'"
                            dtReport = DB.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "EmpCode,Name,Shiftcode,Contractor,FromDate,ToDate,Days"
                                ' Both lists hold seven names. The procedure's Days column is
                                ' printed under the header PRESENTDAYS, which shows that a header
                                ' need not equal its data column name, only sit at the same
                                ' position.
                                Dim PrintingColumns As String = "EmpCode,Name,Shiftcode,Contractor,FromDate,ToDate,PresentDays"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                ' The subject starts with the fixed text and ends with the run
                                ' date, so runs on different days differ only by that suffix.
                                Dim MailSubject As String = "Continous_Present_7Days_Shift " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ' This title names both the sheet and 'Employee Report for
                                ' Continous Present for 7 Days.xlsx'. The LMS routine for the same
                                ' report uses an identical title and so writes to the same path.
                                ExportXLTablularReport(dtReport, "Employee Report for Continous Present for 7 Days", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, the report of employees continuously present for 9 days, keyed by
    ''' MessageType 'CP9Days' and read entirely through DBClass. The flow matches
    ''' ContinueAbsentMail: locations, then matching message ids, then recipients, then the report
    ''' and the export.
    ''' </summary>
    Public Sub Sch_Automail_ContinousPresent_9Days()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB As New DBClass

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        dtkeyvalue = DB.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='CP9Days'"
                ' Distinct ids for 'CP9Days' at this location; none means this location is skipped
                ' for this report.
                dtMsgDay = DB.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Builds the ';'-joined To and Cc lists for this location and message id
                        ' in one round trip.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the procedure named after this routine with the location id.
                            sSql = "Exec Sch_Automail_ContinousPresent_9Days '" & SqlValue(LocationId) & "'"
                            dtReport = DB.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "EmpCode,Name,Contractor,FromDate,ToDate,Days"
                                ' Six columns; the procedure's Days appears as PRESENTDAYS. Unlike
                                ' the 7-day shift report there is no Shiftcode column.
                                Dim PrintingColumns As String = "EmpCode,Name,Contractor,FromDate,ToDate,PresentDays"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                ' The trailing underscore and space come before the date, giving
                                ' the subject text, an underscore and a space, then dd-MMM-yyyy.
                                ' LMS_Sch_Automail_ContinousPresent_9Days uses the same subject.
                                Dim MailSubject As String = "Continous_Present_9Days_ " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ' The title, and therefore the file path, is shared with
                                ' LMS_Sch_Automail_ContinousPresent_9Days.
                                ExportXLTablularReport(dtReport, "Employee Report of Continous Present for 9 Days", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, a monthly man-days summary grouped by category and contractor, keyed by
    ''' MessageType 'CCMD' in the DBClass database. Its rows are totals per category and contractor
    ''' rather than per employee, as the column list shows.
    ''' </summary>
    Public Sub Sch_Automail_Contractor_Category_ManDays()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB As New DBClass

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        dtkeyvalue = DB.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='CCMD'"
                ' Settings lookup for 'CCMD'; each distinct id found triggers one report run for
                ' this location.
                dtMsgDay = DB.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists for this location and id, same construction as in
                        ' ContinueAbsentMail.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' The location id is the only argument to the man-days procedure.
                            sSql = "Exec Sch_Automail_Contractor_Category_ManDays'" & SqlValue(LocationId) & "'"
                            dtReport = DB.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "Category,Contractor,Present_Count,Absent_Count"
                                ' Present_Count and Absent_Count from the procedure are printed
                                ' under the headers PRESENTDAYS and ABSENTDAYS; Category and
                                ' Contractor keep their names.
                                Dim PrintingColumns As String = "Category,Contractor,PresentDays,AbsentDays"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                ' The subject carries the category/contractor wording plus the run
                                ' date; the title below adds 'Report' and is used for the file
                                ' name.
                                Dim MailSubject As String = "Category_Contractor_Wise Monthly Man Days " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ExportXLTablularReport(dtReport, "Category_Contractor_Wise Monthly Man Days Report", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, the attendance entries with work hours below 7, keyed by MessageType
    ''' 'WorkhrsL7' and read through DBClass. Each returned row is one employee's day, given the
    ''' Date, Intime, Outtime and WorkHrs columns it prints.
    ''' </summary>
    Public Sub Sch_Automail_WorkHours_7_hours()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB As New DBClass

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        dtkeyvalue = DB.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='WorkhrsL7'"
                ' Settings lookup for 'WorkhrsL7' at this location.
                dtMsgDay = DB.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' One-row recipient batch for this location and message id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the under-7-hours procedure for this location.
                            sSql = "Exec Sch_Automail_WorkHours_7_hours '" & SqlValue(LocationId) & "'"
                            dtReport = DB.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "Date,Shiftcode,Empcode,Name,Department,Intime,Outtime,WorkHrs"
                                ' The first data column is the procedure's Date, but its header
                                ' reads FROMDATE. If Date comes back as a DateTime column, the
                                ' export formats column A as dd/MMM/yyyy.
                                Dim PrintingColumns As String = "FromDate,Shiftcode,Empcode,Name,Department,Intime,Outtime,WorkHrs"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                ' The subject names the under-7 threshold; the LMS routine for the
                                ' same report uses the same subject and title.
                                Dim MailSubject As String = "WokrHrs Less Than 7 " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ExportXLTablularReport(dtReport, "Employee Report for WorkHours Less Than 7", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If

    End Sub

    ''' <summary>
    ''' Mails, per location, the entries with work hours above 9 to the addresses configured under
    ''' MessageType 'OTAdmin9' in the DBClass database. The contractor routines send similar content
    ''' to each contractor's own address instead.
    ''' </summary>
    Public Sub Sch_Automail_Overtime_Admin()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB As New DBClass

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        dtkeyvalue = DB.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='OTAdmin9'"
                ' Settings lookup for 'OTAdmin9'.
                dtMsgDay = DB.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' To and Cc lists for this location and id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the admin overtime procedure for this location.
                            sSql = "Exec Sch_Automail_Overtime_Admin '" & SqlValue(LocationId) & "'"
                            dtReport = DB.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "Empcode,Name,Department,Date,Shiftcode,Intime,Outtime,WorkHrs"
                                ' The lists are identical, so the headers are the data names
                                ' uppercased. Date is the fourth column here, so a DateTime Date
                                ' gets the date format on column D.
                                Dim PrintingColumns As String = "Empcode,Name,Department,Date,Shiftcode,Intime,Outtime,WorkHrs"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                ' The same subject is used by the contractor overtime routines and
                                ' by LMS_Sch_Automail_Overtime.
                                Dim MailSubject As String = "WokrHrs Greater Than 9 " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ' This title, and so the file path, is shared with
                                ' Sch_Automail_Overtime_ToContractor and
                                ' LMS_Sch_Automail_Overtime. Each call replaces the file before
                                ' mailing it.
                                ExportXLTablularReport(dtReport, "Employee Report for WorkHours Greater Than 9", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sends each contractor its own list of entries above 9 work hours. Recipients come from
    ''' Contractor.EmailId rather than MailSendingSettings, so no MessageType settings are needed
    ''' and no Cc address is ever added. The procedure is run with the contractor id, once for each
    ''' contractor that passes the filter.
    ''' </summary>
    Public Sub Sch_Automail_Overtime_ToContractor()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB As New DBClass

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        ' The inner join keeps only contractors whose locid matches a Location row. EmailId <> ''
        ' also drops NULL addresses, because a comparison with NULL is never true.
        sSql = "Select  c.* from Location l inner join Contractor c on l.locid=c.locid where EmailId <> ''"
        dtkeyvalue = DB.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim Contid As String = dRow("Contid").ToString()
                ' This cannot be DBNull here, because the query excluded NULL EmailId. A value
                ' such as a@x;b@y is split into two To addresses when sending.
                Dim EmailId As String = dRow("EmailId")
                ' An empty Cc string makes the send step skip the Cc loop entirely.
                Dim EmailCcId As String = ""

                ' The argument is the contractor id, not a location id.
                sSql = "Exec Sch_Automail_Overtime_ToContractor '" & SqlValue(Contid) & "'"
                dtReport = DB.GetDataTable(sSql)

                ' A contractor with no qualifying entries gets no file and no mail.
                If dtReport.Rows.Count > 0 Then

                    'To print the Report form Database 
                    Dim DisplayColumns As String = "Empcode,Name,Department,Contractor,Intime,Outtime,Shiftcode,WorkHrs"
                    ' Same column set as the admin report minus Date, plus Contractor. The lists
                    ' match, so headers are the names uppercased.
                    Dim PrintingColumns As String = "Empcode,Name,Department,Contractor,Intime,Outtime,Shiftcode,WorkHrs"
                    Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                    Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                    Dim MailSubject As String = "WokrHrs Greater Than 9 " & DateTime.Now.ToString("dd-MMM-yyyy")
                    Dim MailBody As String = "Please Find the attached file for your refrence."

                    ' All contractors use the same title and therefore the same file path. Each
                    ' contractor's file is saved and mailed before the next one overwrites it.
                    ExportXLTablularReport(dtReport, "Employee Report for WorkHours Greater Than 9", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailId, EmailCcId)
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, male, female and total counts per shift, keyed by MessageType 'SWHC' in
    ''' the DBClass database.
    ''' </summary>
    Public Sub Sch_Automail_Shiftwise_HeadCount()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB As New DBClass

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        dtkeyvalue = DB.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='SWHC'"
                ' Settings lookup for 'SWHC' at this location.
                dtMsgDay = DB.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' To and Cc lists for this location and id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the head-count procedure for this location.
                            sSql = "Exec Sch_Automail_Shiftwise_HeadCount '" & SqlValue(LocationId) & "'"
                            dtReport = DB.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "Shiftcode,Male,Female,Total"
                                ' Data columns Male, Female and Total are printed as MALE_COUNT,
                                ' FEMALE_COUNT and TOTAL_COUNT. The LAMS head-count routine
                                ' expects its total column to be named Total_Count instead of
                                ' Total.
                                Dim PrintingColumns As String = "Shiftcode,Male_Count,Female_Count,Total_Count"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                ' The subject is shared with
                                ' LAMS_Sch_Automail_Shiftwise_HeadCount, and so is the title
                                ' below.
                                Dim MailSubject As String = "Shiftwise HeadCount " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ExportXLTablularReport(dtReport, "Employee Report of Shiftwise HeadCount", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, the contractors whose head count exceeded the allowed number, keyed by
    ''' MessageType 'HeadCountExceed' in the DBClass database.
    ''' </summary>
    Public Sub Sch_Automail_HeadCountExceed_Contractor()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB As New DBClass

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        dtkeyvalue = DB.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='HeadCountExceed'"
                ' Settings lookup for 'HeadCountExceed' at this location.
                dtMsgDay = DB.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists for this location and id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the head-count-exceed procedure for this location.
                            sSql = "Exec Sch_Automail_HeadCountExceed_Contractor '" & SqlValue(LocationId) & "'"
                            dtReport = DB.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "Contractor,noOfPersonsLabour,ActualheadCount,ExceedCount"
                                ' Mapping by position: noOfPersonsLabour becomes
                                ' NOOFPERSONSLABOUR, ActualheadCount becomes ARRIVAL_COUNT and
                                ' ExceedCount becomes EXCEEDED_COUNT.
                                Dim PrintingColumns As String = "Contractor,NoOfPersonsLabour,Arrival_Count,Exceeded_Count"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                ' The subject reads as an alert and carries the run date; the
                                ' title gives the file 'HeadCount Exceed Report.xlsx'.
                                Dim MailSubject As String = "HeadCount Exceed Alert " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ExportXLTablularReport(dtReport, "HeadCount Exceed Report", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If

    End Sub

    ''' <summary>
    ''' Weekly version of the per-contractor overtime mail. It uses the same contractor filter and
    ''' an empty Cc, runs the weekly procedure with the contractor id, and puts the contractor name
    ''' into the title.
    ''' </summary>
    Public Sub Sch_Automail_Overtime_ToContractor_Weekly()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB As New DBClass

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        ' Same contractor filter as Sch_Automail_Overtime_ToContractor: only contractors with a
        ' matching location and a non-empty, non-NULL EmailId.
        sSql = "Select  c.* from Location l inner join Contractor c on l.locid=c.locid where EmailId <> ''"
        dtkeyvalue = DB.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim Contid As String = dRow("Contid").ToString()
                ' Contractor is read without ToString, so a NULL Contractor raises
                ' InvalidCastException here. The Monthly and Quarterly routines call ToString and
                ' get an empty string instead.
                Dim contractor As String = dRow("Contractor")
                Dim EmailId As String = dRow("EmailId")
                ' An empty Cc means the mail goes only to the contractor's own address or
                ' addresses.
                Dim EmailCcId As String = ""

                ' Runs the weekly procedure with the contractor id.
                sSql = "Exec Sch_Automail_Overtime_ToContractor_Weekly '" & SqlValue(Contid) & "'"
                dtReport = DB.GetDataTable(sSql)

                If dtReport.Rows.Count > 0 Then

                    'To print the Report form Database 
                    Dim DisplayColumns As String = "FromDate,ToDate,Empcode,Name,Department,Contractor,Intime,Outtime,Shiftcode,WorkHrs"
                    Dim PrintingColumns As String = "FromDate,ToDate,Empcode,Name,Department,Contractor,Intime,Outtime,Shiftcode,WorkHrs"
                    Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                    Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                    ' The subject is the same as the daily overtime mails; only the title and
                    ' attachment name tell the weekly report apart.
                    Dim MailSubject As String = "WokrHrs Greater Than 9 " & DateTime.Now.ToString("dd-MMM-yyyy")
                    Dim MailBody As String = "Please Find the attached file for your refrence."

                    ' Appending the contractor name gives each contractor its own sheet name and
                    ' file name, unlike the daily contractor routine, so the files are not
                    ' overwritten by the next contractor.
                    ExportXLTablularReport(dtReport, "Employee Report for WorkHours Greater Than 9 for" & contractor, DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailId, EmailCcId)
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Monthly version of the per-contractor overtime mail, with the same filter, columns and empty
    ''' Cc as the weekly one. Only the procedure name differs.
    ''' </summary>
    Public Sub Sch_Automail_Overtime_ToContractor_Monthly()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB As New DBClass

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        ' Only contractors with a matching location and a usable EmailId are visited.
        sSql = "Select  c.* from Location l inner join Contractor c on l.locid=c.locid where EmailId <> ''"
        dtkeyvalue = DB.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim Contid As String = dRow("Contid").ToString()
                ' ToString turns a NULL Contractor into an empty string, so the title then ends
                ' with 'for ' followed by nothing.
                Dim contractor As String = dRow("Contractor").ToString()
                Dim EmailId As String = dRow("EmailId")
                Dim EmailCcId As String = ""

                ' Runs the monthly procedure with the contractor id.
                sSql = "Exec Sch_Automail_Overtime_ToContractor_Monthly '" & SqlValue(Contid) & "'"
                dtReport = DB.GetDataTable(sSql)

                If dtReport.Rows.Count > 0 Then

                    'To print the Report form Database 
                    Dim DisplayColumns As String = "FromDate,ToDate,Empcode,Name,Department,Contractor,Intime,Outtime,Shiftcode,WorkHrs"
                    Dim PrintingColumns As String = "FromDate,ToDate,Empcode,Name,Department,Contractor,Intime,Outtime,Shiftcode,WorkHrs"
                    Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                    Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                    Dim MailSubject As String = "WokrHrs Greater Than 9 " & DateTime.Now.ToString("dd-MMM-yyyy")
                    Dim MailBody As String = "Please Find the attached file for your refrence."

                    ' Title and file name include ' for ' plus the contractor name, so contractors
                    ' get separate files.
                    ExportXLTablularReport(dtReport, "Employee Report for WorkHours Greater Than 9 for " & contractor, DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailId, EmailCcId)
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Quarterly version of the per-contractor overtime mail. It differs from the monthly routine
    ''' only in the procedure it runs.
    ''' </summary>
    Public Sub Sch_Automail_Overtime_ToContractor_Quarterly()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB As New DBClass

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        ' Same contractor filter as the other contractor routines.
        sSql = "Select  c.* from Location l inner join Contractor c on l.locid=c.locid where EmailId <> ''"
        dtkeyvalue = DB.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim Contid As String = dRow("Contid").ToString()
                Dim contractor As String = dRow("Contractor").ToString()
                Dim EmailId As String = dRow("EmailId")
                Dim EmailCcId As String = ""

                ' Runs the quarterly procedure with the contractor id.
                sSql = "Exec Sch_Automail_Overtime_ToContractor_Quarterly '" & SqlValue(Contid) & "'"
                dtReport = DB.GetDataTable(sSql)

                If dtReport.Rows.Count > 0 Then

                    'To print the Report form Database 
                    Dim DisplayColumns As String = "FromDate,ToDate,Empcode,Name,Department,Contractor,Intime,Outtime,Shiftcode,WorkHrs"
                    ' Identical ten-column layout to the weekly and monthly reports.
                    Dim PrintingColumns As String = "FromDate,ToDate,Empcode,Name,Department,Contractor,Intime,Outtime,Shiftcode,WorkHrs"
                    Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                    Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                    Dim MailSubject As String = "WokrHrs Greater Than 9 " & DateTime.Now.ToString("dd-MMM-yyyy")
                    Dim MailBody As String = "Please Find the attached file for your refrence."

                    ' The per-contractor title keeps each contractor's quarterly file separate.
                    ExportXLTablularReport(dtReport, "Employee Report for WorkHours Greater Than 9 for " & contractor, DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailId, EmailCcId)
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Mails each contractor the list of its employees with absence, missed punch or half-day
    ''' status. Recipients come from Contractor.EmailId with no Cc, and the procedure is keyed by
    ''' contractor id.
    ''' </summary>
    Public Sub Sch_Automail_Contractor_Fullday_halfday_absent_misspunch()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB As New DBClass

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        ' Only contractors with a matching location and a non-empty, non-NULL EmailId get a mail.
        sSql = "Select  c.* from Location l inner join Contractor c on l.locid=c.locid where EmailId <> ''"
        dtkeyvalue = DB.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim Contid As String = dRow("Contid").ToString()
                Dim contractor As String = dRow("Contractor").ToString()
                Dim EmailId As String = dRow("EmailId")
                Dim EmailCcId As String = ""

                ' Runs the status procedure with the contractor id.
                sSql = "Exec Sch_Automail_Contractor_Fullday_halfday_absent_misspunch '" & SqlValue(Contid) & "'"
                dtReport = DB.GetDataTable(sSql)

                If dtReport.Rows.Count > 0 Then

                    'To print the Report form Database 
                    Dim DisplayColumns As String = "Empcode,EmpName,Department,Contractor,Intime,Outtime,Status,Halfday"
                    ' The procedure's EmpName column is printed under the header NAME; the other
                    ' headers match their data names.
                    Dim PrintingColumns As String = "Empcode,Name,Department,Contractor,Intime,Outtime,Status,Halfday"
                    Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                    Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                    ' The subject lists the three statuses and the run date.
                    Dim MailSubject As String = "Absent MissPunch Halfday " & DateTime.Now.ToString("dd-MMM-yyyy")
                    Dim MailBody As String = "Please Find the attached file for your refrence."

                    ' The title carries the contractor name after a space, so each contractor's
                    ' file stays separate.
                    ExportXLTablularReport(dtReport, "Employee Report for Absent MissPunch and Halfday " & contractor, DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailId, EmailCcId)
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, the absent, missed-punch and half-day list to the addresses configured
    ''' under MessageType 'AdMissPunchHF' in the DBClass database.
    ''' </summary>
    Public Sub Sch_Automail_MissPunch_FullDay_HalfdayAbsent_ToAdmin()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB As New DBClass

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        dtkeyvalue = DB.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='AdMissPunchHF'"
                ' Settings lookup for 'AdMissPunchHF'.
                dtMsgDay = DB.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists for this location and id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the admin status procedure for this location.
                            sSql = "Exec Sch_Automail_MissPunch_FullDay_HalfdayAbsent_ToAdmin '" & SqlValue(LocationId) & "'"
                            dtReport = DB.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "Date,Empcode,Name,Shiftcode,Intime,Outtime,Status,Halfday"
                                ' Identical lists; Date is the first column and gets the date
                                ' format when it is a DateTime column.
                                Dim PrintingColumns As String = "Date,Empcode,Name,Shiftcode,Intime,Outtime,Status,Halfday"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                Dim MailSubject As String = "Halfday Absent Misspunch " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ' The title, and so the file path, is shared with
                                ' LMS_Sch_Automail_MissPunch_FullDay_HalfdayAbsent_ToAdmin.
                                ExportXLTablularReport(dtReport, "Employee Report for Halfday Absent Misspunch", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If

    End Sub

    ''' <summary>
    ''' Mails, per location, a shift-wise time card listing, keyed by MessageType
    ''' 'ShiftwiseTimeCard'. Locations, settings and the report procedure are all queried through
    ''' DB, the DBClass instance.
    ''' </summary>
    Public Sub Sch_Automail_Shiftwise_Timecard_Report()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB As New DBClass
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        dtkeyvalue = DB.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='ShiftwiseTimeCard'"
                ' Settings lookup for 'ShiftwiseTimeCard' through DBClass.
                dtMsgDay = DB.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists for this location and id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the time card procedure for this location through DB.
                            sSql = "Exec Sch_Automail_Shiftwise_Timecard_Report '" & SqlValue(LocationId) & "'"
                            dtReport = DB.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "Date,Empcode,Name,Intime,Outtime,Shiftcode,Status"
                                ' Seven columns, identical in both lists, with Status last.
                                Dim PrintingColumns As String = "Date,Empcode,Name,Intime,Outtime,Shiftcode,Status"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                Dim MailSubject As String = "Shiftwise TimeCard Report " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ' The title ends with a space, so the file name is the title text
                                ' plus a space before .xlsx.
                                ExportXLTablularReport(dtReport, "Employee Shiftwise Timecard Report ", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, the 9-day continuous-present report from the DBClass_LAMS database,
    ''' keyed by MessageType 'LMSCP9Days'. Locations, settings and the report all come through
    ''' DB_LAMS, so a location id refers to that database's Location table.
    ''' </summary>
    Public Sub LMS_Sch_Automail_ContinousPresent_9Days()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB As New DBClass
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        ' The location list comes from the LAMS database, not from DBClass.
        dtkeyvalue = DB_LAMS.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='LMSCP9Days'"
                ' Settings lookup for 'LMSCP9Days' in the LAMS database.
                dtMsgDay = DB_LAMS.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists built from the LAMS database's MailSendingSettings.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB_LAMS.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the LMS 9-day procedure for this location.
                            sSql = "Exec LMS_Sch_Automail_ContinousPresent_9Days '" & SqlValue(LocationId) & "'"
                            dtReport = DB_LAMS.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "EmpCode,Name,Contractor,FromDate,ToDate,Days"
                                ' Same six-column layout as the DBClass 9-day report, with Days
                                ' printed as PRESENTDAYS.
                                Dim PrintingColumns As String = "EmpCode,Name,Contractor,FromDate,ToDate,PresentDays"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                ' The subject and title match Sch_Automail_ContinousPresent_9Days
                                ' exactly, so the mail itself does not show which database it came
                                ' from, and both write the same file path.
                                Dim MailSubject As String = "Continous_Present_9Days_ " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ExportXLTablularReport(dtReport, "Employee Report of Continous Present for 9 Days", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, the entries above 9 work hours from the LAMS database, keyed by
    ''' MessageType 'LMSOTAdmin9'.
    ''' </summary>
    Public Sub LMS_Sch_Automail_Overtime()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        ' Locations from the LAMS database.
        dtkeyvalue = DB_LAMS.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='LMSOTAdmin9'"
                ' Settings lookup for 'LMSOTAdmin9'.
                dtMsgDay = DB_LAMS.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists for this location and id in the LAMS database.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB_LAMS.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the LMS overtime procedure for this location.
                            sSql = "Exec LMS_Sch_Automail_Overtime '" & SqlValue(LocationId) & "'"
                            dtReport = DB_LAMS.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "Empcode,Name,Department,Date,Shiftcode,Intime,Outtime,WorkHrs"
                                ' Same layout as the DBClass admin overtime report, with Date in
                                ' column D.
                                Dim PrintingColumns As String = "Empcode,Name,Department,Date,Shiftcode,Intime,Outtime,WorkHrs"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                Dim MailSubject As String = "WokrHrs Greater Than 9 " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ' The title is shared with the DBClass overtime routines, so the
                                ' same file path is reused.
                                ExportXLTablularReport(dtReport, "Employee Report for WorkHours Greater Than 9", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, the weekly overtime totals from the LAMS database, keyed by MessageType
    ''' 'LMSOTAdm9Weekly'.
    ''' </summary>
    Public Sub LMS_Sch_Automail_Overtime_Weekly_ToAdmin()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        ' Locations from the LAMS database.
        dtkeyvalue = DB_LAMS.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='LMSOTAdm9Weekly'"
                ' Settings lookup for 'LMSOTAdm9Weekly'.
                dtMsgDay = DB_LAMS.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists for this location and id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB_LAMS.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the weekly admin overtime procedure for this location.
                            sSql = "Exec LMS_Sch_Automail_Overtime_Weekly_ToAdmin '" & SqlValue(LocationId) & "'"
                            dtReport = DB_LAMS.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "FromDate,ToDate,Empcode,Name,Department,Overtime"
                                ' The procedure's Overtime column is printed as WEEKLY_OVERTIME;
                                ' FromDate and ToDate lead, so they take columns A and B.
                                Dim PrintingColumns As String = "FromDate,ToDate,Empcode,Name,Department,Weekly_Overtime"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                ' The subject is the generic over-9 text; the title adds 'Weekly
                                ' Report' and gives a file separate from the daily one.
                                Dim MailSubject As String = "WokrHrs Greater Than 9 " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ExportXLTablularReport(dtReport, "Employee Report for WorkHours Greater Than 9 Weekly Report", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, the monthly overtime totals from the LAMS database, keyed by
    ''' MessageType 'LMSOTAdm9Monthly'.
    ''' </summary>
    Public Sub LAMS_Sch_Automail_Overtime_Monthly_ToAdmin()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        ' Locations from the LAMS database.
        dtkeyvalue = DB_LAMS.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='LMSOTAdm9Monthly'"
                ' Settings lookup for 'LMSOTAdm9Monthly'.
                dtMsgDay = DB_LAMS.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists for this location and id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB_LAMS.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the monthly admin overtime procedure for this location.
                            sSql = "Exec LAMS_Sch_Automail_Overtime_Monthly_ToAdmin '" & SqlValue(LocationId) & "'"
                            dtReport = DB_LAMS.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "FromDate,ToDate,Empcode,Name,Department,WorkHrs,Overtime"
                                ' WorkHrs is printed as WORKHOURS and Overtime as
                                ' MONTHLY_OVERTIME.
                                Dim PrintingColumns As String = "FromDate,ToDate,Empcode,Name,Department,WorkHours,Monthly_Overtime"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                Dim MailSubject As String = "WokrHrs Greater Than 9 " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ' The title ends with 'Monthly Report', which keeps this file
                                ' apart from the weekly and quarterly ones.
                                ExportXLTablularReport(dtReport, "Employee Report for WorkHours Greater Than 9 Monthly Report", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, the quarterly overtime totals from the LAMS database, keyed by
    ''' MessageType 'LMSOTAdm9Quarterly'. It matches the monthly routine except for the type name,
    ''' the procedure and the last header.
    ''' </summary>
    Public Sub LMS_Sch_Automail_Overtime_Quarterly_ToAdmin()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        ' Locations from the LAMS database.
        dtkeyvalue = DB_LAMS.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='LMSOTAdm9Quarterly'"
                ' Settings lookup for 'LMSOTAdm9Quarterly'.
                dtMsgDay = DB_LAMS.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists for this location and id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB_LAMS.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the quarterly admin overtime procedure for this location.
                            sSql = "Exec LMS_Sch_Automail_Overtime_Quarterly_ToAdmin '" & SqlValue(LocationId) & "'"
                            dtReport = DB_LAMS.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "FromDate,ToDate,Empcode,Name,Department,WorkHrs,Overtime"
                                ' Overtime is printed as QUARTERLY_OVERTIME and WorkHrs as
                                ' WORKHOURS.
                                Dim PrintingColumns As String = "FromDate,ToDate,Empcode,Name,Department,WorkHours,Quarterly_Overtime"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                Dim MailSubject As String = "WokrHrs Greater Than 9 " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ' The quarterly title gives its own file name.
                                ExportXLTablularReport(dtReport, "Employee Report for WorkHours Greater Than 9 Quarterly Report", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, the male, female and total counts per shift from the LAMS database,
    ''' keyed by MessageType 'LMSSWHC'.
    ''' </summary>
    Public Sub LAMS_Sch_Automail_Shiftwise_HeadCount()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        ' Locations from the LAMS database.
        dtkeyvalue = DB_LAMS.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='LMSSWHC'"
                ' Settings lookup for 'LMSSWHC'.
                dtMsgDay = DB_LAMS.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists for this location and id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB_LAMS.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the LAMS head-count procedure for this location.
                            sSql = "Exec LAMS_Sch_Automail_Shiftwise_HeadCount '" & SqlValue(LocationId) & "'"
                            dtReport = DB_LAMS.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "Shiftcode,Male,Female,Total_Count"
                                Dim PrintingColumns As String = "Shiftcode,Male_Count,Female_Count,Total_Count"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                Dim MailSubject As String = "Shiftwise HeadCount " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ' The title is shared with Sch_Automail_Shiftwise_HeadCount, so
                                ' both write the same file path.
                                ExportXLTablularReport(dtReport, "Employee Report of Shiftwise HeadCount", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, the 5-day continuous-absence list from the LAMS database, keyed by
    ''' MessageType 'LMSCA5Days'.
    ''' </summary>
    Public Sub LAMS_Sch_Automail_ContinousAbsent_5Days()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        ' Locations from the LAMS database.
        dtkeyvalue = DB_LAMS.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='LMSCA5Days'"
                ' Settings lookup for 'LMSCA5Days'.
                dtMsgDay = DB_LAMS.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists for this location and id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB_LAMS.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the 5-day absence procedure for this location.
                            sSql = "Exec LAMS_Sch_Automail_ContinousAbsent_5Days '" & SqlValue(LocationId) & "'"
                            dtReport = DB_LAMS.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "EmpCode,Name,FromDate,ToDate"
                                ' Four columns, without the Contractor column that the DBClass
                                ' absence report has.
                                Dim PrintingColumns As String = "EmpCode,Name,FromDate,ToDate"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                ' The subject and title match ContinueAbsentMail, so both routines
                                ' write 'continuous absenteeism.xlsx' at the same path.
                                Dim MailSubject As String = "Continuous Absenteeism " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ExportXLTablularReport(dtReport, "continuous absenteeism", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, the absent, missed-punch and half-day list from the LAMS database to
    ''' the addresses configured under MessageType 'LMSAdminAbMpHf'.
    ''' </summary>
    Public Sub LMS_Sch_Automail_MissPunch_FullDay_HalfdayAbsent_ToAdmin()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        ' Locations from the LAMS database.
        dtkeyvalue = DB_LAMS.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='LMSAdminAbMpHf'"
                ' Settings lookup for 'LMSAdminAbMpHf'.
                dtMsgDay = DB_LAMS.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists for this location and id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB_LAMS.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the LMS admin status procedure for this location.
                            sSql = "Exec LMS_Sch_Automail_MissPunch_FullDay_HalfdayAbsent_ToAdmin '" & SqlValue(LocationId) & "'"
                            dtReport = DB_LAMS.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "Date,Empcode,Name,Shiftcode,Intime,Outtime,Status,Halfday"
                                ' Identical eight-column lists, with Date first.
                                Dim PrintingColumns As String = "Date,Empcode,Name,Shiftcode,Intime,Outtime,Status,Halfday"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                Dim MailSubject As String = "Halfday Absent Misspunch " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ' The title matches
                                ' Sch_Automail_MissPunch_FullDay_HalfdayAbsent_ToAdmin, so both
                                ' use one file path.
                                ExportXLTablularReport(dtReport, "Employee Report for Halfday Absent Misspunch", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sends each employee their own absent, missed-punch and half-day list. It reads employees
    ''' with a non-empty EMail and locid 3 from the LAMS database, runs the procedure with each
    ''' employee id, and sends with no Cc.
    ''' </summary>
    Public Sub LMS_Sch_Automail_MissPunch_FullDay_HalfdayAbsent_ToEmployee()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        ' EMail <> '' excludes both empty and NULL addresses. The locid filter is the literal 3,
        ' not a value read from Location.
        sSql = "Select  * from employee where EMail <> '' and locid=3 "
        dtkeyvalue = DB_LAMS.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim Empid As String = dRow("empid").ToString()
                ' empcode is read without ToString, so a NULL empcode throws InvalidCastException
                ' here.
                Dim empcode As String = dRow("empcode")
                ' EMail cannot be DBNull after the filter; ';'-separated values become several To
                ' addresses.
                Dim EmailId As String = dRow("EMail")
                Dim EmailCcId As String = ""

                ' The argument is the employee id.
                sSql = "Exec LMS_Sch_Automail_MissPunch_FullDay_HalfdayAbsent_ToEmployee '" & SqlValue(Empid) & "'"
                dtReport = DB_LAMS.GetDataTable(sSql)

                ' Employees with nothing to report are skipped without a file or mail.
                If dtReport.Rows.Count > 0 Then

                    'To print the Report form Database 
                    Dim DisplayColumns As String = "Date,Empcode,Name,Shiftcode,Intime,Outtime,Status,Halfday"
                    ' Same eight-column layout as the admin version.
                    Dim PrintingColumns As String = "Date,Empcode,Name,Shiftcode,Intime,Outtime,Status,Halfday"
                    Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                    Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                    Dim MailSubject As String = "Halfday Absent Misspunch " & DateTime.Now.ToString("dd-MMM-yyyy")
                    Dim MailBody As String = "Please Find the attached file for your refrence."

                    ' The employee code is appended to the title, so each employee gets a separate
                    ' sheet and file.
                    ExportXLTablularReport(dtReport, "Employee Report of Halfday Absent and Misspunch for" & empcode, DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailId, EmailCcId)
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Sends each employee who appears as someone's reptto the status list of the staff under them.
    ''' Recipients come from the employee table's Email; the procedure is keyed by that employee's
    ''' id, and no Cc is sent.
    ''' </summary>
    Public Sub Lams_Sch_Automail_Fullday_halfday_absent_misspunch_ToRecommend()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        ' The self-join matches each employee e1 to the e2 whose EmpID equals e1's reptto.
        ' DISTINCT then returns each such e2 once, however many employees report to them, so each
        ' recipient gets one mail.
        sSql = "Select  DISTINCT e2.EmpID, e2.Name, e2.Email from employee e1 inner join employee e2 on e1.reptto=e2.empid where e2.EMail <>'' "
        dtkeyvalue = DB_LAMS.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim Empid As String = dRow("empid").ToString()
                ' Name is read without ToString, so a NULL Name throws InvalidCastException here.
                Dim Empname As String = dRow("Name")
                Dim EmailId As String = dRow("EMail")
                Dim EmailCcId As String = ""

                ' The argument is the id of the recipient, not of the employees listed.
                sSql = "Exec Lams_Sch_Automail_Fullday_halfday_absent_misspunch_ToRecommend '" & SqlValue(Empid) & "'"
                dtReport = DB_LAMS.GetDataTable(sSql)

                If dtReport.Rows.Count > 0 Then

                    'To print the Report form Database 
                    Dim DisplayColumns As String = "Date,Empcode,EmpName,foempcode,foname,Intime,Outtime,Status,Halfday"
                    ' foempcode and foname are printed as RECOMMENDCODE and RECOMMENDNAME; the
                    ' other headers match their data names.
                    Dim PrintingColumns As String = "Date,Empcode,EmpName,RecommendCode,RecommendName,Intime,Outtime,Status,Halfday"
                    Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                    Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                    Dim MailSubject As String = "Halfday Absent Misspunch " & DateTime.Now.ToString("dd-MMM-yyyy")
                    Dim MailBody As String = "Please Find the attached file for your refrence."

                    ' The recipient's name goes into the title, which keeps each recipient's file
                    ' separate.
                    ExportXLTablularReport(dtReport, "Employee Report of Halfday Absent and Misspunch for " & Empname, DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailId, EmailCcId)
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, the under-7-hours entries from the LAMS database, keyed by MessageType
    ''' 'LMSWorkhrsL7'.
    ''' </summary>
    Public Sub LMS_Sch_Automail_WorkHours_7_hours()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        ' Locations from the LAMS database.
        dtkeyvalue = DB_LAMS.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='LMSWorkhrsL7'"
                ' Settings lookup for 'LMSWorkhrsL7'.
                dtMsgDay = DB_LAMS.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists for this location and id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB_LAMS.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the LMS under-7-hours procedure for this location.
                            sSql = "Exec LMS_Sch_Automail_WorkHours_7_hours '" & SqlValue(LocationId) & "'"
                            dtReport = DB_LAMS.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "Date,Shiftcode,Empcode,Name,Department,Intime,Outtime,WorkHrs"
                                ' As in the DBClass version, Date is printed under the header
                                ' FROMDATE.
                                Dim PrintingColumns As String = "FromDate,Shiftcode,Empcode,Name,Department,Intime,Outtime,WorkHrs"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                Dim MailSubject As String = "WokrHrs Less Than 7 " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ' The title is shared with Sch_Automail_WorkHours_7_hours, so both
                                ' write the same file.
                                ExportXLTablularReport(dtReport, "Employee Report for WorkHours Less Than 7", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, the under-4-hours entries from the LAMS database, keyed by MessageType
    ''' 'LMSWorkhrsL4'.
    ''' </summary>
    Public Sub LMS_Sch_Automail_WorkHours_4_hours_ToAdmin()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        ' Locations from the LAMS database.
        dtkeyvalue = DB_LAMS.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='LMSWorkhrsL4'"
                ' Settings lookup for 'LMSWorkhrsL4'.
                dtMsgDay = DB_LAMS.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists for this location and id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB_LAMS.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the under-4-hours admin procedure for this location.
                            sSql = "Exec LMS_Sch_Automail_WorkHours_4_hours_ToAdmin '" & SqlValue(LocationId) & "'"
                            dtReport = DB_LAMS.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "Date,Shiftcode,Empcode,Name,Department,Intime,Outtime,WorkHrs"
                                ' Date is printed under the header FROMDATE, as in the under-7
                                ' reports.
                                Dim PrintingColumns As String = "FromDate,Shiftcode,Empcode,Name,Department,Intime,Outtime,WorkHrs"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                Dim MailSubject As String = "WokrHrs Less Than 4 " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ' The under-4 title gives a file separate from the under-7 ones.
                                ExportXLTablularReport(dtReport, "Employee Report for WorkHours Less Than 4", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If

    End Sub

    ''' <summary>
    ''' Sends each employee with a non-empty EMail and locid 3 their own under-4-hours entries from
    ''' the LAMS database, with no Cc.
    ''' </summary>
    Public Sub LMS_Sch_Automail_WorkHours_4_hours_ToEmployee()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        ' The same employee filter as the employee status routine: literal locid 3, and NULL or
        ' empty EMail excluded.
        sSql = "Select  * from employee where EMail <> '' and locid=3 "
        dtkeyvalue = DB_LAMS.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim Empid As String = dRow("empid").ToString()
                ' empcode and Name are read without ToString, so NULL in either column throws
                ' InvalidCastException before the procedure runs.
                Dim empcode As String = dRow("empcode")
                Dim empname As String = dRow("Name")
                Dim EmailId As String = dRow("EMail")
                Dim EmailCcId As String = ""

                ' The argument is the employee id.
                sSql = "Exec LMS_Sch_Automail_WorkHours_4_hours_ToEmployee '" & SqlValue(Empid) & "'"
                dtReport = DB_LAMS.GetDataTable(sSql)

                If dtReport.Rows.Count > 0 Then

                    'To print the Report form Database 
                    Dim DisplayColumns As String = "Date,Empcode,Name,Department,Intime,Outtime,Shiftcode,Workhrs"
                    ' Identical lists, with Workhrs last.
                    Dim PrintingColumns As String = "Date,Empcode,Name,Department,Intime,Outtime,Shiftcode,Workhrs"
                    Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                    Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                    Dim MailSubject As String = "Workhours LessThan 4 " & DateTime.Now.ToString("dd-MMM-yyyy")
                    Dim MailBody As String = "Please Find the attached file for your refrence."

                    ' The employee code is appended after 'for ', so each employee's file is
                    ' separate.
                    ExportXLTablularReport(dtReport, "Employee Report for working less than 4 hours for " & empcode, DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailId, EmailCcId)
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, the 7-day continuous-present-by-shift report from the LAMS database,
    ''' keyed by MessageType 'CP7_Days_Shift'. That is the same type name used by the DBClass
    ''' routine, but looked up in the LAMS tables.
    ''' </summary>
    Public Sub LMS_Sch_Automail_ContinousPresent_7_Days_Shift()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        ' Locations from the LAMS database.
        dtkeyvalue = DB_LAMS.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='CP7_Days_Shift'"
                ' The type name is not prefixed with LMS here, unlike most other LAMS lookups.
                dtMsgDay = DB_LAMS.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists for this location and id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB_LAMS.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the LMS 7-day shift procedure for this location.
                            sSql = "Exec LMS_Sch_Automail_ContinousPresent_7_Days_Shift '" & SqlValue(LocationId) & "'"
                            dtReport = DB_LAMS.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "EmpCode,Name,Shiftcode,FromDate,ToDate,Days"
                                ' Six columns without Contractor; Days is printed as PRESENTDAYS.
                                Dim PrintingColumns As String = "EmpCode,Name,Shiftcode,FromDate,ToDate,PresentDays"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                Dim MailSubject As String = "Continous_Present_7Days_Shift " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ' The title is shared with
                                ' Sch_Automail_ContinousPresent_7_Days_Shift, so both use the same
                                ' file path.
                                ExportXLTablularReport(dtReport, "Employee Report for Continous Present for 7 Days", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, an arrival-time listing from the LAMS database, keyed by MessageType
    ''' 'Timewise_Arrival'.
    ''' </summary>
    Public Sub Lams_Sch_Automail_TimeWise_Arrival_Report()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        ' Locations from the LAMS database.
        dtkeyvalue = DB_LAMS.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='Timewise_Arrival'"
                ' Settings lookup for 'Timewise_Arrival'.
                dtMsgDay = DB_LAMS.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists for this location and id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB_LAMS.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the arrival procedure for this location.
                            sSql = "Exec Lams_Sch_Automail_TimeWise_Arrival_Report '" & SqlValue(LocationId) & "'"
                            dtReport = DB_LAMS.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "Date,EmpCode,Name,Department,Intime,Outtime,Shiftcode"
                                ' Identical seven-column lists, shared with the exit report.
                                Dim PrintingColumns As String = "Date,EmpCode,Name,Department,Intime,Outtime,Shiftcode"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                Dim MailSubject As String = "TimeWise Arrival Report " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ' The arrival title gives its own file name.
                                ExportXLTablularReport(dtReport, "Employee TimeWise Arrival Report", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mails, per location, an exit-time listing from the LAMS database, keyed by MessageType
    ''' 'Timewise_Exit'. It has the same layout as the arrival report.
    ''' </summary>
    Public Sub Lams_Sch_Automail_TimeWise_Exit_Report()
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim DB_LAMS As New DBClass_LAMS

        Dim sSql As String
        Dim dt As New DataTable
        Dim dtMsgDay As New DataTable     'Used to get Message day for Absent Mesaaage
        Dim dtkeyvalue As New DataTable
        Dim dtReport As New DataTable

        sSql = "Select * from Location"
        ' Locations from the LAMS database.
        dtkeyvalue = DB_LAMS.GetDataTable(sSql)

        If (dtkeyvalue.Rows.Count > 0) Then
            For Each dRow As DataRow In dtkeyvalue.Rows
                Dim LocationId As String
                LocationId = dRow("Locid").ToString()
                '---------------Email Trigger---------------------

                sSql = "Select Distinct ms.MessageTypeId from MailSendingSettings ms,MessageType m where 
		        ms.MessageTypeId=m.MessageTypeId and locid='" & SqlValue(LocationId) & "' and m.MessageType='Timewise_Exit'"
                ' Settings lookup for 'Timewise_Exit'.
                dtMsgDay = DB_LAMS.GetDataTable(sSql)
                If dtMsgDay.Rows.Count > 0 Then
                    For Each drMsg As DataRow In dtMsgDay.Rows
                        Dim MessageTypeId As String = drMsg("MessageTypeId").ToString()


                        ' Recipient lists for this location and id.
                        sSql = "Declare @ToMail as varchar(max)
                                Declare @CcMail as varchar(max)
                                Select @ToMail=COALESCE(@ToMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='To' 
                                 and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "' ;
                                Select  @CcMail=COALESCE(@CcMail + ';', '') + CAST(EmailId AS VARCHAR(max)) from MailSendingSettings where MailType='Cc'
                                and MessageTypeId='" & SqlValue(MessageTypeId) & "' and locid='" & SqlValue(LocationId) & "'
                                select ISNULL(@ToMail,'') ToMail,ISNULL(@CcMail,'') CcMail "


                        Dim dtToCcMail As DataTable = DB_LAMS.GetDataTable(sSql)

                        If dtToCcMail.Rows.Count > 0 Then
                            Dim EmailIdTo As String = dtToCcMail.Rows(0)("ToMail")
                            Dim EmailIdCC As String = dtToCcMail.Rows(0)("CcMail")
                            ' Runs the exit procedure for this location.
                            sSql = "Exec Lams_Sch_Automail_TimeWise_Exit_Report '" & SqlValue(LocationId) & "'"
                            dtReport = DB_LAMS.GetDataTable(sSql)
                            If dtReport.Rows.Count > 0 Then
                                'To print the Report form Database 
                                Dim DisplayColumns As String = "Date,EmpCode,Name,Department,Intime,Outtime,Shiftcode"
                                ' Same columns as the arrival report; only the procedure decides
                                ' which entries appear.
                                Dim PrintingColumns As String = "Date,EmpCode,Name,Department,Intime,Outtime,Shiftcode"
                                Dim DisplayColumnsArray() As String = DisplayColumns.ToLower().Split({","c})
                                Dim PrintingColumnsArray() As String = PrintingColumns.Split({","c})
                                Dim MailSubject As String = "TimeWise Exit Report " & DateTime.Now.ToString("dd-MMM-yyyy")
                                Dim MailBody As String = "Please Find the attached file for your refrence."

                                ' The exit title keeps this file apart from the arrival file.
                                ExportXLTablularReport(dtReport, "Employee TimeWise Exit Report", DisplayColumnsArray, PrintingColumnsArray, MailSubject, MailBody, EmailIdTo, EmailIdCC)
                            End If
                        End If
                    Next

                End If
                '---------------End Email Trigger---------------------
            Next
        End If
    End Sub

#Region "Report To Printing and Exporting in Excel"
    ''' <summary>
    ''' This procedure uesd to print and export
    ''' </summary>
    ''' <param name="dtReport">report datatable</param>
    ''' <param name="sReportTitle">Report Name</param>
    ''' <param name="DisplayColumns">Displaying datagrid exact columns</param>
    ''' <param name="PrintColumns">coloumns needto display in exact order in report</param>
    ''' <remarks></remarks>
    Public Sub ExportXLTablularReport(ByVal dtReport As DataTable, ByVal sReportTitle As String, ByVal DisplayColumns() As String, ByVal PrintColumns() As String, ByVal mailSubject As String, ByVal mailBody As String, ByVal sEmailIdTo As String, ByVal sCCEmailId As String)
        ' Writes dtReport to a one-sheet workbook in this layout: title in A1, print date in A2,
        ' headers in row 5 and data from row 6. It then saves the workbook to the Mails folder and
        ' mails it before the package is disposed. DisplayColumns picks and orders the data, and
        ' PrintColumns gives the header text by position.
        Dim sysLogs As New SystemLogs   ' Used to log to text
        Dim xlFileName As String
        ' The title becomes the file name directly; for example, 'HeadCount Exceed Report' gives
        ' 'HeadCount Exceed Report.xlsx'. Calls with the same title therefore share one path.
        xlFileName = sReportTitle + ".xlsx"
        Dim FilePath As String
        ' The folder is Mails beside the executable, so the path depends on where the application
        ' is started from, not on the working directory.
        FilePath = Application.StartupPath() + "\Mails"
        Dim FilePathName As FileInfo
        ' The path is built by string joining with a backslash, and FileInfo keeps it as given,
        ' which is the string later passed to the mail attachment.
        FilePathName = New FileInfo(FilePath + "\" + xlFileName)

        Dim DB As New DBClass
        ' The send happens inside this Using block, so the package stays open until the mail
        ' attempt has finished.
        Using xlPackage As New ExcelPackage
            ' The sheet is named after the title, so a contractor, employee or recipient name
            ' appended to the title also appears in the sheet tab.
            Dim wsReport As ExcelWorksheet = xlPackage.Workbook.Worksheets.Add(sReportTitle)
            wsReport.Cells.Style.Font.Size = 11
            ' Company and Author are cleared; Subject and Title mirror the report title.
            xlPackage.Workbook.Properties.Company = ""
            xlPackage.Workbook.Properties.Author = ""
            xlPackage.Workbook.Properties.Subject = sReportTitle
            xlPackage.Workbook.Properties.Title = sReportTitle

            ' A1 and A2 are strings, so the date number format applied to column A later does not
            ' change how they display.
            wsReport.Cells("A1").Value = sReportTitle
            wsReport.Cells("A2").Value = "Printed On : " & DateTime.Now.ToString("dd-MMM-yyyy")
            ' The range covers A1 and A2 only; the header row gets its own bold style in the loop.
            wsReport.Cells(1, 1, 2, 1).Style.Font.Bold = True
            wsReport.Cells(1, 1, 2, 1).Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Left

            Dim RowNo, ColNo As Integer
            ' RowNo is raised to 5 before the headers are written. If this start value changes,
            ' HeaderRow and FreezePanes below must move with it.
            RowNo = 4
            ' ColNo counts written headers from zero, so header n goes to column n+1 and lines up
            ' with LoadFromDataTable, which also starts at column 1.
            ColNo = 0
            Dim dt As New DataTable


            'Get the Exact column format by sending DisplayColumns columns
            dt = dtReport.DefaultView.ToTable(False, DisplayColumns) 'To arrange the columns
            'Print heading
            RowNo = RowNo + 1
            ' Headers are written from PrintColumns, one per entry. Extra entries would give
            ' headers with no data beneath them, and missing entries would leave data columns
            ' without headers.
            For Each sHead In PrintColumns
                ' ToUpper gives headers such as PRESENTDAYS whatever case the caller used.
                wsReport.Cells(RowNo, ColNo + 1).Value = sHead.ToUpper
                wsReport.Cells(RowNo, ColNo + 1).Style.Font.Bold = True
                ColNo = ColNo + 1
            Next
            ' RowNo is now 6, the first data row, which is where FreezePanes splits the view
            ' below.
            RowNo = RowNo + 1
            'Export Data table to report sheet
            wsReport.Cells(RowNo, 1).LoadFromDataTable(dt, False)

            ' iCol follows the data columns from 1, matching their sheet columns because the data
            ' was loaded from column 1.
            Dim iCol As Integer = 1 ' Excel cell format 
            For Each colm As DataColumn In dt.Columns
                ' Only columns whose type is exactly DateTime are formatted; dates returned as
                ' strings keep whatever text the procedure gave them.
                If colm.DataType Is GetType(Date) Then
                    ' The format is applied to the whole sheet column, including header and title
                    ' cells, and affects only cells holding date values.
                    wsReport.Column(iCol).Style.Numberformat.Format = "dd/MMM/yyyy"
                End If
                ' Incremented for every column, formatted or not, so later dates still map to the
                ' right sheet column.
                iCol = iCol + 1
            Next

            'format cells - add borders

            RowNo = RowNo + dt.Rows.Count

            ' Worked numbers for 3 data rows: headers on row 5, data on rows 6 to 8. RowNo becomes
            ' 6 + 3 = 9 and rowEnd becomes 8. Borders cover rows 5 to 8 across iColCount
            ' columns.
            Dim iColCount As Integer = dt.Columns.Count
            ' The header row is fixed at 5, matching RowNo after the heading step; the existing
            ' note above explains the tie.
            Dim HeaderRow As Integer = 5
            Dim rowEnd As Integer = RowNo - 1
            With wsReport
                ' The four border settings cover the same block, headers through the last data
                ' row, so every cell in the table gets a thin box.
                .Cells(HeaderRow, 1, rowEnd, iColCount).Style.Border.Left.Style = Style.ExcelBorderStyle.Thin
                .Cells(HeaderRow, 1, rowEnd, iColCount).Style.Border.Right.Style = Style.ExcelBorderStyle.Thin
                .Cells(HeaderRow, 1, rowEnd, iColCount).Style.Border.Top.Style = Style.ExcelBorderStyle.Thin
                .Cells(HeaderRow, 1, rowEnd, iColCount).Style.Border.Bottom.Style = Style.ExcelBorderStyle.Thin
                ' Dimension spans from A1 to the last used cell, so the long title in A1 would
                ' widen column A; the next line resets it.
                .Cells(.Dimension.Address).AutoFitColumns()
                ' Column A is fixed at 10 after autofit, so the title text spills over the empty
                ' neighbouring cells instead of widening the first data column.
                .Column(1).Width = 10
                ' Freezing at row 6, column 1 keeps rows 1 to 5 (title, date and headers) in view
                ' while scrolling; no columns are frozen.
                .View.FreezePanes(6, 1)
            End With

            ' Refits columns from B to the last used column over all rows, which leaves column A
            ' at width 10.
            wsReport.Cells(1, 2, wsReport.Dimension.End.Row, wsReport.Dimension.End.Column).AutoFitColumns()

            ' Removing an existing file replaces the workbook written by an earlier call with the
            ' same title, for example the previous location's copy of a shared report.
            If FilePathName.Exists Then
                FilePathName.Delete()
            End If
            ' The file is written before the send, because the mail attaches the file by path
            ' rather than from memory.
            xlPackage.SaveAs(FilePathName)

            ' The Boolean result is not checked. The saved file stays in the Mails folder whether
            ' or not the mail went out, and also when the To list is empty.
            SendMailWithAttachement(mailSubject, mailBody, sEmailIdTo, sCCEmailId, FilePathName.ToString)


        End Using


    End Sub
#End Region

    ''' <summary>
    ''' Sends one message with one file attached. It returns True only after SmtpClient.Send
    ''' completes, and False when the To list is empty, when SMTPSettings has no rows, or when Send
    ''' raises SmtpException. With no As clause the result comes back as Object holding the Boolean.
    ''' Each outcome and the start are written to the attendance log through g_logString.
    ''' </summary>
    Public Function SendMailWithAttachement(ByVal mailSubject As String, ByVal mailBody As String, ByVal sEmailIdTo As String, ByVal sCCEmailId As String, ByVal sFileName As String)

        Dim sysLogs As New SystemLogs   ' Used to log to text

        ' The log text goes through the shared g_logString, which is set just before each
        ' AddAttendanceLog call.
        g_logString = "Mail sending start"
        sysLogs.AddAttendanceLog()

        Dim DB As New DBClass
        Dim SMTPServer As String = ""
        Dim userName As String = ""
        Dim Password As String = ""
        Dim Port As Integer = 0
        Dim sslflag As Boolean = False
        ' Stays False unless Send succeeds, so both early exits report failure.
        Dim EmailResponse As Boolean = False

        '-------------Get SMPT  configuration from Database and keep the values at Private variables
        If (String.IsNullOrEmpty(sEmailIdTo) = False) Then

            ' SMTP settings are read on every call, so a change in the table takes effect on the
            ' next mail without a restart.
            Dim dt As DataTable = DB.GetDataTable("select * from SMTPSettings")

            ' With no settings row, nothing is sent and no further log entry is written for this
            ' call.
            If (dt.Rows.Count = 0) Then Return False

            ' With several rows and no ORDER BY, the row used is whichever the server returns
            ' first.
            Dim dRow As DataRow = dt.Rows(0)

            ' SMTPServer, FromEmail, UserName and Password are assigned straight from the row, so
            ' a NULL in any of them throws InvalidCastException here.
            SMTPServer = dRow("SMTPServer")
            Dim FromEmail As String = dRow("FromEmail")
            userName = dRow("UserName")
            Password = dRow("Password")
            ' Port goes through its string form, so a value of 587 stored as a number or as text
            ' becomes 587; an empty value throws FormatException.
            Port = Convert.ToInt32(dRow("Port").ToString)
            ' Convert.ToBoolean accepts 'True' or 'False' in any case, which is what a bit
            ' column's value turns into; text such as '1' throws FormatException.
            sslflag = Convert.ToBoolean(dRow("SSlFlag").ToString)

            ' 'a@x;b@y' becomes two addresses. The recipient SQL never leaves a leading or
            ' trailing ';', so every piece is a real entry.
            Dim sMultiMail As String() = sEmailIdTo.Split(";"c)
            Dim message As New System.Net.Mail.MailMessage


            ''''''''' ///To add multi To mail///''''''''''''''''''''''''
            For Each multiTo In sMultiMail
                ' MailAddress throws FormatException for an empty or malformed entry. That
                ' exception is outside the Try below and is not caught by it.
                message.[To].Add(New System.Net.Mail.MailAddress(multiTo))
            Next
            '''''''''''''''''''''''''''''''''''''''''''''''''


            ''''''''' ///To add multi Cc mail///''''''''''''''''''''''''
            If (String.IsNullOrEmpty(sCCEmailId) = False) Then
                ' Cc is added only when the list is non-empty; the contractor and employee
                ' routines always pass '', so their mails have no Cc.
                Dim sMultiCcMail As String() = sCCEmailId.Split(";"c)
                For Each multiCc In sMultiCcMail
                    message.CC.Add(New System.Net.Mail.MailAddress(multiCc))
                Next
            End If
            '''''''''''''''''''''''''''''''''''''''''''''''''

            message.From = New System.Net.Mail.MailAddress(FromEmail, "", Encoding.UTF8)
            ' The subject is passed unchanged, date suffix included.
            message.Subject = mailSubject
            message.Body = mailBody

            ' The client is built from the host name; port, credentials and SSL come from the same
            ' settings row.
            Dim mailClient As New System.Net.Mail.SmtpClient(SMTPServer)
            ' Credentials are always set, even when UserName and Password are empty strings.
            mailClient.Credentials = New System.Net.NetworkCredential(userName, Password)
            mailClient.Port = Port
            ' SSL is switched on or off purely from the SSlFlag column.
            mailClient.EnableSsl = sslflag

            '--------Attachemnt adding --------------

            ' Create  the file attachment for this e-mail message.
            Dim data As New System.Net.Mail.Attachment(sFileName)

            ' Add the attachment
            message.Attachments.Add(data)

            'End attachment block
            message.IsBodyHtml = True
            ' Only Send and its logging are inside the Try; configuration and address errors above
            ' it are not caught here.
            Try
                mailClient.Send(message)
                ' Return inside Try still runs the Finally block, so a successful send also
                ' disposes the message and client.
                EmailResponse = True
                g_logString = "Mail sending Successfully"
                sysLogs.AddAttendanceLog()
                Return EmailResponse

            Catch exec As Net.Mail.SmtpException
                ' Only SmtpException is caught, and its message text is appended to the log entry.
                g_logString = "Mail sending Error " & exec.Message
                sysLogs.AddAttendanceLog()
                ' The catch reports failure to the caller; the workbook already saved on disk is
                ' left in place.
                Return False
            Finally
                ' Disposing the message also disposes its attachment and releases the workbook
                ' file, so a later export with the same title can delete and rewrite it.
                message.Dispose()
                mailClient.Dispose()
            End Try

        Else
            ' Reached only when the To list is null or empty; EmailResponse is still False, and no
            ' SMTP lookup has happened.
            Return EmailResponse
        End If
    End Function

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal. For example,
    ''' A'1 becomes A''1, and '" &amp; result &amp; "' is read back by the server as A'1. Passing
    ''' Nothing throws NullReferenceException; every caller here passes the result of ToString,
    ''' which is never Nothing.
    ''' </summary>
    Private Shared Function SqlValue(ByVal value As String) As String
        Return value.Replace("'", "''")
    End Function

End Class
