' Stand-in for Microsoft SQL Server, the database server that DBClass and DBClass_LAMS reach through
' System.Data.SqlClient. It speaks TDS on 127.0.0.1 and keeps each database in a SQLite file
' (DATADIR/<name>.db, the connection string's Initial Catalog), translating the small T-SQL dialect
' below into SQLite. Every answer comes from the SQLite data.
'
'   mono SqlServer.exe serve PORT DATADIR              serve until killed
'   mono SqlServer.exe load DATADIR DATABASE FILE.sql  run a script (batches split at lines "GO");
'                                                      errors go to stderr, exit code 1 if any batch failed
'
' Wire: PRELOGIN (no encryption), LOGIN7 (any user and password), SQL batches, RPC calls of stored
' procedures with named parameters (int, bit, float, datetime, char/varchar/nchar/nvarchar values;
' output and input-output parameters come back as return values), attention. A failing statement
' ends its batch and answers with an error (SqlException on the client).
'
' T-SQL DIALECT (write procedures and scripts only with this):
' - Statements, several to a batch, ';' optional: SELECT, INSERT [INTO] ... VALUES/SELECT, UPDATE t SET
'   ... WHERE, DELETE [FROM] t WHERE, WITH cte AS (...) SELECT, DECLARE @v [AS] type [= expr] [, ...],
'   SET @v = expr (SET NOCOUNT etc. are ignored), SELECT @v = expr [, @w = expr] [FROM ...] (assigns
'   row by row, in order, returns no rows), IF cond stmt [ELSE stmt] (cond may be [NOT] EXISTS (...)),
'   BEGIN ... END, RETURN, EXEC[UTE] name arg, ... (args positional or @p = value, OUTPUT allowed).
' - Scripts: CREATE TABLE t (col type [IDENTITY(1,1)] [PRIMARY KEY] [NOT NULL|NULL] [DEFAULT value],
'   ...); an IDENTITY column becomes the table's key. CREATE/ALTER PROCEDURE name @p type [= default]
'   [OUTPUT], ... AS body (the rest of the batch; may be BEGIN ... END). DROP PROCEDURE name,
'   DROP TABLE [IF EXISTS] t, CREATE INDEX/VIEW as in SQLite.
' - Types: int (also bigint, smallint, tinyint), bit (0/1, comes back as Boolean), datetime (also
'   date, smalldatetime), float (also real, decimal, numeric, money; comes back as float), char,
'   varchar, nchar, nvarchar, text, with (n) or (max). Text compares without regard to case, as in
'   SQL Server's default collation.
' - Names: [bracketed] names, dbo. prefixes, table aliases, joins, subqueries, GROUP BY/HAVING,
'   ORDER BY, DISTINCT, UNION, SELECT TOP n, LIKE, IN, BETWEEN, CASE, IS [NOT] NULL.
' - Dates are datetime values kept as 'yyyy-MM-dd HH:mm:ss' text, so they compare and sort in time
'   order. Literals and parameter values written '15-Dec-2026', '15-Dec-2026 08:07:00',
'   '2026-12-15' or '2026-12-15 08:07[:00]' are taken as datetimes.
' - Operators: + adds numbers, joins strings, adds days to a datetime; - subtracts; * / % as usual.
'   NULL in + or - gives NULL.
' - Functions: ISNULL, COALESCE, GETDATE(), DATEADD(part, n, d), DATEDIFF(part, a, b) (boundaries
'   crossed), DATEPART(part, d), DATENAME(month|weekday, d), YEAR, MONTH, DAY, CAST(x AS type)
'   (varchar or nvarchar without a length: the first 30 characters),
'   CONVERT(type, x [, style]) (styles 101, 103, 104, 105, 106, 108, 111, 112, 120, 23 for dates to
'   varchar), LEN, LEFT, RIGHT, SUBSTRING, CHARINDEX, UPPER, LOWER, LTRIM, RTRIM, REPLACE, ABS,
'   ROUND, COUNT, SUM, MIN, MAX, AVG, SCOPE_IDENTITY(), @@IDENTITY, @@ROWCOUNT.
'   Date parts: year|yy, quarter|qq, month|mm, dayofyear|dy, day|dd, week|wk, weekday|dw, hour|hh,
'   minute|mi, second|ss.
' - Not supported: temporary tables, table variables, WHILE, cursors, TRY/CATCH, transactions,
'   UPDATE/DELETE with a FROM join, OUTPUT clauses, PRINT, RAISERROR.
Module Program
    Private ReadOnly Dbs As New Dictionary(Of String, SqliteConnection)(StringComparer.OrdinalIgnoreCase)
    Private DataDir As String

    Function Main(args() As String) As Integer
        SqliteFunction.RegisterFunction(GetType(TsqlFunction))
        If args.Length = 3 AndAlso args(0) = "serve" Then
            DataDir = args(2)
            Dim l As New TcpListener(IPAddress.Loopback, CInt(args(1)))
            l.Start()
            Console.WriteLine("SqlServer stand-in listening on 127.0.0.1:" & args(1))
            Do
                Dim cl = l.AcceptTcpClient()
                Dim t As New Thread(Sub() Talk(cl))
                t.IsBackground = True
                t.Start()
            Loop
        ElseIf args.Length = 4 AndAlso args(0) = "load" Then
            DataDir = args(1)
            Return Load(args(2), args(3))
        End If
        Console.Error.WriteLine("usage: SqlServer.exe serve PORT DATADIR | load DATADIR DATABASE SCRIPT.sql")
        Return 2
    End Function

    ' One open SQLite connection per database, shared by all clients; callers lock it.
    Function OpenDb(name As String) As SqliteConnection
        SyncLock Dbs
            Dim c As SqliteConnection = Nothing
            If Not Dbs.TryGetValue(name, c) Then
                Directory.CreateDirectory(DataDir)
                c = New SqliteConnection("Data Source=" & Path.Combine(DataDir, name & ".db"))
                c.Open()
                Using cmd = c.CreateCommand()
                    cmd.CommandText = "CREATE TABLE IF NOT EXISTS __procs (name TEXT COLLATE NOCASE PRIMARY KEY, params TEXT, body TEXT)"
                    cmd.ExecuteNonQuery()
                End Using
                Dbs(name) = c
            End If
            Return c
        End SyncLock
    End Function

    Function Load(db As String, file As String) As Integer
        Dim s As New Session(OpenDb(db)), batch As New StringBuilder, failed = False, n = 0, start = 1
        For Each line In IO.File.ReadAllLines(file).Concat({"GO"})
            n += 1
            If line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase) Then
                If batch.ToString().Trim() <> "" Then
                    s.RunBatch(batch.ToString(), New TdsWriter)
                    If s.LastError IsNot Nothing Then
                        Console.Error.WriteLine(file & ", batch at line " & start & ": " & s.LastError)
                        failed = True
                    End If
                End If
                batch.Clear()
                start = n + 1
            Else
                batch.AppendLine(line)
            End If
        Next
        Return If(failed, 1, 0)
    End Function

    Sub Talk(cl As TcpClient)
        Dim st = cl.GetStream(), s As Session = Nothing
        Try
            Do
                Dim type As Integer
                Dim data = Receive(st, type)
                If data Is Nothing Then Exit Do
                Dim w As New TdsWriter
                Select Case type
                    Case &H12
                        w.PreLogin()
                    Case &H10
                        Dim db = Encoding.Unicode.GetString(data, BitConverter.ToUInt16(data, 68), BitConverter.ToUInt16(data, 70) * 2)
                        If db = "" Then db = "master"
                        s = New Session(OpenDb(db))
                        w.EnvChange(1, db, "master")
                        w.Collation()
                        w.LoginAck()
                        w.EnvChange(4, "4096", "4096")
                        w.Done(&HFD, 0, 0)
                    Case 1
                        Dim h = BitConverter.ToInt32(data, 0)
                        SyncLock s.Db
                            s.RunBatch(Encoding.Unicode.GetString(data, h, data.Length - h), w)
                        End SyncLock
                    Case 3
                        SyncLock s.Db
                            Rpc(s, data, w)
                        End SyncLock
                    Case 6
                        w.Done(&HFD, &H20, 0)
                    Case Else
                        Exit Do
                End Select
                Send(st, w.M.ToArray())
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
        Finally
            cl.Close()
        End Try
    End Sub

    ' Reads one message (packets up to the one marked last); Nothing when the client has gone.
    Function Receive(st As Stream, ByRef type As Integer) As Byte()
        Dim ms As New MemoryStream, h(7) As Byte
        Do
            If Not Fill(st, h, 8) Then Return Nothing
            type = h(0)
            Dim len = h(2) * 256 + h(3) - 8
            Dim buf(len - 1) As Byte
            If Not Fill(st, buf, len) Then Return Nothing
            ms.Write(buf, 0, len)
            If (h(1) And 1) = 1 Then Return ms.ToArray()
        Loop
    End Function

    Function Fill(st As Stream, buf() As Byte, n As Integer) As Boolean
        Dim p = 0
        While p < n
            Dim k = st.Read(buf, p, n - p)
            If k <= 0 Then Return False
            p += k
        End While
        Return True
    End Function

    ' Sends a reply in packets of at most 4096 bytes.
    Sub Send(st As Stream, data() As Byte)
        Dim p = 0, id = 1, ms As New MemoryStream
        Do
            Dim n = Math.Min(4088, data.Length - p)
            Dim h() As Byte = {4, If(p + n >= data.Length, 1, 0), (n + 8) >> 8, (n + 8) And 255, 0, 0, id And 255, 0}
            ms.Write(h, 0, 8)
            ms.Write(data, p, n)
            p += n
            id += 1
        Loop Until p >= data.Length
        ms.WriteTo(st)
    End Sub

    ' Reads an RPC request: the procedure's name, then each parameter's name, flags, type and value.
    Sub Rpc(s As Session, d() As Byte, w As TdsWriter)
        Dim ps As New List(Of RpcParam), name As String
        Try
            Dim p = BitConverter.ToInt32(d, 0)
            Dim nl = BitConverter.ToUInt16(d, p)
            If nl = &HFFFF Then
                name = "#" & BitConverter.ToUInt16(d, p + 2)
                p += 4
            Else
                name = Encoding.Unicode.GetString(d, p + 2, nl * 2)
                p += 2 + nl * 2
            End If
            p += 2
            While p < d.Length
                Dim pr As New RpcParam, l As Integer = d(p)
                pr.Name = Encoding.Unicode.GetString(d, p + 1, l * 2)
                p += 1 + l * 2
                pr.Out = (d(p) And 1) = 1
                Dim ty = d(p + 1)
                p += 2
                Select Case ty
                    Case &H26, &H68, &H6D, &H6F, &H6A, &H6C
                        Dim scale = 0
                        If ty = &H6A OrElse ty = &H6C Then scale = d(p + 2) : p += 2
                        l = d(p + 1)
                        p += 2
                        pr.Kind = If(ty = &H26, If(d(p - 2) = 8, "bigint", "int"), If(ty = &H68, "bit", If(ty = &H6F, "datetime", "float")))
                        If l = 0 Then
                            pr.Value = DBNull.Value
                        ElseIf ty = &H26 Then
                            pr.Value = If(l = 1, CLng(d(p)), If(l = 2, CLng(BitConverter.ToInt16(d, p)), If(l = 4, CLng(BitConverter.ToInt32(d, p)), BitConverter.ToInt64(d, p))))
                        ElseIf ty = &H68 Then
                            pr.Value = If(d(p) = 0, 0L, 1L)
                        ElseIf ty = &H6D Then
                            pr.Value = If(l = 4, CDbl(BitConverter.ToSingle(d, p)), BitConverter.ToDouble(d, p))
                        ElseIf ty = &H6F Then
                            pr.Value = Session.Canon(If(l = 8, Session.Base.AddDays(BitConverter.ToInt32(d, p)).AddMilliseconds(BitConverter.ToUInt32(d, p + 4) * 10.0 / 3),
                                                       Session.Base.AddDays(BitConverter.ToUInt16(d, p)).AddMinutes(BitConverter.ToUInt16(d, p + 2))))
                        Else
                            Dim m(15) As Byte
                            Array.Copy(d, p + 1, m, 0, Math.Min(12, l - 1))
                            pr.Value = CDbl(New Decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), d(p) = 0, CByte(scale)))
                        End If
                        p += l
                    Case &HE7, &HA7, &HEF, &HAF
                        Dim max = BitConverter.ToUInt16(d, p), b() As Byte = Nothing
                        p += 7
                        If max = &HFFFF Then
                            Dim total = BitConverter.ToUInt64(d, p)
                            p += 8
                            If total <> ULong.MaxValue Then
                                Dim ms As New MemoryStream
                                Do
                                    Dim cl = BitConverter.ToInt32(d, p)
                                    p += 4
                                    If cl = 0 Then Exit Do
                                    ms.Write(d, p, cl)
                                    p += cl
                                Loop
                                b = ms.ToArray()
                            End If
                        Else
                            l = BitConverter.ToUInt16(d, p)
                            p += 2
                            If l <> &HFFFF Then
                                b = New Byte(l - 1) {}
                                Array.Copy(d, p, b, 0, l)
                                p += l
                            End If
                        End If
                        pr.Kind = "str"
                        If b Is Nothing Then
                            pr.Value = DBNull.Value
                        Else
                            pr.Value = Session.DateFix(If(ty = &HE7 OrElse ty = &HEF, Encoding.Unicode, Encoding.GetEncoding(28591)).GetString(b))
                        End If
                    Case Else
                        Throw New SqlError("Parameter " & pr.Name & " has a type this server does not take (TDS type " & ty & ").")
                End Select
                ps.Add(pr)
            End While
        Catch ex As Exception
            w.Err(ex.Message)
            w.Done(&HFE, 2, 0)
            Return
        End Try
        s.RunRpc(name, ps, w)
    End Sub
End Module

Public Class RpcParam
    Public Name As String
    Public Value As Object
    Public Kind As String
    Public Out As Boolean
End Class

' Builds the token stream of one reply.
Public Class TdsWriter
    Public ReadOnly M As New MemoryStream
    Private ReadOnly B As New BinaryWriter(M)
    Private Shared ReadOnly CollationBytes() As Byte = {9, 4, &HD0, 0, &H34}

    Public Sub U8(v As Integer)
        B.Write(CByte(v))
    End Sub

    Public Sub U16(v As Integer)
        B.Write(CUShort(v))
    End Sub

    Public Sub I32(v As Integer)
        B.Write(v)
    End Sub

    Public Sub BVar(s As String)
        U8(s.Length)
        B.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub UsVar(s As String)
        U16(s.Length)
        B.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub PreLogin()
        Dim opts()() As Byte = {New Byte() {14, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
        Dim off = opts.Length * 5 + 1
        For i = 0 To opts.Length - 1
            U8(i) : U8(off >> 8) : U8(off And 255) : U8(0) : U8(opts(i).Length)
            off += opts(i).Length
        Next
        U8(&HFF)
        For Each o In opts
            B.Write(o)
        Next
    End Sub

    Public Sub EnvChange(type As Integer, nv As String, ov As String)
        U8(&HE3) : U16(3 + 2 * (nv.Length + ov.Length)) : U8(type) : BVar(nv) : BVar(ov)
    End Sub

    ' The client takes string parameters' collation from this.
    Public Sub Collation()
        U8(&HE3) : U16(8) : U8(7) : U8(5) : B.Write(CollationBytes) : U8(0)
    End Sub

    Public Sub LoginAck()
        Dim prog = "SqlServer stand-in"
        U8(&HAD) : U16(10 + prog.Length * 2) : U8(1)
        B.Write(New Byte() {&H74, 0, 0, 4})
        BVar(prog)
        B.Write(New Byte() {14, 0, 0, 0})
    End Sub

    Public Sub Done(tok As Integer, status As Integer, count As Long, Optional cmd As Integer = 0)
        U8(tok) : U16(status) : U16(cmd) : B.Write(count)
    End Sub

    Public Sub Err(msg As String)
        Dim server = "SqlServer"
        U8(&HAA) : U16(14 + 2 * (msg.Length + server.Length))
        I32(50000) : U8(1) : U8(16) : UsVar(msg) : BVar(server) : BVar("") : I32(1)
    End Sub

    Public Sub RetStatus(v As Integer)
        U8(&H79) : I32(v)
    End Sub

    Public Sub RetVal(ordinal As Integer, name As String, kind As String, v As Object)
        U8(&HAC) : U16(ordinal) : BVar(name) : U8(1) : I32(0) : U16(1)
        TypeInfo(kind) : Value(kind, v)
    End Sub

    ' Column kinds: int, bigint, bit, float, datetime, str (nvarchar(4000)), max (nvarchar(max)).
    Public Sub Result(names() As String, kinds() As String, rows As List(Of Object()))
        U8(&H81) : U16(names.Length)
        For i = 0 To names.Length - 1
            I32(0) : U16(1) : TypeInfo(kinds(i)) : BVar(names(i))
        Next
        For Each r In rows
            U8(&HD1)
            For i = 0 To names.Length - 1
                Value(kinds(i), r(i))
            Next
        Next
    End Sub

    Private Sub TypeInfo(kind As String)
        Select Case kind
            Case "int" : U8(&H26) : U8(4)
            Case "bigint" : U8(&H26) : U8(8)
            Case "bit" : U8(&H68) : U8(1)
            Case "float" : U8(&H6D) : U8(8)
            Case "datetime" : U8(&H6F) : U8(8)
            Case "str" : U8(&HE7) : U16(8000) : B.Write(CollationBytes)
            Case Else : U8(&HE7) : U16(&HFFFF) : B.Write(CollationBytes)
        End Select
    End Sub

    Private Sub Value(kind As String, v As Object)
        If v Is Nothing OrElse TypeOf v Is DBNull Then
            If kind = "str" Then
                U16(&HFFFF)
            ElseIf kind = "max" Then
                B.Write(ULong.MaxValue)
            Else
                U8(0)
            End If
            Return
        End If
        Select Case kind
            Case "int" : U8(4) : I32(Convert.ToInt32(v, CultureInfo.InvariantCulture))
            Case "bigint" : U8(8) : B.Write(Convert.ToInt64(v, CultureInfo.InvariantCulture))
            Case "bit" : U8(1) : U8(If(Convert.ToInt64(v) <> 0, 1, 0))
            Case "float" : U8(8) : B.Write(Convert.ToDouble(v, CultureInfo.InvariantCulture))
            Case "datetime"
                Dim d = If(TypeOf v Is DateTime, CDate(v), Session.ToDate(v))
                U8(8) : I32((d.Date - Session.Base).Days) : B.Write(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
            Case "str"
                Dim bs = Encoding.Unicode.GetBytes(Session.ToStr(v))
                U16(bs.Length) : B.Write(bs)
            Case Else
                Dim bs = Encoding.Unicode.GetBytes(Session.ToStr(v))
                B.Write(CULng(bs.Length))
                If bs.Length > 0 Then B.Write(bs.Length) : B.Write(bs)
                I32(0)
        End Select
    End Sub
End Class
