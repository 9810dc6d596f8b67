-- The program's own database (connection string "name", catalog SmartFP): the tables the screens
-- read and write, the procedures they call, and the first rows a new installation needs. Load it
-- once into an empty database; batches are separated by GO lines.

CREATE TABLE Location (Locid int IDENTITY(1,1) PRIMARY KEY, Loccode varchar(20), Location varchar(100), readerType varchar(1))
GO
CREATE TABLE Readers (ReaderID int IDENTITY(1,1) PRIMARY KEY, ReaderNo int, IPAddress varchar(50), InOut varchar(1), Area varchar(100), LocId int, RFID bit DEFAULT 0, VerifyStyle int, DisconnectTime datetime NULL)
GO
CREATE TABLE VerificationMode (Id int IDENTITY(1,1) PRIMARY KEY, VerifyMode varchar(50), VerifyStyle int)
GO
CREATE TABLE FingerPrintTemplates (EnrollNo varchar(20), Name varchar(50), ReaderId int, FPPassword varchar(20), FingerNumber int, Privilege int, Features varchar(max), CardNumber varchar(20), VerifyStyle int, FaceIndex int, FaceTemplate varchar(max), FaceDataLength int)
GO
CREATE TABLE Readerstatus (ReaderNo int, IPAddress varchar(50), CreatedDate datetime)
GO
CREATE TABLE PunchData (PunchId int IDENTITY(1,1) PRIMARY KEY, EmpCode varchar(20), PunchDate datetime, PunchTime varchar(5), InOut varchar(1), ReaderId int, CreatedDate datetime DEFAULT GETDATE())
GO
-- Create User inserts only the name and password, then sets each right, so the rights start at 0.
CREATE TABLE FPUserManagement (UserId int IDENTITY(1,1) PRIMARY KEY, UserName varchar(50), Pword varchar(50), Masters bit DEFAULT 0, Operations bit DEFAULT 0, [View] bit DEFAULT 0, UserManagement bit DEFAULT 0)
GO
CREATE TABLE FPSubUserManagement (UserId int, LocId int)
GO
CREATE TABLE FPUserDetails (UserId int, MainMenu varchar(50), SubMenu varchar(50))
GO
CREATE TABLE SystemLogs (Software varchar(100), [Option] varchar(50), UserId int, ActionQuery varchar(max))
GO
CREATE TABLE LogsStorePath (AttLogsPath varchar(255), DailyLogsPath varchar(255))
GO
CREATE TABLE FTPSettings (URL varchar(255), FTPUser varchar(50), FTPPassword varchar(50), FTPFolder varchar(255))
GO
-- The settings screen writes neither Port nor SSlFlag; AutoMail reads both.
CREATE TABLE SMTPSettings (SMTPServer varchar(100), FromEmail varchar(100), UserName varchar(100), Password varchar(100), Port int DEFAULT 25, SSlFlag bit DEFAULT 0)
GO

-- A punch is stored once, however often the same reader is downloaded.
CREATE PROCEDURE DATADOWNLOAD @CARD varchar(20), @PUNCHDATE datetime, @PUNCHTIME varchar(5), @INOUT varchar(1), @READERID int
AS
BEGIN
    IF NOT EXISTS (SELECT PunchId FROM PunchData WHERE EmpCode = @CARD AND PunchDate = @PUNCHDATE AND PunchTime = @PUNCHTIME AND ReaderId = @READERID)
        INSERT INTO PunchData (EmpCode, PunchDate, PunchTime, InOut, ReaderId) VALUES (@CARD, @PUNCHDATE, @PUNCHTIME, @INOUT, @READERID)
END
GO
CREATE PROCEDURE GetDeviceLogList @FromDate datetime, @ToDate datetime, @ReaderId int
AS
BEGIN
    SELECT p.CreatedDate, p.EmpCode AS Empcode, p.PunchDate AS [Date], p.PunchTime AS [Time], p.InOut, r.Area, l.Location
    FROM PunchData p, Readers r, Location l
    WHERE p.ReaderId = r.ReaderID AND r.LocId = l.Locid AND p.ReaderId = @ReaderId AND p.PunchDate >= @FromDate AND p.PunchDate <= @ToDate
    ORDER BY p.PunchDate, p.PunchTime
END
GO
-- The login: the user row for a matching name and password, then that user's locations and sub-menus.
CREATE PROCEDURE UserLogin @UserName varchar(50), @Pword varchar(50)
AS
BEGIN
    SELECT UserId, UserName FROM FPUserManagement WHERE UserName = @UserName AND Pword = @Pword
END
GO
CREATE PROCEDURE UserLocations @UserId int
AS
BEGIN
    SELECT LocId FROM FPSubUserManagement WHERE UserId = @UserId ORDER BY LocId
END
GO
CREATE PROCEDURE UserOptions @UserId int
AS
BEGIN
    SELECT SubMenu FROM FPUserDetails WHERE UserId = @UserId
END
GO

-- The verify styles the code names: a FACE reader set to 128, 144 or 147 keeps fingers with the face;
-- 132 is the style of card rows.
INSERT INTO VerificationMode (VerifyMode, VerifyStyle) VALUES ('FINGERPRINT', 128)
INSERT INTO VerificationMode (VerifyMode, VerifyStyle) VALUES ('CARD', 132)
INSERT INTO VerificationMode (VerifyMode, VerifyStyle) VALUES ('FACE', 144)
INSERT INTO VerificationMode (VerifyMode, VerifyStyle) VALUES ('FACE AND FINGERPRINT', 147)
GO
-- Logs go to the program's working folder until Masters > Logs Store Path changes them.
INSERT INTO LogsStorePath (AttLogsPath, DailyLogsPath) VALUES ('.', '.')
GO
-- The first user, admin with password admin, with every right in Create User's tree.
INSERT INTO FPUserManagement (UserName, Pword, Masters, Operations, [View], UserManagement) VALUES ('admin', 'admin', 1, 1, 1, 1)
INSERT INTO FPUserDetails (UserId, MainMenu, SubMenu) VALUES (1, 'Masters', 'Location')
INSERT INTO FPUserDetails (UserId, MainMenu, SubMenu) VALUES (1, 'Masters', 'Readers')
INSERT INTO FPUserDetails (UserId, MainMenu, SubMenu) VALUES (1, 'Masters', 'LogsStorePath')
INSERT INTO FPUserDetails (UserId, MainMenu, SubMenu) VALUES (1, 'Masters', 'FTPSettings')
INSERT INTO FPUserDetails (UserId, MainMenu, SubMenu) VALUES (1, 'Masters', 'SMTPSettings')
INSERT INTO FPUserDetails (UserId, MainMenu, SubMenu) VALUES (1, 'Operations', 'ReaderSettings')
INSERT INTO FPUserDetails (UserId, MainMenu, SubMenu) VALUES (1, 'Operations', 'DataCollection')
INSERT INTO FPUserDetails (UserId, MainMenu, SubMenu) VALUES (1, 'Operations', 'DownloadUsers')
INSERT INTO FPUserDetails (UserId, MainMenu, SubMenu) VALUES (1, 'Operations', 'UploadUsers')
INSERT INTO FPUserDetails (UserId, MainMenu, SubMenu) VALUES (1, 'Operations', 'DeleteUsers')
INSERT INTO FPUserDetails (UserId, MainMenu, SubMenu) VALUES (1, 'Operations', 'DeleteAdminAllUsers')
INSERT INTO FPUserDetails (UserId, MainMenu, SubMenu) VALUES (1, 'Operations', 'EnableUsers')
INSERT INTO FPUserDetails (UserId, MainMenu, SubMenu) VALUES (1, 'View', 'ViewDeviceStatus')
GO

-- The tables and procedures of AutoMail's scheduled reports.
-- Recipients: a location gets a report when MailSendingSettings has a row for that location and the
-- report's MessageType; the report then goes to every To and Cc address stored for that location and
-- MessageTypeId.
-- Contractor reports go to Contractor.EmailId (several addresses separated by ';').
-- Employee.EmpCode is the readers' enroll number (PunchData.EmpCode); Gender is M or F; Contid is the
-- employee's contractor (NULL for own staff). Days are counted back from today; "the previous day" is
-- yesterday. An employee's day: first punch = in time, last punch = out time; work hours = out time
-- less in time; one punch time alone is a miss punch.

CREATE TABLE MessageType (MessageTypeId int IDENTITY(1,1) PRIMARY KEY, MessageType varchar(50))
GO
CREATE TABLE MailSendingSettings (Id int IDENTITY(1,1) PRIMARY KEY, locid int, MessageTypeId int, MailType varchar(2), EmailId varchar(100))
GO
CREATE TABLE Contractor (Contid int IDENTITY(1,1) PRIMARY KEY, Contractor varchar(100), locid int, EmailId varchar(255), NoOfPersonsLabour int DEFAULT 0)
GO
CREATE TABLE Employee (EmpCode varchar(20) PRIMARY KEY, Name varchar(100), Contid int NULL, Department varchar(50), Category varchar(50), Shiftcode varchar(10), Gender varchar(1), locid int)
GO
INSERT INTO MessageType (MessageType) VALUES ('continuous absenteeism')
INSERT INTO MessageType (MessageType) VALUES ('CP7_Days_Shift')
INSERT INTO MessageType (MessageType) VALUES ('CP9Days')
INSERT INTO MessageType (MessageType) VALUES ('CCMD')
INSERT INTO MessageType (MessageType) VALUES ('WorkhrsL7')
INSERT INTO MessageType (MessageType) VALUES ('OTAdmin9')
INSERT INTO MessageType (MessageType) VALUES ('SWHC')
INSERT INTO MessageType (MessageType) VALUES ('HeadCountExceed')
INSERT INTO MessageType (MessageType) VALUES ('AdMissPunchHF')
INSERT INTO MessageType (MessageType) VALUES ('ShiftwiseTimeCard')
GO
-- Continuous absence: employees of the location with no punch on any of the 10 days before today.
CREATE PROCEDURE Automail_ContinousAbsent_10Days_scheduler @locid int
AS
BEGIN
    SELECT e.EmpCode, e.Name, ISNULL(c.Contractor, '') AS Contractor, DATEADD(day, -10, CONVERT(date, GETDATE())) AS FromDate, DATEADD(day, -1, CONVERT(date, GETDATE())) AS ToDate
    FROM Employee e LEFT JOIN Contractor c ON c.Contid = e.Contid
    WHERE e.locid = @locid AND NOT EXISTS (SELECT p.PunchId FROM PunchData p WHERE p.EmpCode = e.EmpCode AND DATEDIFF(day, p.PunchDate, GETDATE()) BETWEEN 1 AND 10)
    ORDER BY e.EmpCode
END
GO
-- Continuous presence with the shift: employees of the location with a punch on each of the 7 days before today.
CREATE PROCEDURE Sch_Automail_ContinousPresent_7_Days_Shift @locid int
AS
BEGIN
    SELECT e.EmpCode, e.Name, e.Shiftcode, ISNULL(c.Contractor, '') AS Contractor, MIN(p.PunchDate) AS FromDate, MAX(p.PunchDate) AS ToDate, COUNT(DISTINCT p.PunchDate) AS Days
    FROM Employee e LEFT JOIN Contractor c ON c.Contid = e.Contid INNER JOIN PunchData p ON p.EmpCode = e.EmpCode
    WHERE e.locid = @locid AND DATEDIFF(day, p.PunchDate, GETDATE()) BETWEEN 1 AND 7
    GROUP BY e.EmpCode, e.Name, e.Shiftcode, c.Contractor
    HAVING COUNT(DISTINCT p.PunchDate) = 7
    ORDER BY e.EmpCode
END
GO
-- Continuous presence: employees of the location with a punch on each of the 9 days before today.
CREATE PROCEDURE Sch_Automail_ContinousPresent_9Days @locid int
AS
BEGIN
    SELECT e.EmpCode, e.Name, ISNULL(c.Contractor, '') AS Contractor, MIN(p.PunchDate) AS FromDate, MAX(p.PunchDate) AS ToDate, COUNT(DISTINCT p.PunchDate) AS Days
    FROM Employee e LEFT JOIN Contractor c ON c.Contid = e.Contid INNER JOIN PunchData p ON p.EmpCode = e.EmpCode
    WHERE e.locid = @locid AND DATEDIFF(day, p.PunchDate, GETDATE()) BETWEEN 1 AND 9
    GROUP BY e.EmpCode, e.Name, c.Contractor
    HAVING COUNT(DISTINCT p.PunchDate) = 9
    ORDER BY e.EmpCode
END
GO
-- Monthly man-days per category and contractor of the location, over the 30 days before today: present = an employee's day with a punch, absent = the employee's other days of the 30.
CREATE PROCEDURE Sch_Automail_Contractor_Category_ManDays @locid int
AS
BEGIN
    SELECT x.Category, x.Contractor, SUM(x.Days) AS Present_Count, COUNT(*) * 30 - SUM(x.Days) AS Absent_Count
    FROM (SELECT e.Category, ISNULL(c.Contractor, '') AS Contractor,
            (SELECT COUNT(DISTINCT p.PunchDate) FROM PunchData p WHERE p.EmpCode = e.EmpCode AND DATEDIFF(day, p.PunchDate, GETDATE()) BETWEEN 1 AND 30) AS Days
          FROM Employee e LEFT JOIN Contractor c ON c.Contid = e.Contid
          WHERE e.locid = @locid) x
    GROUP BY x.Category, x.Contractor
    ORDER BY x.Category, x.Contractor
END
GO
-- Work hours less than 7: the previous day's employees of the location with two punch times and under 7 hours from the first to the last.
CREATE PROCEDURE Sch_Automail_WorkHours_7_hours @locid int
AS
BEGIN
    SELECT d.PunchDate AS Date, e.Shiftcode, e.EmpCode AS Empcode, e.Name, e.Department, d.Intime, d.Outtime, ROUND(DATEDIFF(minute, d.Intime, d.Outtime) / 60.0, 2) AS WorkHrs
    FROM Employee e INNER JOIN (SELECT EmpCode, PunchDate, MIN(PunchTime) AS Intime, MAX(PunchTime) AS Outtime FROM PunchData WHERE DATEDIFF(day, PunchDate, GETDATE()) = 1 GROUP BY EmpCode, PunchDate) d ON d.EmpCode = e.EmpCode
    WHERE e.locid = @locid AND d.Intime <> d.Outtime AND DATEDIFF(minute, d.Intime, d.Outtime) < 420
    ORDER BY e.EmpCode
END
GO
-- Overtime: the previous day's employees of the location with more than 9 hours from the first punch to the last.
CREATE PROCEDURE Sch_Automail_Overtime_Admin @locid int
AS
BEGIN
    SELECT e.EmpCode AS Empcode, e.Name, e.Department, d.PunchDate AS Date, e.Shiftcode, d.Intime, d.Outtime, ROUND(DATEDIFF(minute, d.Intime, d.Outtime) / 60.0, 2) AS WorkHrs
    FROM Employee e INNER JOIN (SELECT EmpCode, PunchDate, MIN(PunchTime) AS Intime, MAX(PunchTime) AS Outtime FROM PunchData WHERE DATEDIFF(day, PunchDate, GETDATE()) = 1 GROUP BY EmpCode, PunchDate) d ON d.EmpCode = e.EmpCode
    WHERE e.locid = @locid AND DATEDIFF(minute, d.Intime, d.Outtime) > 540
    ORDER BY e.EmpCode
END
GO
-- Overtime to the contractor: the previous day's employees of the contractor with more than 9 hours from the first punch to the last.
CREATE PROCEDURE Sch_Automail_Overtime_ToContractor @contid int
AS
BEGIN
    SELECT e.EmpCode AS Empcode, e.Name, e.Department, c.Contractor, d.Intime, d.Outtime, e.Shiftcode, ROUND(DATEDIFF(minute, d.Intime, d.Outtime) / 60.0, 2) AS WorkHrs
    FROM Employee e INNER JOIN Contractor c ON c.Contid = e.Contid
    INNER JOIN (SELECT EmpCode, PunchDate, MIN(PunchTime) AS Intime, MAX(PunchTime) AS Outtime FROM PunchData WHERE DATEDIFF(day, PunchDate, GETDATE()) = 1 GROUP BY EmpCode, PunchDate) d ON d.EmpCode = e.EmpCode
    WHERE e.Contid = @contid AND DATEDIFF(minute, d.Intime, d.Outtime) > 540
    ORDER BY e.EmpCode
END
GO
-- Overtime to the contractor over a period: each of the @days days before today on which an employee of the contractor had more than 9 hours from the first punch to the last (in and out times carry the day). The weekly, monthly and quarterly reports take 7, 30 and 90 days.
CREATE PROCEDURE Overtime_ToContractor_Days @contid int, @days int
AS
BEGIN
    SELECT DATEADD(day, 0 - @days, CONVERT(date, GETDATE())) AS FromDate, DATEADD(day, -1, CONVERT(date, GETDATE())) AS ToDate, e.EmpCode AS Empcode, e.Name, e.Department, c.Contractor,
        CONVERT(varchar(11), d.PunchDate, 106) + ' ' + d.Intime AS Intime, CONVERT(varchar(11), d.PunchDate, 106) + ' ' + d.Outtime AS Outtime, e.Shiftcode, ROUND(DATEDIFF(minute, d.Intime, d.Outtime) / 60.0, 2) AS WorkHrs
    FROM Employee e INNER JOIN Contractor c ON c.Contid = e.Contid
    INNER JOIN (SELECT EmpCode, PunchDate, MIN(PunchTime) AS Intime, MAX(PunchTime) AS Outtime FROM PunchData WHERE DATEDIFF(day, PunchDate, GETDATE()) BETWEEN 1 AND @days GROUP BY EmpCode, PunchDate) d ON d.EmpCode = e.EmpCode
    WHERE e.Contid = @contid AND DATEDIFF(minute, d.Intime, d.Outtime) > 540
    ORDER BY e.EmpCode, d.PunchDate
END
GO
CREATE PROCEDURE Sch_Automail_Overtime_ToContractor_Weekly @contid int
AS
EXEC Overtime_ToContractor_Days @contid, 7
GO
CREATE PROCEDURE Sch_Automail_Overtime_ToContractor_Monthly @contid int
AS
EXEC Overtime_ToContractor_Days @contid, 30
GO
CREATE PROCEDURE Sch_Automail_Overtime_ToContractor_Quarterly @contid int
AS
EXEC Overtime_ToContractor_Days @contid, 90
GO
-- Shiftwise head count: today's employees of the location with a punch, counted per shift, male, female and in total.
CREATE PROCEDURE Sch_Automail_Shiftwise_HeadCount @locid int
AS
BEGIN
    SELECT e.Shiftcode, SUM(CASE WHEN e.Gender = 'M' THEN 1 ELSE 0 END) AS Male, SUM(CASE WHEN e.Gender = 'F' THEN 1 ELSE 0 END) AS Female, COUNT(*) AS Total
    FROM Employee e
    WHERE e.locid = @locid AND EXISTS (SELECT p.PunchId FROM PunchData p WHERE p.EmpCode = e.EmpCode AND DATEDIFF(day, p.PunchDate, GETDATE()) = 0)
    GROUP BY e.Shiftcode
    ORDER BY e.Shiftcode
END
GO
-- Head count exceeded: the location's contractors with more of their employees punching today than their stated labour count.
CREATE PROCEDURE Sch_Automail_HeadCountExceed_Contractor @locid int
AS
BEGIN
    SELECT c.Contractor, c.NoOfPersonsLabour AS noOfPersonsLabour, COUNT(DISTINCT p.EmpCode) AS ActualheadCount, COUNT(DISTINCT p.EmpCode) - c.NoOfPersonsLabour AS ExceedCount
    FROM Contractor c INNER JOIN Employee e ON e.Contid = c.Contid INNER JOIN PunchData p ON p.EmpCode = e.EmpCode
    WHERE c.locid = @locid AND DATEDIFF(day, p.PunchDate, GETDATE()) = 0
    GROUP BY c.Contid, c.Contractor, c.NoOfPersonsLabour
    HAVING COUNT(DISTINCT p.EmpCode) > c.NoOfPersonsLabour
    ORDER BY c.Contractor
END
GO
-- Absent, miss punch and half day to the contractor: the contractor's employees who on the previous day had no punch (Absent), one punch time (MissPunch), or under 4.5 hours from the first punch to the last (Halfday Yes).
CREATE PROCEDURE Sch_Automail_Contractor_Fullday_halfday_absent_misspunch @contid int
AS
BEGIN
    SELECT e.EmpCode AS Empcode, e.Name AS EmpName, e.Department, c.Contractor, ISNULL(d.Intime, '') AS Intime, CASE WHEN d.Intime = d.Outtime THEN '' ELSE ISNULL(d.Outtime, '') END AS Outtime,
        CASE WHEN d.EmpCode IS NULL THEN 'Absent' WHEN d.Intime = d.Outtime THEN 'MissPunch' ELSE 'Present' END AS Status,
        CASE WHEN d.Intime <> d.Outtime AND DATEDIFF(minute, d.Intime, d.Outtime) < 270 THEN 'Yes' ELSE 'No' END AS Halfday
    FROM Employee e INNER JOIN Contractor c ON c.Contid = e.Contid
    LEFT JOIN (SELECT EmpCode, MIN(PunchTime) AS Intime, MAX(PunchTime) AS Outtime FROM PunchData WHERE DATEDIFF(day, PunchDate, GETDATE()) = 1 GROUP BY EmpCode) d ON d.EmpCode = e.EmpCode
    WHERE e.Contid = @contid AND (d.EmpCode IS NULL OR d.Intime = d.Outtime OR DATEDIFF(minute, d.Intime, d.Outtime) < 270)
    ORDER BY e.EmpCode
END
GO
-- Miss punch, full day and half day absent to the admin: the location's employees who on the previous day had no punch (Absent), one punch time (MissPunch), or under 4.5 hours from the first punch to the last (Halfday Yes).
CREATE PROCEDURE Sch_Automail_MissPunch_FullDay_HalfdayAbsent_ToAdmin @locid int
AS
BEGIN
    SELECT DATEADD(day, -1, CONVERT(date, GETDATE())) AS Date, e.EmpCode AS Empcode, e.Name, e.Shiftcode, ISNULL(d.Intime, '') AS Intime, CASE WHEN d.Intime = d.Outtime THEN '' ELSE ISNULL(d.Outtime, '') END AS Outtime,
        CASE WHEN d.EmpCode IS NULL THEN 'Absent' WHEN d.Intime = d.Outtime THEN 'MissPunch' ELSE 'Present' END AS Status,
        CASE WHEN d.Intime <> d.Outtime AND DATEDIFF(minute, d.Intime, d.Outtime) < 270 THEN 'Yes' ELSE 'No' END AS Halfday
    FROM Employee e
    LEFT JOIN (SELECT EmpCode, MIN(PunchTime) AS Intime, MAX(PunchTime) AS Outtime FROM PunchData WHERE DATEDIFF(day, PunchDate, GETDATE()) = 1 GROUP BY EmpCode) d ON d.EmpCode = e.EmpCode
    WHERE e.locid = @locid AND (d.EmpCode IS NULL OR d.Intime = d.Outtime OR DATEDIFF(minute, d.Intime, d.Outtime) < 270)
    ORDER BY e.EmpCode
END
GO
-- Shiftwise time card: every employee of the location for the previous day, by shift, with the first and last punch and Present, MissPunch (one punch time) or Absent (no punch).
CREATE PROCEDURE Sch_Automail_Shiftwise_Timecard_Report @locid int
AS
BEGIN
    SELECT DATEADD(day, -1, CONVERT(date, GETDATE())) AS Date, e.EmpCode AS Empcode, e.Name, ISNULL(d.Intime, '') AS Intime, CASE WHEN d.Intime = d.Outtime THEN '' ELSE ISNULL(d.Outtime, '') END AS Outtime, e.Shiftcode,
        CASE WHEN d.EmpCode IS NULL THEN 'Absent' WHEN d.Intime = d.Outtime THEN 'MissPunch' ELSE 'Present' END AS Status
    FROM Employee e
    LEFT JOIN (SELECT EmpCode, MIN(PunchTime) AS Intime, MAX(PunchTime) AS Outtime FROM PunchData WHERE DATEDIFF(day, PunchDate, GETDATE()) = 1 GROUP BY EmpCode) d ON d.EmpCode = e.EmpCode
    WHERE e.locid = @locid
    ORDER BY e.Shiftcode, e.EmpCode
END
GO
