-- Stands in for the database of the outside attendance system (LAMS) that the "Lamsname" connection
-- string names, as read by the LMS_/LAMS_/Lams_ reports of AutoMail through DBClass_LAMS: its
-- Location, MailSendingSettings, MessageType and employee tables, a small daily Attendance table and
-- the 15 report procedures. Loaded into the stand-in's LAMS database:
--   mono stubs/SqlServer/bin/Debug/net48/SqlServer.exe load DATADIR LAMS stubs/LAMS.sql
-- Attendance has one row per employee a day. Status: P present, A absent (full day), HD half day
-- absent, MP miss punch. WorkHrs is in hours. "Present" is any Status other than A. Days are
-- counted back from today; "the previous day" is yesterday.

CREATE TABLE Location (Locid int IDENTITY(1,1) PRIMARY KEY, LocName varchar(50))
GO
CREATE TABLE MessageType (MessageTypeId int IDENTITY(1,1) PRIMARY KEY, MessageType varchar(50))
GO
CREATE TABLE MailSendingSettings (Id int IDENTITY(1,1) PRIMARY KEY, locid int, MessageTypeId int, MailType varchar(2), EmailId varchar(100))
GO
CREATE TABLE employee (empid int IDENTITY(1,1) PRIMARY KEY, empcode varchar(20), Name varchar(100), EMail varchar(100), locid int, reptto int, Department varchar(50), Contractor varchar(50), Gender varchar(1))
GO
CREATE TABLE Attendance (AttId int IDENTITY(1,1) PRIMARY KEY, empid int, AttDate datetime, Shiftcode varchar(10), Intime varchar(5), Outtime varchar(5), WorkHrs decimal(5,2), Status varchar(2))
GO
INSERT INTO MessageType (MessageType) VALUES ('LMSCP9Days')
INSERT INTO MessageType (MessageType) VALUES ('LMSOTAdmin9')
INSERT INTO MessageType (MessageType) VALUES ('LMSOTAdm9Weekly')
INSERT INTO MessageType (MessageType) VALUES ('LMSOTAdm9Monthly')
INSERT INTO MessageType (MessageType) VALUES ('LMSOTAdm9Quarterly')
INSERT INTO MessageType (MessageType) VALUES ('LMSSWHC')
INSERT INTO MessageType (MessageType) VALUES ('LMSCA5Days')
INSERT INTO MessageType (MessageType) VALUES ('LMSAdminAbMpHf')
INSERT INTO MessageType (MessageType) VALUES ('LMSWorkhrsL7')
INSERT INTO MessageType (MessageType) VALUES ('LMSWorkhrsL4')
INSERT INTO MessageType (MessageType) VALUES ('CP7_Days_Shift')
INSERT INTO MessageType (MessageType) VALUES ('Timewise_Arrival')
INSERT INTO MessageType (MessageType) VALUES ('Timewise_Exit')
GO
-- Continuous present 9 days: employees of the location present on each of the 9 days before today.
CREATE PROCEDURE LMS_Sch_Automail_ContinousPresent_9Days @locid int
AS
BEGIN
    SELECT e.empcode AS EmpCode, e.Name, e.Contractor, MIN(a.AttDate) AS FromDate, MAX(a.AttDate) AS ToDate, COUNT(*) AS Days
    FROM employee e INNER JOIN Attendance a ON a.empid = e.empid
    WHERE e.locid = @locid AND a.Status <> 'A' AND DATEDIFF(day, a.AttDate, GETDATE()) >= 1 AND DATEDIFF(day, a.AttDate, GETDATE()) <= 9
    GROUP BY e.empid, e.empcode, e.Name, e.Contractor
    HAVING COUNT(*) = 9
END
GO
-- Continuous present 7 days in a shift: employees of the location present in the same shift on each of the 7 days before today.
CREATE PROCEDURE LMS_Sch_Automail_ContinousPresent_7_Days_Shift @locid int
AS
BEGIN
    SELECT e.empcode AS EmpCode, e.Name, a.Shiftcode, MIN(a.AttDate) AS FromDate, MAX(a.AttDate) AS ToDate, COUNT(*) AS Days
    FROM employee e INNER JOIN Attendance a ON a.empid = e.empid
    WHERE e.locid = @locid AND a.Status <> 'A' AND DATEDIFF(day, a.AttDate, GETDATE()) >= 1 AND DATEDIFF(day, a.AttDate, GETDATE()) <= 7
    GROUP BY e.empid, e.empcode, e.Name, a.Shiftcode
    HAVING COUNT(*) = 7
END
GO
-- Continuous absent 5 days: employees of the location absent (Status A) on each of the 5 days before today.
CREATE PROCEDURE LAMS_Sch_Automail_ContinousAbsent_5Days @locid int
AS
BEGIN
    SELECT e.empcode AS EmpCode, e.Name, MIN(a.AttDate) AS FromDate, MAX(a.AttDate) AS ToDate
    FROM employee e INNER JOIN Attendance a ON a.empid = e.empid
    WHERE e.locid = @locid AND a.Status = 'A' AND DATEDIFF(day, a.AttDate, GETDATE()) >= 1 AND DATEDIFF(day, a.AttDate, GETDATE()) <= 5
    GROUP BY e.empid, e.empcode, e.Name
    HAVING COUNT(*) = 5
END
GO
-- Overtime: the previous day's rows of the location with more than 9 work hours.
CREATE PROCEDURE LMS_Sch_Automail_Overtime @locid int
AS
BEGIN
    SELECT e.empcode AS Empcode, e.Name, e.Department, a.AttDate AS Date, a.Shiftcode, a.Intime, a.Outtime, a.WorkHrs
    FROM employee e INNER JOIN Attendance a ON a.empid = e.empid
    WHERE e.locid = @locid AND DATEDIFF(day, a.AttDate, GETDATE()) = 1 AND a.WorkHrs > 9
    ORDER BY e.empcode
END
GO
-- Weekly overtime: over the 7 days before today, each employee's work hours beyond 9 on the days worked more than 9, summed.
CREATE PROCEDURE LMS_Sch_Automail_Overtime_Weekly_ToAdmin @locid int
AS
BEGIN
    SELECT DATEADD(day, -7, CONVERT(date, GETDATE())) AS FromDate, DATEADD(day, -1, CONVERT(date, GETDATE())) AS ToDate, e.empcode AS Empcode, e.Name, e.Department, SUM(a.WorkHrs - 9) AS Overtime
    FROM employee e INNER JOIN Attendance a ON a.empid = e.empid
    WHERE e.locid = @locid AND DATEDIFF(day, a.AttDate, GETDATE()) >= 1 AND DATEDIFF(day, a.AttDate, GETDATE()) <= 7 AND a.WorkHrs > 9
    GROUP BY e.empid, e.empcode, e.Name, e.Department
    ORDER BY e.empcode
END
GO
-- Overtime over a period: over the @days days before today, employees with overtime (work hours beyond 9 on a day, summed), with their total work hours. The monthly and quarterly reports take 30 and 90 days.
CREATE PROCEDURE Overtime_ToAdmin_Days @locid int, @days int
AS
BEGIN
    SELECT DATEADD(day, 0 - @days, CONVERT(date, GETDATE())) AS FromDate, DATEADD(day, -1, CONVERT(date, GETDATE())) AS ToDate, e.empcode AS Empcode, e.Name, e.Department, SUM(a.WorkHrs) AS WorkHrs, SUM(CASE WHEN a.WorkHrs > 9 THEN a.WorkHrs - 9 ELSE 0 END) AS Overtime
    FROM employee e INNER JOIN Attendance a ON a.empid = e.empid
    WHERE e.locid = @locid AND DATEDIFF(day, a.AttDate, GETDATE()) >= 1 AND DATEDIFF(day, a.AttDate, GETDATE()) <= @days
    GROUP BY e.empid, e.empcode, e.Name, e.Department
    HAVING SUM(CASE WHEN a.WorkHrs > 9 THEN a.WorkHrs - 9 ELSE 0 END) > 0
    ORDER BY e.empcode
END
GO
CREATE PROCEDURE LAMS_Sch_Automail_Overtime_Monthly_ToAdmin @locid int
AS
EXEC Overtime_ToAdmin_Days @locid, 30
GO
CREATE PROCEDURE LMS_Sch_Automail_Overtime_Quarterly_ToAdmin @locid int
AS
EXEC Overtime_ToAdmin_Days @locid, 90
GO
-- Shiftwise head count: the previous day's present employees of the location counted per shift, male, female and in total.
CREATE PROCEDURE LAMS_Sch_Automail_Shiftwise_HeadCount @locid int
AS
BEGIN
    SELECT a.Shiftcode, SUM(CASE WHEN e.Gender = 'M' THEN 1 ELSE 0 END) AS Male, SUM(CASE WHEN e.Gender = 'F' THEN 1 ELSE 0 END) AS Female, COUNT(*) AS Total_Count
    FROM employee e INNER JOIN Attendance a ON a.empid = e.empid
    WHERE e.locid = @locid AND a.Status <> 'A' AND DATEDIFF(day, a.AttDate, GETDATE()) = 1
    GROUP BY a.Shiftcode
    ORDER BY a.Shiftcode
END
GO
-- Miss punch, full day and half day absent: the previous day's rows of the location with Status MP, A or HD; Halfday is Yes for HD.
CREATE PROCEDURE LMS_Sch_Automail_MissPunch_FullDay_HalfdayAbsent_ToAdmin @locid int
AS
BEGIN
    SELECT a.AttDate AS Date, e.empcode AS Empcode, e.Name, a.Shiftcode, a.Intime, a.Outtime, a.Status, CASE WHEN a.Status = 'HD' THEN 'Yes' ELSE 'No' END AS Halfday
    FROM employee e INNER JOIN Attendance a ON a.empid = e.empid
    WHERE e.locid = @locid AND DATEDIFF(day, a.AttDate, GETDATE()) = 1 AND (a.Status = 'MP' OR a.Status = 'A' OR a.Status = 'HD')
    ORDER BY e.empcode
END
GO
-- Miss punch, full day and half day absent to the employee: the employee's own previous-day row if its Status is MP, A or HD; Halfday is Yes for HD.
CREATE PROCEDURE LMS_Sch_Automail_MissPunch_FullDay_HalfdayAbsent_ToEmployee @empid int
AS
BEGIN
    SELECT a.AttDate AS Date, e.empcode AS Empcode, e.Name, a.Shiftcode, a.Intime, a.Outtime, a.Status, CASE WHEN a.Status = 'HD' THEN 'Yes' ELSE 'No' END AS Halfday
    FROM employee e INNER JOIN Attendance a ON a.empid = e.empid
    WHERE e.empid = @empid AND DATEDIFF(day, a.AttDate, GETDATE()) = 1 AND (a.Status = 'MP' OR a.Status = 'A' OR a.Status = 'HD')
END
GO
-- Full day, half day absent and miss punch to the reporting officer: the previous day's rows with Status MP, A or HD of the employees whose reptto is @empid, with the officer's code and name (foempcode, foname); Halfday is Yes for HD.
CREATE PROCEDURE Lams_Sch_Automail_Fullday_halfday_absent_misspunch_ToRecommend @empid int
AS
BEGIN
    SELECT a.AttDate AS Date, e.empcode AS Empcode, e.Name AS EmpName, r.empcode AS foempcode, r.Name AS foname, a.Intime, a.Outtime, a.Status, CASE WHEN a.Status = 'HD' THEN 'Yes' ELSE 'No' END AS Halfday
    FROM employee e INNER JOIN employee r ON r.empid = e.reptto INNER JOIN Attendance a ON a.empid = e.empid
    WHERE e.reptto = @empid AND DATEDIFF(day, a.AttDate, GETDATE()) = 1 AND (a.Status = 'MP' OR a.Status = 'A' OR a.Status = 'HD')
    ORDER BY e.empcode
END
GO
-- Work hours less than 7: the previous day's rows of the location with both punches and fewer than 7 work hours.
CREATE PROCEDURE LMS_Sch_Automail_WorkHours_7_hours @locid int
AS
BEGIN
    SELECT a.AttDate AS Date, a.Shiftcode, e.empcode AS Empcode, e.Name, e.Department, a.Intime, a.Outtime, a.WorkHrs
    FROM employee e INNER JOIN Attendance a ON a.empid = e.empid
    WHERE e.locid = @locid AND DATEDIFF(day, a.AttDate, GETDATE()) = 1 AND a.Intime <> '' AND a.Outtime <> '' AND a.WorkHrs < 7
    ORDER BY e.empcode
END
GO
-- Work hours less than 4: the previous day's rows of the location with both punches and fewer than 4 work hours.
CREATE PROCEDURE LMS_Sch_Automail_WorkHours_4_hours_ToAdmin @locid int
AS
BEGIN
    SELECT a.AttDate AS Date, a.Shiftcode, e.empcode AS Empcode, e.Name, e.Department, a.Intime, a.Outtime, a.WorkHrs
    FROM employee e INNER JOIN Attendance a ON a.empid = e.empid
    WHERE e.locid = @locid AND DATEDIFF(day, a.AttDate, GETDATE()) = 1 AND a.Intime <> '' AND a.Outtime <> '' AND a.WorkHrs < 4
    ORDER BY e.empcode
END
GO
-- Work hours less than 4 to the employee: the employee's own previous-day row if it has both punches and fewer than 4 work hours.
CREATE PROCEDURE LMS_Sch_Automail_WorkHours_4_hours_ToEmployee @empid int
AS
BEGIN
    SELECT a.AttDate AS Date, e.empcode AS Empcode, e.Name, e.Department, a.Intime, a.Outtime, a.Shiftcode, a.WorkHrs
    FROM employee e INNER JOIN Attendance a ON a.empid = e.empid
    WHERE e.empid = @empid AND DATEDIFF(day, a.AttDate, GETDATE()) = 1 AND a.Intime <> '' AND a.Outtime <> '' AND a.WorkHrs < 4
END
GO
-- Time-wise arrival: the previous day's rows of the location with an in punch, in order of in time.
CREATE PROCEDURE Lams_Sch_Automail_TimeWise_Arrival_Report @locid int
AS
BEGIN
    SELECT a.AttDate AS Date, e.empcode AS EmpCode, e.Name, e.Department, a.Intime, a.Outtime, a.Shiftcode
    FROM employee e INNER JOIN Attendance a ON a.empid = e.empid
    WHERE e.locid = @locid AND DATEDIFF(day, a.AttDate, GETDATE()) = 1 AND a.Intime <> ''
    ORDER BY a.Intime
END
GO
-- Time-wise exit: the previous day's rows of the location with an out punch, in order of out time.
CREATE PROCEDURE Lams_Sch_Automail_TimeWise_Exit_Report @locid int
AS
BEGIN
    SELECT a.AttDate AS Date, e.empcode AS EmpCode, e.Name, e.Department, a.Intime, a.Outtime, a.Shiftcode
    FROM employee e INNER JOIN Attendance a ON a.empid = e.empid
    WHERE e.locid = @locid AND DATEDIFF(day, a.AttDate, GETDATE()) = 1 AND a.Outtime <> ''
    ORDER BY a.Outtime
END
GO
