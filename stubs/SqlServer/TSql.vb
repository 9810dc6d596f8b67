' The T-SQL side of the SQL Server stand-in: reads a batch into tokens, runs it statement by
' statement, and hands each statement to SQLite rewritten into SQLite's SQL. The dialect it takes is
' listed at the top of SqlServer.vb.

Public Class SqlError
    Inherits Exception
    Public Sub New(msg As String)
        MyBase.New(msg)
    End Sub
End Class

' One token: w name or keyword, s string, n number, v variable, o operator, g (...) group, c CASE...END.
Public Class Tok
    Public Kind As String
    Public Text As String   ' SQLite form of a name, the value of a string, else the source text
    Public Up As String = ""  ' upper case, for one-part unbracketed names only
    Public Name As String = ""  ' last part of a name, unquoted
    Public Kids As List(Of Tok)
    Public Pos As Integer
    Public Src As String

    Public Function Is_(s As String) As Boolean
        Return Kind = "o" AndAlso Text = s
    End Function
End Class

Public Class Arg
    Public Name As String
    Public Value As Object
    Public OutVar As String
    Public Param As String
End Class

' Scalar function "tsql(op, ...)" that the translated SQL calls for variables, + and -, and the
' T-SQL functions SQLite lacks.
<SqliteFunction(Name:="tsql", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Public Class TsqlFunction
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim s = Session.Current
        Try
            Return s.Fn(CStr(args(0)), args)
        Catch ex As Exception
            If s.FnError Is Nothing Then s.FnError = ex.Message
            Return DBNull.Value
        End Try
    End Function
End Class

Public Class Session
    <ThreadStatic> Public Shared Current As Session
    Public Shared ReadOnly Base As New DateTime(1900, 1, 1)
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private Shared ReadOnly DateForms() As String = {"yyyy-MM-dd H:mm:ss", "yyyy-MM-dd", "yyyy-MM-dd H:mm", "yyyy-MM-dd H:mm:ss.FFFFFFF",
        "yyyy-MM-ddTH:mm:ss", "yyyy-MM-ddTH:mm:ss.FFFFFFF", "d-MMM-yyyy", "d-MMM-yyyy H:mm", "d-MMM-yyyy H:mm:ss"}
    Private Shared ReadOnly Kw As New HashSet(Of String)(("SELECT FROM WHERE AND OR NOT ON AS JOIN INNER LEFT RIGHT OUTER CROSS FULL " &
        "GROUP ORDER BY HAVING UNION ALL DISTINCT TOP WHEN THEN ELSE END BETWEEN IN IS LIKE EXISTS SET VALUES INTO " &
        "INSERT UPDATE DELETE ASC DESC ESCAPE OUTPUT OUT EXCEPT INTERSECT DEFAULT").Split(" "c))
    Private Shared ReadOnly Starters As New HashSet(Of String)(
        "SELECT INSERT UPDATE DELETE DECLARE SET EXEC EXECUTE IF ELSE BEGIN END CREATE ALTER DROP RETURN".Split(" "c))

    Public Db As SqliteConnection
    Public LastError As String
    Public FnError As String
    Private W As TdsWriter
    Private Vars, Types As Dictionary(Of String, Object)
    Private Depth As Integer
    Private RowCount As Long

    Public Sub New(db As SqliteConnection)
        Me.Db = db
    End Sub

    Private Shared Function NewScope() As Dictionary(Of String, Object)
        Return New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    End Function

    ' ---- entry points ----

    Public Sub RunBatch(src As String, w As TdsWriter)
        Vars = NewScope() : Types = NewScope() : Depth = 0
        w.Done(&HFD, If(Guard(w, Sub() Block(Parse(src))), 0, 2), 0)
    End Sub

    Public Sub RunRpc(name As String, ps As List(Of RpcParam), w As TdsWriter)
        Dim outs As New List(Of Object())
        Vars = NewScope() : Types = NewScope() : Depth = 0
        name = name.Replace("[", "").Replace("]", "")
        If name.StartsWith("dbo.", StringComparison.OrdinalIgnoreCase) Then name = name.Substring(4)
        Dim ok = Guard(w, Sub()
                              Dim scope = CallProc(name, ps.Select(Function(p) New Arg With {.Name = p.Name, .Value = p.Value}).ToList())
                              For i = 0 To ps.Count - 1
                                  If Not ps(i).Out Then Continue For
                                  Dim v As Object = Nothing, k = ps(i).Kind
                                  If Not scope.TryGetValue(ps(i).Name, v) Then v = DBNull.Value
                                  v = Conv(If(k = "str", "varchar", If(k = "int", "bigint", k)), v)
                                  If k = "str" AndAlso Not TypeOf v Is DBNull AndAlso CStr(v).Length > 4000 Then k = "max"
                                  outs.Add({i, k, v})
                              Next
                          End Sub)
        If ok Then
            ' The return status is always 0 here, and a RETURN with a value inside the procedure
            ' is ignored. SQL Server sends that value as the procedure's return status.
            w.RetStatus(0)
            For Each o In outs
                w.RetVal(CInt(o(0)), ps(CInt(o(0))).Name, CStr(o(1)), o(2))
            Next
        End If
        w.Done(&HFE, If(ok, 0, 2), 0)
    End Sub

    Private Function Guard(w As TdsWriter, body As Action) As Boolean
        Me.W = w : Current = Me : FnError = Nothing : LastError = Nothing
        Try
            body()
            Return True
        Catch ex As Exception
            Dim lines = ex.Message.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            LastError = If(lines.Length > 0, lines(lines.Length - 1), ex.GetType().Name)
            ' The first error ends the whole batch or call here. In SQL Server, many
            ' statement-level errors, such as a constraint violation, end only that statement, and
            ' the batch goes on with the next one.
            w.Err(LastError)
            Return False
        End Try
    End Function

    ' ---- reading ----

    Public Shared Function Parse(src As String) As List(Of Tok)
        Dim i = 0
        Return Nest(Lex(src), i, "")
    End Function

    Private Shared Function Lex(src As String) As List(Of Tok)
        Dim r As New List(Of Tok), p = 0, n = src.Length
        While p < n
            Dim c = src(p)
            If Char.IsWhiteSpace(c) Then
                p += 1
                Continue While
            ElseIf c = "-"c AndAlso p + 1 < n AndAlso src(p + 1) = "-"c Then
                While p < n AndAlso src(p) <> vbLf : p += 1 : End While
                Continue While
            ElseIf c = "/"c AndAlso p + 1 < n AndAlso src(p + 1) = "*"c Then
                Dim k = src.IndexOf("*/", p + 2)
                p = If(k < 0, n, k + 2)
                Continue While
            End If
            Dim t As New Tok With {.Pos = p, .Src = src}
            If c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso p + 1 < n AndAlso src(p + 1) = "'"c) Then
                p += If(c = "'"c, 1, 2)
                Dim sb As New StringBuilder
                Do
                    If p >= n Then Throw New SqlError("Unclosed quotation mark after the character string '" & sb.ToString() & "'.")
                    If src(p) = "'"c AndAlso p + 1 < n AndAlso src(p + 1) = "'"c Then
                        sb.Append("'"c) : p += 2
                    ElseIf src(p) = "'"c Then
                        p += 1
                        Exit Do
                    Else
                        sb.Append(src(p)) : p += 1
                    End If
                Loop
                t.Kind = "s" : t.Text = sb.ToString()
            ElseIf c = "["c OrElse Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c Then
                Dim parts As New List(Of String), quoted As New List(Of Boolean)
                Do
                    If src(p) = "["c Then
                        Dim sb As New StringBuilder
                        p += 1
                        While p < n AndAlso Not (src(p) = "]"c AndAlso Not (p + 1 < n AndAlso src(p + 1) = "]"c))
                            sb.Append(src(p))
                            p += If(src(p) = "]"c, 2, 1)
                        End While
                        p += 1
                        parts.Add(sb.ToString()) : quoted.Add(True)
                    ElseIf src(p) = "*"c Then
                        parts.Add("*") : quoted.Add(False) : p += 1
                    Else
                        Dim k = p
                        While p < n AndAlso (Char.IsLetterOrDigit(src(p)) OrElse "_#$@".Contains(src(p))) : p += 1 : End While
                        parts.Add(src.Substring(k, p - k)) : quoted.Add(False)
                    End If
                    If p + 1 < n AndAlso src(p) = "."c AndAlso (Char.IsLetter(src(p + 1)) OrElse "_[*#".Contains(src(p + 1))) Then p += 1 Else Exit Do
                Loop
                If parts.Count > 1 AndAlso parts(0).Equals("dbo", StringComparison.OrdinalIgnoreCase) Then parts.RemoveAt(0) : quoted.RemoveAt(0)
                t.Kind = "w" : t.Name = parts(parts.Count - 1)
                t.Text = String.Join(".", parts.Select(Function(x, i) If(quoted(i) OrElse x.Any(Function(ch) Not (Char.IsLetterOrDigit(ch) OrElse ch = "_"c OrElse ch = "*"c)),
                                                                        """" & x.Replace("""", """""") & """", x)))
                If parts.Count = 1 AndAlso Not quoted(0) Then t.Up = parts(0).ToUpperInvariant()
            ElseIf c = "@"c Then
                Dim k = p
                p += 1
                While p < n AndAlso (Char.IsLetterOrDigit(src(p)) OrElse "_#$@".Contains(src(p))) : p += 1 : End While
                t.Kind = "v" : t.Text = src.Substring(k, p - k)
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso p + 1 < n AndAlso Char.IsDigit(src(p + 1))) Then
                Dim k = p
                While p < n AndAlso (Char.IsDigit(src(p)) OrElse src(p) = "."c) : p += 1 : End While
                t.Kind = "n" : t.Text = src.Substring(k, p - k)
            Else
                Dim two = If(p + 1 < n, src.Substring(p, 2), "")
                t.Kind = "o"
                t.Text = If(two = "<=" OrElse two = ">=" OrElse two = "<>" OrElse two = "!=", two, c.ToString())
                p += t.Text.Length
            End If
            r.Add(t)
        End While
        Return r
    End Function

    ' Folds ( ... ) and CASE ... END into single tokens holding their contents.
    Private Shared Function Nest(ts As List(Of Tok), ByRef i As Integer, closer As String) As List(Of Tok)
        Dim r As New List(Of Tok)
        While i < ts.Count
            Dim t = ts(i)
            i += 1
            If t.Is_("(") Then
                t.Kind = "g" : t.Kids = Nest(ts, i, ")") : r.Add(t)
            ElseIf t.Is_(")") Then
                If closer = ")" Then Return r
                Throw New SqlError("Incorrect syntax near ')'.")
            ElseIf t.Up = "CASE" Then
                t.Kind = "c" : t.Kids = Nest(ts, i, "END") : r.Add(t)
            ElseIf t.Up = "END" AndAlso closer = "END" Then
                Return r
            Else
                r.Add(t)
            End If
        End While
        If closer <> "" Then Throw New SqlError("Incorrect syntax near the end of the batch: missing " & closer & ".")
        Return r
    End Function

    ' Splits ns(a..b) at its commas.
    Private Shared Function Split(ns As List(Of Tok), a As Integer, b As Integer) As List(Of List(Of Tok))
        Dim r As New List(Of List(Of Tok)) From {New List(Of Tok)}
        For i = a To b - 1
            If ns(i).Is_(",") Then r.Add(New List(Of Tok)) Else r(r.Count - 1).Add(ns(i))
        Next
        Return r
    End Function

    ' ---- translating to SQLite ----

    Private Shared Function Lit(s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    Private Shared Function IsOperand(ns As List(Of Tok), j As Integer, b As Integer) As Boolean
        Dim t = ns(j)
        If t.Kind = "o" Then Return False
        If t.Kind <> "w" OrElse Not Kw.Contains(t.Up) Then Return True
        Return (t.Up = "LEFT" OrElse t.Up = "RIGHT") AndAlso j + 1 < b AndAlso ns(j + 1).Kind = "g"
    End Function

    ' Renders ns(a..b). A run of operands joined by + and - becomes nested tsql('add'|'sub', x, y)
    ' calls; TOP n after SELECT becomes LIMIT n at the end.
    Private Function R(ns As List(Of Tok), Optional a As Integer = 0, Optional b As Integer = -1) As String
        If b < 0 Then b = ns.Count
        Dim sb As New StringBuilder, limit As String = Nothing, i = a
        While i < b
            Dim t = ns(i)
            If t.Up = "TOP" AndAlso i > a AndAlso (ns(i - 1).Up = "SELECT" OrElse ns(i - 1).Up = "DISTINCT") Then
                limit = R(ns, i + 1, i + 2)
                i += 2
                Continue While
            End If
            If Not (IsOperand(ns, i, b) OrElse t.Is_("-") OrElse t.Is_("+")) Then
                sb.Append(R1(t)).Append(" "c)
                i += 1
                Continue While
            End If
            Dim terms As New List(Of String), ops As New List(Of String), cur As New StringBuilder, expect = True
            While i < b
                Dim u = ns(i)
                If expect AndAlso (u.Is_("-") OrElse u.Is_("+") OrElse u.Is_("~")) Then
                    cur.Append(u.Text)
                ElseIf expect AndAlso IsOperand(ns, i, b) Then
                    If u.Kind = "w" AndAlso i + 1 < b AndAlso ns(i + 1).Kind = "g" Then
                        cur.Append(CallFn(u, ns(i + 1).Kids))
                        i += 1
                    Else
                        cur.Append(R1(u))
                    End If
                    expect = False
                ElseIf Not expect AndAlso (u.Is_("*") OrElse u.Is_("/") OrElse u.Is_("%")) Then
                    cur.Append(u.Text)
                    expect = True
                ElseIf Not expect AndAlso (u.Is_("+") OrElse u.Is_("-")) Then
                    terms.Add(cur.ToString()) : cur.Clear() : ops.Add(If(u.Text = "+", "add", "sub"))
                    expect = True
                Else
                    Exit While
                End If
                i += 1
            End While
            Dim acc = If(terms.Count > 0, terms(0), cur.ToString())
            For k = 0 To ops.Count - 1
                acc = "tsql('" & ops(k) & "'," & acc & "," & If(k + 1 < terms.Count, terms(k + 1), cur.ToString()) & ")"
            Next
            sb.Append(acc).Append(" "c)
        End While
        If limit IsNot Nothing Then sb.Append("LIMIT ").Append(limit)
        Return sb.ToString()
    End Function

    Private Function R1(t As Tok) As String
        Select Case t.Kind
            ' A string literal that parses as one of the date forms is sent in the stored form. So
            ' selecting such a literal returns the rewritten text, where SQL Server returns the
            ' literal as written.
            Case "s" : Return Lit(DateFix(t.Text))
            Case "g" : Return "(" & R(t.Kids) & ")"
            Case "c" : Return "CASE " & R(t.Kids) & " END"
            Case "v"
                If t.Text.Equals("@@IDENTITY", StringComparison.OrdinalIgnoreCase) Then Return "last_insert_rowid()"
                If t.Text.Equals("@@ROWCOUNT", StringComparison.OrdinalIgnoreCase) Then Return "tsql('rowcount')"
                Return "tsql('v'," & Lit(t.Text) & ")"
            Case Else : Return t.Text
        End Select
    End Function

    Private Function CallFn(f As Tok, k As List(Of Tok)) As String
        Select Case f.Up
            Case "ISNULL" : Return "ifnull(" & R(k) & ")"
            ' SQLite's datetime() has whole seconds, so GETDATE here has no fractional part. SQL
            ' Server's GETDATE carries milliseconds.
            Case "GETDATE" : Return "datetime('now','localtime')"
            ' SCOPE_IDENTITY and @@IDENTITY both become last_insert_rowid() here, so they never
            ' differ. In SQL Server, SCOPE_IDENTITY ignores inserts made in other scopes, such as
            ' triggers, and gives NULL when the scope has made no insert.
            Case "SCOPE_IDENTITY" : Return "last_insert_rowid()"
            Case "SUBSTRING" : Return "substr(" & R(k) & ")"
            Case "LEN" : Return "length(rtrim(" & R(k) & "))"
            Case "LEFT", "RIGHT", "CHARINDEX" : Return "tsql('" & f.Up.ToLower() & "'," & R(k) & ")"
            Case "YEAR", "MONTH", "DAY" : Return "tsql('datepart','" & f.Up.ToLower() & "'," & R(k) & ")"
            Case "DATEADD", "DATEDIFF", "DATEPART", "DATENAME"
                Return "tsql('" & f.Up.ToLower() & "'," & Lit(k(0).Text) & R(k, 1) & ")"
            Case "CONVERT"
                Return "tsql('conv'," & Lit(k(0).Text) & R(k, k.FindIndex(Function(x) x.Is_(","))) & ")"
            Case "CAST"
                Dim a = k.FindLastIndex(Function(x) x.Up = "AS")
                ' A varchar or nvarchar without a length holds 30 characters.
                Dim c = "tsql('conv'," & Lit(k(a + 1).Text) & "," & R(k, 0, a) & ")"
                ' A CAST to varchar(n) or nvarchar(n) with a length is not cut to n characters
                ' here. SQL Server truncates, so CAST('abcdef' AS varchar(3)) gives 'abc' there.
                Return If(a + 2 = k.Count AndAlso (k(a + 1).Up = "VARCHAR" OrElse k(a + 1).Up = "NVARCHAR"), "substr(" & c & ",1,30)", c)
        End Select
        Return f.Text & "(" & R(k) & ")"
    End Function

    ' ---- running ----

    Private Function Cmd(sql As String) As SqliteCommand
        Dim c = Db.CreateCommand()
        c.CommandText = sql
        Return c
    End Function

    ' Raises the first error that a tsql() call met during the last statement.
    Private Sub Check()
        If FnError IsNot Nothing Then
            Dim m = FnError
            FnError = Nothing
            Throw New SqlError(m)
        End If
    End Sub

    Private ReadOnly Property DoneTok As Integer
        Get
            Return If(Depth > 0, &HFF, &HFD)
        End Get
    End Property

    Private Function Scalar(sql As String) As Object
        Using c = Cmd(sql)
            Dim v = Norm(c.ExecuteScalar())
            Check()
            Return v
        End Using
    End Function

    Private Sub NonQuery(sql As String, cmdCode As Integer)
        Using c = Cmd(sql)
            Dim n = c.ExecuteNonQuery()
            Check()
            If cmdCode = 0 Then
                W.Done(DoneTok, 1, 0)
            Else
                RowCount = n
                W.Done(DoneTok, &H11, n, cmdCode)
            End If
        End Using
    End Sub

    Private Sub Query(sql As String)
        Using c = Cmd(sql), rd = c.ExecuteReader()
            Dim n = rd.FieldCount, rows As New List(Of Object())
            While rd.Read()
                Dim row(n - 1) As Object
                For i = 0 To n - 1
                    Try
                        row(i) = rd.GetValue(i)
                    Catch ex As Exception
                        row(i) = rd.GetString(i)
                    End Try
                Next
                rows.Add(row)
            End While
            Check()
            Dim names(n - 1) As String, kinds(n - 1) As String
            For i = 0 To n - 1
                ' SQLite names an unnamed expression after its text; SQL Server leaves it blank.
                names(i) = rd.GetName(i)
                If names(i).Contains("(") OrElse names(i).Contains("'") OrElse names(i) = "" OrElse Char.IsDigit(names(i)(0)) OrElse names(i)(0) = "-"c Then names(i) = ""
                kinds(i) = Kind(rd.GetDataTypeName(i), rows, i)
            Next
            RowCount = rows.Count
            W.Result(names, kinds, rows)
            W.Done(DoneTok, &H11, rows.Count, &HC1)
        End Using
    End Sub

    ' A column's wire type: from its declared type, else from its values.
    Private Shared Function Kind(decl As String, rows As List(Of Object()), i As Integer) As String
        decl = If(decl, "").ToUpperInvariant()
        Dim dk = If(decl.Contains("INT"), "int", If(decl.StartsWith("BIT"), "bit", If(decl.Contains("DATE") OrElse decl.Contains("TIME"), "datetime",
                 If(decl.Contains("CHAR") OrElse decl.Contains("TEXT"), "str", If(decl <> "", "float", "")))))
        Dim k As String = Nothing
        For Each row In rows
            Dim v = row(i), vk As String
            If v Is Nothing OrElse TypeOf v Is DBNull Then Continue For
            If TypeOf v Is Boolean Then
                vk = "bit"
            ElseIf TypeOf v Is Integer OrElse TypeOf v Is Long OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then
                vk = If(CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue, "int", "bigint")
            ElseIf TypeOf v Is Double OrElse TypeOf v Is Single OrElse TypeOf v Is Decimal Then
                vk = "float"
            ElseIf TypeOf v Is DateTime OrElse (dk = "" AndAlso TypeOf v Is String AndAlso IsCanon(CStr(v))) Then
                vk = "datetime"
            Else
                vk = "str"
            End If
            If k Is Nothing OrElse k = vk Then
                k = vk
            ElseIf "int bigint".Contains(k) AndAlso "int bigint".Contains(vk) Then
                k = "bigint"
            ElseIf "int bigint float".Contains(k) AndAlso "int bigint float".Contains(vk) Then
                k = "float"
            Else
                k = "str"
            End If
        Next
        If k Is Nothing Then k = If(dk = "", "str", dk)
        If k = "str" AndAlso rows.Any(Function(x) Not TypeOf x(i) Is DBNull AndAlso ToStr(x(i)).Length > 4000) Then k = "max"
        Return k
    End Function

    Private Sub Block(ns As List(Of Tok))
        Block(ns, 0, ns.Count)
    End Sub

    ' Runs the statements in ns(a..b); True when RETURN was met.
    Private Function Block(ns As List(Of Tok), a As Integer, b As Integer) As Boolean
        Dim i = a
        While i < b
            If ns(i).Is_(";") Then
                i += 1
                Continue While
            End If
            Dim e = StmtEnd(ns, i, b)
            If Stmt(ns, i, e) Then Return True
            i = e
        End While
        Return False
    End Function

    Private Shared Function IsStarter(t As Tok) As Boolean
        Return t.Kind = "w" AndAlso Starters.Contains(t.Up)
    End Function

    Private Shared Function CondEnd(ns As List(Of Tok), i As Integer, b As Integer) As Integer
        While i < b AndAlso Not IsStarter(ns(i))
            i += 1
        End While
        Return i
    End Function

    ' Where the statement starting at ns(i) ends.
    Private Shared Function StmtEnd(ns As List(Of Tok), i As Integer, b As Integer) As Integer
        If i >= b Then Throw New SqlError("Incorrect syntax near the end of the batch.")
        Dim kind = ns(i).Up
        Select Case kind
            Case "BEGIN"
                Dim d = 0
                For j = i To b - 1
                    If ns(j).Up = "BEGIN" Then d += 1
                    If ns(j).Up = "END" Then d -= 1
                    If d = 0 Then Return j + 1
                Next
                Throw New SqlError("Incorrect syntax: BEGIN without END.")
            Case "IF"
                Dim j = StmtEnd(ns, CondEnd(ns, i + 1, b), b), k = j
                While k < b AndAlso ns(k).Is_(";") : k += 1 : End While
                If k < b AndAlso ns(k).Up = "ELSE" Then j = StmtEnd(ns, k + 1, b)
                Return j
            Case "CREATE", "ALTER"
                If i + 1 < b AndAlso "PROCEDURE PROC VIEW".Split(" "c).Contains(ns(i + 1).Up) Then Return b
        End Select
        Dim inner = False
        For j = i + 1 To b - 1
            Dim t = ns(j)
            If t.Is_(";") Then Return j
            If IsStarter(t) Then
                Dim p = ns(j - 1).Up
                If t.Up = "SELECT" AndAlso (p = "UNION" OrElse p = "ALL" OrElse p = "EXCEPT" OrElse p = "INTERSECT") Then Continue For
                If Not inner AndAlso ((t.Up = "SELECT" AndAlso (kind = "INSERT" OrElse kind = "WITH")) OrElse (t.Up = "SET" AndAlso kind = "UPDATE") OrElse
                                      (kind = "WITH" AndAlso "INSERT UPDATE DELETE".Contains(t.Up))) Then
                    inner = True
                    Continue For
                End If
                Return j
            End If
            If t.Up = "VALUES" Then inner = True
        Next
        Return b
    End Function

    ' Runs one statement ns(a..e); True when it was RETURN.
    Private Function Stmt(ns As List(Of Tok), a As Integer, e As Integer) As Boolean
        Dim t = ns(a), nx = If(a + 1 < e, ns(a + 1), New Tok With {.Kind = "o", .Text = ""})
        Select Case t.Up
            Case "BEGIN"
                Return Block(ns, a + 1, e - 1)
            Case "IF"
                Dim c = CondEnd(ns, a + 1, e), th = StmtEnd(ns, c, e), k = th
                While k < e AndAlso ns(k).Is_(";") : k += 1 : End While
                If CLng(Scalar("SELECT CASE WHEN " & R(ns, a + 1, c) & " THEN 1 ELSE 0 END")) = 1 Then Return Stmt(ns, c, th)
                If k < e AndAlso ns(k).Up = "ELSE" Then Return Stmt(ns, k + 1, e)
            Case "DECLARE"
                For Each d In Split(ns, a + 1, e)
                    Dim j = If(d.Count > 1 AndAlso d(1).Up = "AS", 2, 1)
                    ' Table variables are refused here. SQL Server accepts DECLARE @t TABLE (...).
                    If d.Count <= j OrElse d(0).Kind <> "v" OrElse d(j).Up = "TABLE" Then Throw New SqlError("Incorrect syntax in DECLARE.")
                    ' Only the type name is kept, and a length such as varchar(3) is dropped.
                    ' Assigning 'abcdef' therefore keeps all six characters, where SQL Server
                    ' stores 'abc'.
                    Types(d(0).Text) = d(j).Name
                    Vars(d(0).Text) = DBNull.Value
                    Dim q = d.FindIndex(Function(x) x.Is_("="))
                    If q > 0 Then SetVar(d(0).Text, Scalar("SELECT " & R(d, q + 1)))
                Next
            Case "SET"
                ' Any other SET, such as SET NOCOUNT ON, is silently ignored here. SQL Server
                ' would apply the option.
                If nx.Kind = "v" Then
                    If a + 2 >= e OrElse Not ns(a + 2).Is_("=") Then Throw New SqlError("Incorrect syntax near '" & nx.Text & "'.")
                    SetVar(nx.Text, Scalar("SELECT " & R(ns, a + 3, e)))
                End If
            Case "SELECT"
                Dim i = If(nx.Up = "TOP", a + 3, a + 1)
                If i + 1 < e AndAlso ns(i).Kind = "v" AndAlso ns(i + 1).Is_("=") Then AssignSelect(ns, a, i, e) Else Query(R(ns, a, e))
            Case "WITH"
                Dim q = a + 1
                While q < e AndAlso Not IsStarter(ns(q)) : q += 1 : End While
                If q < e AndAlso ns(q).Up = "SELECT" Then Query(R(ns, a, e)) Else NonQuery(R(ns, a, e), &HC3)
            Case "INSERT"
                NonQuery("INSERT " & If(nx.Up = "INTO", "", "INTO ") & R(ns, a + 1, e), &HC3)
            Case "DELETE"
                NonQuery("DELETE " & If(nx.Up = "FROM", "", "FROM ") & R(ns, a + 1, e), &HC4)
            Case "UPDATE"
                NonQuery(R(ns, a, e), &HC5)
            Case "EXEC", "EXECUTE"
                ExecCall(ns, a + 1, e)
            Case "CREATE", "ALTER"
                If nx.Up = "PROCEDURE" OrElse nx.Up = "PROC" Then
                    CreateProc(ns, a + 2, e)
                ElseIf nx.Up = "TABLE" AndAlso t.Up = "CREATE" Then
                    CreateTable(ns, a + 2)
                Else
                    NonQuery(R(ns, a, e), 0)
                End If
            Case "DROP"
                If nx.Up = "PROCEDURE" OrElse nx.Up = "PROC" Then
                    ' Dropping a procedure that doesn't exist deletes nothing and raises no error.
                    ' SQL Server's DROP PROCEDURE without IF EXISTS fails for a missing procedure.
                    Using c = Cmd("DELETE FROM __procs WHERE name = @n")
                        c.Parameters.AddWithValue("@n", ns(e - 1).Name)
                        c.ExecuteNonQuery()
                    End Using
                Else
                    NonQuery(R(ns, a, e), 0)
                End If
            Case "RETURN"
                Return True
            ' Statements such as WHILE, PRINT, RAISERROR and TRUNCATE TABLE end up here as syntax
            ' errors, although SQL Server runs them.
            Case Else
                Throw New SqlError("Incorrect syntax near '" & t.Text & "'.")
        End Select
        Return False
    End Function

    ' SELECT [TOP n] @v = expr, ... [FROM ...]: sets the variables once per row, in order.
    Private Sub AssignSelect(ns As List(Of Tok), a As Integer, i As Integer, e As Integer)
        Dim f = i
        While f < e AndAlso ns(f).Up <> "FROM" : f += 1 : End While
        Dim cols = Split(ns, i, f).Select(Function(it) "tsql('set'," & Lit(it(0).Text) & "," & R(it, 2) & ")")
        Dim sql = "SELECT " & String.Join(", ", cols) & " " & R(ns, f, e) & If(i > a + 1, " LIMIT " & R(ns, a + 2, a + 3), "")
        Dim n = 0
        Using c = Cmd(sql), rd = c.ExecuteReader()
            While rd.Read() : n += 1 : End While
        End Using
        Check()
        RowCount = n
    End Sub

    Private Sub SetVar(name As String, v As Object)
        If Not Vars.ContainsKey(name) Then Throw New SqlError("Must declare the scalar variable """ & name & """.")
        Vars(name) = Conv(CStr(Types(name)), v)
    End Sub

    Private Sub ExecCall(ns As List(Of Tok), a As Integer, e As Integer)
        If a >= e OrElse ns(a).Kind <> "w" Then Throw New SqlError("Incorrect syntax near EXEC.")
        Dim args As New List(Of Arg)
        For Each it In Split(ns, a + 1, e)
            If it.Count = 0 Then Continue For
            Dim arg As New Arg, j = 0, k = it.Count
            If it(k - 1).Up = "OUTPUT" OrElse it(k - 1).Up = "OUT" Then
                k -= 1
                arg.OutVar = it(k - 1).Text
            End If
            If k > 2 AndAlso it(0).Kind = "v" AndAlso it(1).Is_("=") Then
                arg.Name = it(0).Text
                j = 2
            End If
            arg.Value = Scalar("SELECT " & R(it, j, k))
            args.Add(arg)
        Next
        Dim scope = CallProc(ns(a).Name, args)
        For Each arg In args
            If arg.OutVar IsNot Nothing Then SetVar(arg.OutVar, scope(arg.Param))
        Next
    End Sub

    ' Runs a stored procedure with its parameters bound by name (or by position); returns its
    ' variables, from which output parameters are read.
    Private Function CallProc(name As String, args As List(Of Arg)) As Dictionary(Of String, Object)
        Dim ps As String = Nothing, body As String = Nothing
        Using c = Cmd("SELECT params, body FROM __procs WHERE name = @n")
            c.Parameters.AddWithValue("@n", name)
            Using rd = c.ExecuteReader()
                If rd.Read() Then ps = rd.GetString(0) : body = rd.GetString(1)
            End Using
        End Using
        If body Is Nothing Then Throw New SqlError("Could not find stored procedure '" & name & "'.")
        Dim scope = NewScope(), tys = NewScope(), decl = Parse(ps), k = 0
        If decl.Count = 1 AndAlso decl(0).Kind = "g" Then decl = decl(0).Kids
        For Each d In Split(decl, 0, decl.Count)
            If d.Count < 2 Then Continue For
            Dim pn = d(0).Text, ty = If(d(1).Up = "AS", d(2), d(1)).Name, v As Object
            Dim arg = args.FirstOrDefault(Function(x) pn.Equals(x.Name, StringComparison.OrdinalIgnoreCase))
            If arg Is Nothing AndAlso k < args.Count AndAlso args(k).Name Is Nothing Then arg = args(k)
            Dim q = d.FindIndex(Function(x) x.Is_("=")), qe = d.FindIndex(Function(x) "OUTPUT OUT READONLY".Split(" "c).Contains(x.Up))
            If arg IsNot Nothing Then
                v = arg.Value
                arg.Param = pn
            ElseIf q > 0 Then
                v = Scalar("SELECT " & R(d, q + 1, If(qe > q, qe, d.Count)))
            Else
                Throw New SqlError("Procedure or function '" & name & "' expects parameter '" & pn & "', which was not supplied.")
            End If
            scope(pn) = Conv(ty, v)
            tys(pn) = ty
            k += 1
        Next
        For Each arg In args
            If arg.Param Is Nothing Then Throw New SqlError(If(arg.Name Is Nothing, "Procedure or function " & name & " has too many arguments specified.", arg.Name & " is not a parameter for procedure " & name & "."))
        Next
        Dim sv = Vars, st = Types
        Vars = scope : Types = tys : Depth += 1
        Try
            Block(Parse(body))
        Finally
            Vars = sv : Types = st : Depth -= 1
        End Try
        Return scope
    End Function

    ' CREATE|ALTER PROCEDURE name params AS body: kept as text, run when called.
    Private Sub CreateProc(ns As List(Of Tok), a As Integer, e As Integer)
        Dim k = a + 1
        While k < e AndAlso Not (ns(k).Up = "AS" AndAlso ns(k - 1).Kind <> "v") : k += 1 : End While
        If k >= e Then Throw New SqlError("Incorrect syntax: CREATE PROCEDURE needs AS.")
        Dim src = ns(a).Src, p0 = If(k > a + 1, ns(a + 1).Pos, ns(k).Pos)
        ' CREATE on an existing name silently replaces the procedure here, where SQL Server raises
        ' an error that the object already exists. The body is stored unparsed, so its syntax
        ' errors only show when it is called, not at CREATE as in SQL Server.
        Using c = Cmd("INSERT OR REPLACE INTO __procs (name, params, body) VALUES (@n, @p, @b)")
            c.Parameters.AddWithValue("@n", ns(a).Name)
            c.Parameters.AddWithValue("@p", src.Substring(p0, ns(k).Pos - p0))
            c.Parameters.AddWithValue("@b", src.Substring(ns(k).Pos + 2))
            c.ExecuteNonQuery()
        End Using
        W.Done(DoneTok, 1, 0)
    End Sub

    ' CREATE TABLE name (...): text columns get NOCASE, an IDENTITY column becomes the row key.
    Private Sub CreateTable(ns As List(Of Tok), a As Integer)
        Dim defs = Split(ns(a + 1).Kids, 0, ns(a + 1).Kids.Count), cols As New List(Of String)
        Dim ident = defs.Any(Function(d) d.Any(Function(x) x.Up = "IDENTITY"))
        For Each d In defs
            If "CONSTRAINT PRIMARY UNIQUE FOREIGN CHECK".Split(" "c).Contains(d(0).Up) Then
                If Not (ident AndAlso d.Any(Function(x) x.Up = "PRIMARY")) Then cols.Add(R(d.Where(Function(x) x.Up <> "CLUSTERED" AndAlso x.Up <> "NONCLUSTERED").ToList()))
                Continue For
            End If
            If d.Any(Function(x) x.Up = "IDENTITY") Then
                ' Any seed and increment given to IDENTITY(seed, step) are dropped, so keys follow
                ' SQLite's rowid numbering. SQLite also lets an INSERT give this column
                ' explicitly, which SQL Server refuses unless IDENTITY_INSERT is on.
                cols.Add(d(0).Text & " INTEGER PRIMARY KEY AUTOINCREMENT")
                Continue For
            End If
            Dim s = d(0).Text & " ", j = 2, text = "CHAR VARCHAR NCHAR NVARCHAR TEXT NTEXT SYSNAME".Split(" "c).Contains(d(1).Up)
            Dim sized = d.Count > 2 AndAlso d(2).Kind = "g"
            If sized Then j = 3
            If text Then
                ' The length is passed to SQLite, which does not enforce it. An over-long value is
                ' stored whole, where SQL Server fails the insert with a truncation error.
                s &= "varchar" & If(sized AndAlso d(2).Kids(0).Up <> "MAX", R1(d(2)), "") & " COLLATE NOCASE"
            Else
                s &= d(1).Text & If(sized, R1(d(2)), "")
            End If
            While j < d.Count
                If d(j).Up = "DEFAULT" AndAlso j + 1 < d.Count Then
                    Dim k = j + 1
                    While k < d.Count AndAlso (d(k).Is_("-") OrElse d(k).Is_("+")) : k += 1 : End While
                    k += If(k + 1 < d.Count AndAlso d(k).Kind = "w" AndAlso d(k + 1).Kind = "g", 2, 1)
                    s &= " DEFAULT (" & R(d, j + 1, k) & ")"
                    j = k
                Else
                    If d(j).Up <> "CLUSTERED" AndAlso d(j).Up <> "NONCLUSTERED" Then s &= " " & R1(d(j))
                    j += 1
                End If
            End While
            cols.Add(s)
        Next
        NonQuery("CREATE TABLE " & ns(a).Text & " (" & String.Join(", ", cols) & ")", 0)
    End Sub

    ' ---- values ----

    Public Shared Function Canon(d As DateTime) As String
        ' Fractional seconds are dropped from every stored datetime. SQL Server's datetime keeps
        ' milliseconds to about 3 ms.
        Return d.ToString("yyyy-MM-dd HH:mm:ss", Inv)
    End Function

    Public Shared Function IsCanon(s As String) As Boolean
        Dim d As DateTime
        Return s.Length = 19 AndAlso DateTime.TryParseExact(s, "yyyy-MM-dd HH:mm:ss", Inv, DateTimeStyles.None, d)
    End Function

    ' A string written as a date ('15-Dec-2026 08:07:00', '2026-12-15') in the stored form.
    Public Shared Function DateFix(s As String) As String
        Dim d As DateTime
        If s.Length >= 9 AndAlso s.Length <= 30 AndAlso DateTime.TryParseExact(s.Trim(), DateForms, Inv, DateTimeStyles.None, d) Then Return Canon(d)
        Return s
    End Function

    Public Shared Function ToDate(v As Object) As DateTime
        If TypeOf v Is DateTime Then Return CDate(v)
        If TypeOf v Is Long OrElse TypeOf v Is Double Then Return Base.AddDays(CDbl(v))
        Dim s = CStr(v).Trim(), d As DateTime
        If DateTime.TryParseExact(s, DateForms, Inv, DateTimeStyles.None, d) Then Return d
        If DateTime.TryParseExact(s, {"H:mm", "H:mm:ss"}, Inv, DateTimeStyles.None, d) Then Return Base + d.TimeOfDay
        Throw New SqlError("Conversion failed when converting date and/or time from character string '" & s & "'.")
    End Function

    Public Shared Function ToStr(v As Object) As String
        If TypeOf v Is DateTime Then Return Canon(CDate(v))
        If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
        If TypeOf v Is Byte() Then Return Encoding.UTF8.GetString(CType(v, Byte()))
        Return Convert.ToString(v, Inv)
    End Function

    ' Values as the engine keeps them: Long, Double, String (dates in stored form) or DBNull.
    Private Shared Function Norm(v As Object) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then Return CLng(v)
        If TypeOf v Is Decimal OrElse TypeOf v Is Single Then Return CDbl(v)
        If TypeOf v Is DateTime Then Return Canon(CDate(v))
        Return v
    End Function

    Private Shared Function Num(v As Object) As Object
        If TypeOf v Is Long OrElse TypeOf v Is Double Then Return v
        Dim s = ToStr(v).Trim(), l As Long, d As Double
        If Long.TryParse(s, NumberStyles.Integer, Inv, l) Then Return l
        If Double.TryParse(s, NumberStyles.Float, Inv, d) Then Return d
        Throw New SqlError("Conversion failed when converting the varchar value '" & s & "' to data type int.")
    End Function

    ' CAST/CONVERT to a T-SQL type (style: CONVERT's date style for a date to text).
    Public Shared Function Conv(type As String, v As Object, Optional style As Object = Nothing) As Object
        v = Norm(v)
        If TypeOf v Is DBNull OrElse type Is Nothing Then Return v
        Select Case type.ToUpperInvariant()
            Case "INT", "INTEGER", "BIGINT", "SMALLINT", "TINYINT"
                Dim n = Num(v)
                ' A string such as '1.5' gives 1 here, and values beyond the int range pass for
                ' INT. SQL Server fails both conversions.
                Return If(TypeOf n Is Double, CLng(Math.Truncate(CDbl(n))), n)
            Case "BIT"
                ' Only numeric text converts to BIT here, so 'true' or 'false' raises a conversion
                ' error. SQL Server turns 'TRUE' into 1 and 'FALSE' into 0.
                Return If(CDbl(Num(v)) <> 0, 1L, 0L)
            Case "FLOAT", "REAL", "DECIMAL", "NUMERIC", "MONEY"
                ' DECIMAL, NUMERIC and MONEY become a floating-point Double here, so fractions can
                ' be inexact. SQL Server keeps them as exact fixed-scale numbers.
                Return CDbl(Num(v))
            Case "DATE"
                ' The result is text with a 00:00:00 time part. SQL Server's date type has no time
                ' part.
                Return Canon(ToDate(v).Date)
            Case "DATETIME", "SMALLDATETIME", "DATETIME2"
                Return Canon(ToDate(v))
            Case "CHAR", "VARCHAR", "NCHAR", "NVARCHAR", "TEXT", "NTEXT", "SYSNAME"
                Dim fm As String = Nothing
                If style IsNot Nothing AndAlso Not TypeOf style Is DBNull AndAlso TypeOf v Is String AndAlso IsCanon(CStr(v)) Then
                    Select Case CInt(Num(style))
                        Case 101 : fm = "MM/dd/yyyy"
                        Case 103 : fm = "dd/MM/yyyy"
                        Case 104 : fm = "dd.MM.yyyy"
                        Case 105 : fm = "dd-MM-yyyy"
                        Case 106 : fm = "dd MMM yyyy"
                        Case 108 : fm = "HH:mm:ss"
                        Case 111 : fm = "yyyy/MM/dd"
                        Case 112 : fm = "yyyyMMdd"
                        Case 23 : fm = "yyyy-MM-dd"
                    End Select
                End If
                Return If(fm Is Nothing, ToStr(v), ToDate(v).ToString(fm, Inv))
        End Select
        Return v
    End Function

    Private Shared Function Part(p As String) As String
        Select Case p.ToLowerInvariant()
            Case "year", "yy", "yyyy" : Return "year"
            Case "quarter", "qq", "q" : Return "quarter"
            Case "month", "mm", "m" : Return "month"
            Case "dayofyear", "dy", "y" : Return "dayofyear"
            Case "day", "dd", "d" : Return "day"
            Case "week", "wk", "ww" : Return "week"
            Case "weekday", "dw", "w" : Return "weekday"
            Case "hour", "hh" : Return "hour"
            Case "minute", "mi", "n" : Return "minute"
            Case "second", "ss", "s" : Return "second"
        End Select
        ' Parts such as millisecond (ms) are not recognized here, although SQL Server accepts
        ' them.
        Throw New SqlError("'" & p & "' is not a recognized datepart option.")
    End Function

    Private Shared Function DatePart(p As String, d As DateTime) As Long
        Select Case p
            Case "year" : Return d.Year
            Case "quarter" : Return (d.Month - 1) \ 3 + 1
            Case "month" : Return d.Month
            Case "dayofyear" : Return d.DayOfYear
            Case "day" : Return d.Day
            Case "week" : Return (d.DayOfYear - 1 + CInt(New DateTime(d.Year, 1, 1).DayOfWeek)) \ 7 + 1
            Case "weekday" : Return CInt(d.DayOfWeek) + 1
            Case "hour" : Return d.Hour
            Case "minute" : Return d.Minute
            Case Else : Return d.Second
        End Select
    End Function

    Private Shared Function DateDiff(p As String, a As DateTime, b As DateTime) As Long
        Select Case p
            Case "year" : Return b.Year - a.Year
            Case "quarter" : Return (b.Year * 4 + (b.Month - 1) \ 3) - (a.Year * 4 + (a.Month - 1) \ 3)
            Case "month" : Return (b.Year * 12 + b.Month) - (a.Year * 12 + a.Month)
            Case "week" : Return (b.Date.AddDays(-CInt(b.DayOfWeek)) - a.Date.AddDays(-CInt(a.DayOfWeek))).Days \ 7
            Case "hour" : Return b.Ticks \ TimeSpan.TicksPerHour - a.Ticks \ TimeSpan.TicksPerHour
            Case "minute" : Return b.Ticks \ TimeSpan.TicksPerMinute - a.Ticks \ TimeSpan.TicksPerMinute
            Case "second" : Return b.Ticks \ TimeSpan.TicksPerSecond - a.Ticks \ TimeSpan.TicksPerSecond
            Case Else : Return (b.Date - a.Date).Days
        End Select
    End Function

    Private Shared Function DateAdd(p As String, n As Long, d As DateTime) As DateTime
        Select Case p
            Case "year" : Return d.AddYears(CInt(n))
            Case "quarter" : Return d.AddMonths(CInt(n) * 3)
            Case "month" : Return d.AddMonths(CInt(n))
            Case "week" : Return d.AddDays(n * 7)
            Case "hour" : Return d.AddHours(n)
            Case "minute" : Return d.AddMinutes(n)
            Case "second" : Return d.AddSeconds(n)
            Case Else : Return d.AddDays(n)
        End Select
    End Function

    ' + and - with SQL Server's rules: strings join, numbers add, a datetime moves by days.
    Private Shared Function Arith(op As String, x As Object, y As Object) As Object
        If TypeOf x Is DBNull OrElse TypeOf y Is DBNull Then Return DBNull.Value
        Dim dx = TypeOf x Is String AndAlso IsCanon(CStr(x)), dy = TypeOf y Is String AndAlso IsCanon(CStr(y))
        If op = "add" AndAlso TypeOf x Is String AndAlso TypeOf y Is String AndAlso Not (dx AndAlso dy) Then Return CStr(x) & CStr(y)
        If dx AndAlso dy Then Return Canon(ToDate(x) + If(op = "add", ToDate(y) - Base, Base - ToDate(y)))
        If dx Then Return Canon(ToDate(x).AddDays(If(op = "add", 1, -1) * CDbl(Num(y))))
        If dy AndAlso op = "add" Then Return Canon(ToDate(y).AddDays(CDbl(Num(x))))
        Dim a = Num(x), b = Num(y)
        If TypeOf a Is Long AndAlso TypeOf b Is Long Then Return If(op = "add", CLng(a) + CLng(b), CLng(a) - CLng(b))
        Return If(op = "add", CDbl(a) + CDbl(b), CDbl(a) - CDbl(b))
    End Function

    ' The body of tsql(op, ...).
    Friend Function Fn(op As String, a() As Object) As Object
        For i = 1 To a.Length - 1
            a(i) = Norm(a(i))
        Next
        Select Case op
            Case "v"
                Dim v As Object = Nothing
                If Not Vars.TryGetValue(CStr(a(1)), v) Then Throw New SqlError("Must declare the scalar variable """ & CStr(a(1)) & """.")
                Return v
            Case "set"
                SetVar(CStr(a(1)), a(2))
                Return DBNull.Value
            Case "rowcount" : Return RowCount
            Case "add", "sub" : Return Arith(op, a(1), a(2))
            Case "conv" : Return Conv(CStr(a(1)), a(2), If(a.Length > 3, a(3), Nothing))
        End Select
        If a.Skip(1).Any(Function(x) TypeOf x Is DBNull) Then Return DBNull.Value
        Select Case op
            Case "left"
                Dim s = ToStr(a(1))
                ' A negative length gives an empty string here. SQL Server raises "Invalid length
                ' parameter passed to the left function."
                Return s.Substring(0, CInt(Math.Max(0, Math.Min(CLng(Num(a(2))), s.Length))))
            Case "right"
                Dim s = ToStr(a(1))
                ' A negative length gives an empty string here, where SQL Server raises an invalid
                ' length parameter error for RIGHT.
                Return s.Substring(CInt(Math.Max(0, s.Length - Math.Max(0, CLng(Num(a(2)))))))
            Case "charindex"
                Dim s = ToStr(a(2)), st = If(a.Length > 3, CInt(Num(a(3))) - 1, 0)
                Return CLng(s.IndexOf(ToStr(a(1)), Math.Max(0, Math.Min(st, s.Length)), StringComparison.OrdinalIgnoreCase) + 1)
            Case "dateadd" : Return Canon(DateAdd(Part(CStr(a(1))), CLng(Conv("int", a(2))), ToDate(a(3))))
            Case "datediff" : Return DateDiff(Part(CStr(a(1))), ToDate(a(2)), ToDate(a(3)))
            Case "datepart" : Return DatePart(Part(CStr(a(1))), ToDate(a(2)))
            Case "datename"
                Dim p = Part(CStr(a(1))), d = ToDate(a(2))
                Return If(p = "month", d.ToString("MMMM", Inv), If(p = "weekday", d.ToString("dddd", Inv), CStr(DatePart(p, d))))
        End Select
        Throw New SqlError("Unknown function " & op & ".")
    End Function
End Class
