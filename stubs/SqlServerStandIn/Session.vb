' Stands in for Microsoft SQL Server: one log-on's session, running T-SQL on the SQLite files after plain rewrites, or by the rules file.
Imports System.Data

<SqliteFunction(Name:="NEWID", Arguments:=0, FuncType:=FunctionType.Scalar)>
Public Class NewIdFunction
    Inherits SqliteFunction
    Public Overrides Function Invoke(args As Object()) As Object
        Return Guid.NewGuid().ToString().ToUpperInvariant()
    End Function
End Class

''' <summary>SS_LOOKUP(kind, key): a catalog name or id looked up without a correlated subquery (DB_NAME, OBJECT_NAME, ...).</summary>
<SqliteFunction(Name:="SS_LOOKUP", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class LookupFunction
    Inherits SqliteFunction
    Public Shared ReadOnly Maps As New Dictionary(Of String, Dictionary(Of String, Object))
    Public Overrides Function Invoke(args As Object()) As Object
        Dim m As Dictionary(Of String, Object) = Nothing, v As Object = Nothing
        If TypeOf args(1) Is DBNull OrElse Not Maps.TryGetValue(CStr(args(0)), m) Then Return DBNull.Value
        Return If(m.TryGetValue(Convert.ToString(args(1)).ToLowerInvariant(), v), v, DBNull.Value)
    End Function
End Class

''' <summary>CHECKSUM(values): a hash of the values, as an int.</summary>
<SqliteFunction(Name:="CHECKSUM", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Public Class ChecksumFunction
    Inherits SqliteFunction
    ''' <summary>
    ''' Hashes the upper-cased text of each argument with a 32-bit xor-and-multiply loop, and NULL
    ''' adds nothing to the hash. This is not SQL Server's CHECKSUM algorithm, so the values differ
    ''' from a real server's.
    ''' </summary>
    Public Overrides Function Invoke(args As Object()) As Object
        Dim h = &H811C9DC5UI
        For Each a In args
            For Each ch In Convert.ToString(a).ToUpperInvariant()
                h = CUInt(((h Xor AscW(ch)) * 16777619UL) And &HFFFFFFFFUL)
            Next
        Next
        ' Masking off the top bit means the result is never negative here, while SQL Server's
        ' CHECKSUM can return negative ints.
        Return CLng(CInt(h And &H7FFFFFFFUI))
    End Function
End Class

Public Class Session
    Implements IDisposable
    Public Spid As Integer
    Public ReadOnly Login As String
    Public Database As String
    Private ReadOnly initialDb As String
    Private ReadOnly srv As Server
    Private conn As SqliteConnection
    Private dbId As Long
    Private Shared ReadOnly RX As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
    Private Const Ident As String = "(\[[^\]]+\]|[\w@#$]+)"

    Shared Sub New()
        SqliteFunction.RegisterFunction(GetType(NewIdFunction))
        SqliteFunction.RegisterFunction(GetType(LookupFunction))
        SqliteFunction.RegisterFunction(GetType(ChecksumFunction))
    End Sub

    Public Sub New(server As Server, login As String, db As String, internal As Boolean)
        srv = server : Me.Login = login : initialDb = db
        OpenDb(db)
    End Sub

    Public Sub Close()
        If conn IsNot Nothing Then conn.Close() : conn = Nothing
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Close()
    End Sub

    ' ---------- SQLite plumbing ----------
    Private Function Cmd(sql As String, kv As Object()) As SqliteCommand
        Dim c = conn.CreateCommand()
        c.CommandText = sql
        For i = 0 To kv.Length - 2 Step 2
            c.Parameters.AddWithValue(CStr(kv(i)), ToSqlite(kv(i + 1)))
        Next
        Return c
    End Function
    Public Function Exec(sql As String, ParamArray kv As Object()) As Integer
        Using c = Cmd(sql, kv)
            Return c.ExecuteNonQuery()
        End Using
    End Function
    Public Function Scalar(sql As String, ParamArray kv As Object()) As Object
        Using c = Cmd(sql, kv)
            Dim v = c.ExecuteScalar()
            Return If(TypeOf v Is DBNull, Nothing, v)
        End Using
    End Function
    Public Function Query(sql As String, ParamArray kv As Object()) As SqliteDataReader
        Return Cmd(sql, kv).ExecuteReader()
    End Function

    Private Sub OpenDb(name As String)
        Close()
        conn = New SqliteConnection("Data Source=" & srv.DbFile(name) & ";Version=3;BinaryGUID=False;")
        conn.Open()
        Exec("PRAGMA busy_timeout=10000")
        Exec("ATTACH DATABASE @f AS srv", "@f", srv.CatalogFile)
        If Not name.Equals("master", StringComparison.OrdinalIgnoreCase) Then Exec("ATTACH DATABASE @f AS master", "@f", srv.DbFile("master"))
        EnsureCatalog()
        Database = name
        dbId = CLng(If(Scalar("SELECT database_id FROM srv.databases WHERE name=@n", "@n", name), 1L))
        Exec("CREATE TEMP TABLE _io(database_id INT, file_id INT, num_of_reads BIGINT, num_of_bytes_read BIGINT, io_stall_read_ms BIGINT, num_of_writes BIGINT, num_of_bytes_written BIGINT, io_stall_write_ms BIGINT)")
        Exec("CREATE TEMP TABLE _usage(database_id INT, object_id INT, user_scans BIGINT, last_user_scan DATETIME, user_updates BIGINT, last_user_update DATETIME)")
        Exec("CREATE TEMP TABLE _server(name TEXT PRIMARY KEY, value)")
        For Each s In srv.Rules.Catalog
            Exec(Placeholders(s))
        Next
    End Sub

    Private Function Placeholders(sql As String) As String
        Return sql.Replace("{master}", If(dbId = 1, "main", "master")).Replace("{db_id}", dbId.ToString()).Replace("{db_name}", Database.Replace("'", "''"))
    End Function

    ''' <summary>The stand-in's own catalog (databases, files, filegroups, logins, objects), kept in _server.sqlite.</summary>
    Private Sub EnsureCatalog()
        Exec("CREATE TABLE IF NOT EXISTS srv.databases(database_id INTEGER PRIMARY KEY, name TEXT COLLATE NOCASE UNIQUE, create_date DATETIME, compatibility_level INT, collation_name TEXT, recovery_model_desc TEXT)")
        Exec("CREATE TABLE IF NOT EXISTS srv.filegroups(database_id INT, data_space_id INT, name TEXT COLLATE NOCASE, is_default BIT)")
        Exec("CREATE TABLE IF NOT EXISTS srv.files(database_id INT, file_id INT, file_guid UNIQUEIDENTIFIER, type INT, data_space_id INT, name TEXT COLLATE NOCASE, physical_name TEXT, size INT, max_size INT, growth INT, is_percent_growth BIT, used_pages INT DEFAULT 0)")
        Exec("CREATE TABLE IF NOT EXISTS srv.logins(name TEXT COLLATE NOCASE PRIMARY KEY, password TEXT, default_database TEXT, create_date DATETIME, is_sysadmin INT DEFAULT 0)")
        Exec("CREATE TABLE IF NOT EXISTS srv.objects(object_id INTEGER PRIMARY KEY, database_id INT, schema_name TEXT, name TEXT COLLATE NOCASE, type TEXT, parent_id INT, index_id INT, is_unique BIT, data_space_id INT, create_date DATETIME, modify_date DATETIME, definition TEXT, params TEXT, body TEXT, rows BIGINT DEFAULT 0, used_pages BIGINT DEFAULT 0)")
        Exec("CREATE TABLE IF NOT EXISTS srv.configurations(name TEXT COLLATE NOCASE PRIMARY KEY, value)")
        If Scalar("SELECT 1 FROM srv.databases WHERE database_id=1") Is Nothing Then
            Dim pages = CLng(Math.Ceiling(New FileInfo(srv.DbFile("master")).Length / 8192.0))
            Exec("INSERT INTO srv.databases VALUES(1,'master',datetime('now','localtime'),NULL,'SQL_Latin1_General_CP1_CI_AS','SIMPLE')")
            Exec("INSERT INTO srv.filegroups VALUES(1,1,'PRIMARY',1)")
            Exec("INSERT INTO srv.files VALUES(1,1,NEWID(),0,1,'master',@p,@s,-1,10,1,@s)", "@p", srv.DbFile("master"), "@s", pages)
            Exec("INSERT INTO srv.files VALUES(1,2,NEWID(),1,0,'mastlog',@p,@s,-1,10,1,0)", "@p", Path.ChangeExtension(srv.DbFile("master"), ".log"), "@s", pages)
        End If
    End Sub

    ' ---------- entry points ----------
    Public Function ExecuteBatch(sql As String, pars As Dictionary(Of String, Object)) As BatchOutcome
        Return Guarded(Sub(o) RunText(sql, If(pars, New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)), o))
    End Function

    Public Function ExecuteProcedure(name As String, args As List(Of KeyValuePair(Of String, Object))) As BatchOutcome
        Return Guarded(Sub(o) RunProc(name, args, New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase), o))
    End Function

    ''' <summary>
    ''' Every statement of every session runs under the one server lock, so sessions never overlap.
    ''' SQL Server runs sessions concurrently and blocks them only on conflicting locks.
    ''' </summary>
    Private Function Guarded(run As Action(Of BatchOutcome)) As BatchOutcome
        Dim o As New BatchOutcome
        SyncLock srv.Gate
            Dim sw = Stopwatch.StartNew()
            Try
                run(o)
            Catch e As SqlError
                o.Failure = e
            Catch e As SqliteException
                o.Failure = MapError(e.Message)
            Catch e As Exception
                o.Failure = New SqlError(50000, 16, e.Message)
            End Try
            srv.Statements += 1
            srv.Busy.Add(New KeyValuePair(Of DateTime, Double)(DateTime.Now, sw.Elapsed.TotalMilliseconds))
        End SyncLock
        If o.Failure IsNot Nothing AndAlso Login = "" Then Console.WriteLine("error " & o.Failure.Number & ": " & o.Failure.Message)
        Return o
    End Function

    Private Shared Function MapError(msg As String) As SqlError
        Dim m = Regex.Match(msg, "near ""([^""]*)"": syntax error")
        If m.Success Then Return New SqlError(102, 15, "Incorrect syntax near '" & m.Groups(1).Value & "'.")
        m = Regex.Match(msg, "no such table: (?:\w+\.)?(.+)$")
        If m.Success Then Return New SqlError(208, 16, "Invalid object name '" & m.Groups(1).Value.Trim() & "'.")
        m = Regex.Match(msg, "no such column: (.+)$")
        If m.Success Then Return New SqlError(207, 16, "Invalid column name '" & m.Groups(1).Value.Trim() & "'.")
        m = Regex.Match(msg, "no such function: (\w+)")
        If m.Success Then Return New SqlError(195, 15, "'" & m.Groups(1).Value & "' is not a recognized built-in function name.")
        m = Regex.Match(msg, "(?:table|index) (\S+) already exists")
        If m.Success Then Return New SqlError(2714, 16, "There is already an object named '" & m.Groups(1).Value & "' in the database.")
        m = Regex.Match(msg, "NOT NULL constraint failed: (\S+)\.(\S+)")
        If m.Success Then Return New SqlError(515, 16, "Cannot insert the value NULL into column '" & m.Groups(2).Value & "', table '" & m.Groups(1).Value & "'; column does not allow nulls. INSERT fails.")
        If msg.Contains("UNIQUE constraint failed") Then Return New SqlError(2627, 14, "Violation of PRIMARY KEY or UNIQUE KEY constraint. Cannot insert duplicate key. (" & msg.Split(":"c).Last().Trim() & ")")
        Return New SqlError(50000, 16, msg.Replace(Environment.NewLine, " "))
    End Function

    Public Sub ResetConnection()
        If Not Database.Equals(initialDb, StringComparison.OrdinalIgnoreCase) Then OpenDb(initialDb)
    End Sub

    ' ---------- batches and statements ----------
    Private Shared Function Mask(sql As String, lits As List(Of String)) As String
        Dim sb As New StringBuilder, i = 0
        While i < sql.Length
            Dim c = sql(i)
            If c = "'"c Then
                Dim j = i + 1
                While j < sql.Length
                    If sql(j) = "'"c Then
                        If j + 1 < sql.Length AndAlso sql(j + 1) = "'"c Then j += 2 : Continue While
                        Exit While
                    End If
                    j += 1
                End While
                lits.Add(sql.Substring(i, Math.Min(j, sql.Length - 1) - i + 1))
                sb.Append(ChrW(1)).Append(lits.Count - 1).Append(ChrW(1))
                i = j + 1
            ElseIf c = "-"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "-"c Then
                While i < sql.Length AndAlso sql(i) <> vbLf : i += 1 : End While
            ElseIf c = "/"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "*"c Then
                Dim e = sql.IndexOf("*/", i + 2)
                i = If(e < 0, sql.Length, e + 2) : sb.Append(" "c)
            ElseIf c = "["c Then
                Dim e = sql.IndexOf("]"c, i)
                If e < 0 Then e = sql.Length - 1
                sb.Append(sql, i, e - i + 1) : i = e + 1
            Else
                sb.Append(c) : i += 1
            End If
        End While
        Return sb.ToString()
    End Function

    Private Shared Function Unmask(m As String, lits As List(Of String)) As String
        Return Regex.Replace(m, ChrW(1) & "(\d+)" & ChrW(1), Function(x) lits(CInt(x.Groups(1).Value)))
    End Function

    Private Shared Function LitValue(lit As String) As String
        Return lit.Substring(1, lit.Length - 2).Replace("''", "'")
    End Function

    Private Shared Function Unbracket(name As String) As String
        Dim parts = Regex.Matches(name, "\[([^\]]+)\]|([^\.\[\]\s]+)")
        If parts.Count = 0 Then Return name
        Dim last = parts(parts.Count - 1)
        Return If(last.Groups(1).Success, last.Groups(1).Value, last.Groups(2).Value)
    End Function

    Private Sub RunText(sql As String, pars As Dictionary(Of String, Object), o As BatchOutcome)
        Dim lits As New List(Of String)
        Dim m = Mask(sql, lits)
        If TryRule(Unmask(m, lits), pars, o, True) Then Return
        For Each part In Regex.Split(m, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
            RunMasked(part, lits, pars, o)
        Next
    End Sub

    Private Sub RunMasked(m As String, lits As List(Of String), pars As Dictionary(Of String, Object), o As BatchOutcome)
        For Each s In SplitStatements(m)
            RunStatement(s, lits, pars, o)
        Next
    End Sub

    Private Shared ReadOnly StmtStart As New Regex("^\s*(USE|SET|DECLARE|PRINT|EXEC|EXECUTE|INSERT|UPDATE|DELETE|DROP|CREATE|ALTER|TRUNCATE|IF|WAITFOR|COMMIT|ROLLBACK|RECONFIGURE|RETURN|SELECT|WITH|BEGIN)\b", RegexOptions.IgnoreCase)

    ''' <summary>Splits a batch at semicolons and at lines that start a new statement.</summary>
    Private Shared Function SplitStatements(m As String) As List(Of String)
        Dim res As New List(Of String)
        Dim cur As New StringBuilder
        Dim depth = 0, blocks = 0
        Dim lines = m.Split(ChrW(10))
        For li = 0 To lines.Length - 1
            Dim line = lines(li)
            Dim curText = cur.ToString().Trim()
            Dim km = StmtStart.Match(line)
            If km.Success AndAlso depth = 0 AndAlso blocks = 0 AndAlso curText <> "" Then
                Dim kw = km.Groups(1).Value.ToUpperInvariant()
                Dim first = Regex.Match(curText, "^\w+").Value.ToUpperInvariant()
                Dim split = True
                If Regex.IsMatch(curText, "^(CREATE|ALTER)\s+(OR\s+ALTER\s+)?PROC", RegexOptions.IgnoreCase) Then split = False
                If Regex.IsMatch(curText, "(\bUNION|\bALL|\bEXCEPT|\bINTERSECT|\bAS|\bTHEN|\bELSE|[\(,=])$", RegexOptions.IgnoreCase) Then split = False
                If (kw = "SELECT" OrElse kw = "WITH") AndAlso first = "INSERT" AndAlso Not Regex.IsMatch(curText, "\bVALUES\b", RegexOptions.IgnoreCase) Then split = False
                If (kw = "SELECT" OrElse kw = "WITH") AndAlso first = "CREATE" AndAlso Regex.IsMatch(curText, "^CREATE\s+VIEW", RegexOptions.IgnoreCase) Then split = False
                If first = "IF" OrElse first = "WHILE" Then split = IfComplete(curText)
                If first = "WITH" Then split = FindBody(curText) >= 0
                If split Then res.Add(curText) : cur.Clear()
            End If
            For Each c In line
                If c = "("c Then depth += 1
                If c = ")"c Then depth -= 1
                If c = ";"c AndAlso depth = 0 AndAlso blocks = 0 AndAlso Not Regex.IsMatch(cur.ToString(), "^\s*(CREATE|ALTER)\s+(OR\s+ALTER\s+)?PROC", RegexOptions.IgnoreCase) Then
                    res.Add(cur.ToString().Trim()) : cur.Clear() : Continue For
                End If
                cur.Append(c)
            Next
            blocks += Regex.Matches(line, "\b(BEGIN|CASE)\b(?!\s+TRAN)", RegexOptions.IgnoreCase).Count - Regex.Matches(line, "\bEND\b", RegexOptions.IgnoreCase).Count
            If blocks < 0 Then blocks = 0
            cur.Append(ChrW(10))
        Next
        res.Add(cur.ToString().Trim())
        Return res.Where(Function(x) x <> "").ToList()
    End Function

    ''' <summary>An IF (or WHILE) statement is complete once its condition is followed by a statement.</summary>
    Private Shared Function IfComplete(s As String) As Boolean
        Return FindBody(s.Substring(2)) >= 0 AndAlso Not Regex.IsMatch(s, "\bELSE\s*$", RegexOptions.IgnoreCase)
    End Function

    ''' <summary>Index of the first statement keyword at parenthesis depth 0.</summary>
    Private Shared Function FindBody(s As String) As Integer
        Dim depth = 0
        For Each mt As Match In Regex.Matches(s, "[()]|\b(SELECT|INSERT|UPDATE|DELETE|DROP|CREATE|EXEC|EXECUTE|SET|BEGIN|PRINT|RETURN|RAISERROR|TRUNCATE|DECLARE|WAITFOR)\b", RegexOptions.IgnoreCase)
            If mt.Value = "(" Then
                depth += 1
            ElseIf mt.Value = ")" Then
                depth -= 1
            ElseIf depth = 0 Then
                Return mt.Index
            End If
        Next
        Return -1
    End Function

    Private Sub RunStatement(m As String, lits As List(Of String), pars As Dictionary(Of String, Object), o As BatchOutcome)
        Dim s = m.Trim().TrimEnd(";"c).Trim()
        If s = "" Then Return
        Dim text = Unmask(s, lits)
        If TryRule(text, pars, o) Then Return
        Dim mt As Match
        ' SET options and BEGIN TRAN, COMMIT, ROLLBACK and CHECKPOINT are accepted and do nothing.
        ' Each statement's changes stay as soon as SQLite runs it, so ROLLBACK undoes nothing,
        ' unlike SQL Server.
        If Regex.IsMatch(s, "^SET\s+(NOCOUNT|ANSI_\w+|QUOTED_IDENTIFIER|ARITHABORT|CONCAT_NULL_YIELDS_NULL|NUMERIC_ROUNDABORT|XACT_ABORT|IMPLICIT_TRANSACTIONS|TEXTSIZE|LOCK_TIMEOUT|DEADLOCK_PRIORITY|DATEFORMAT|DATEFIRST|LANGUAGE|TRANSACTION|STATISTICS)\b", RX) _
            OrElse Regex.IsMatch(s, "^(BEGIN\s+TRAN(SACTION)?|COMMIT|ROLLBACK|RECONFIGURE|CHECKPOINT)\b", RX) Then Return
        mt = Regex.Match(s, "^USE\s+" & Ident & "$", RX)
        If mt.Success Then UseDb(Unbracket(mt.Groups(1).Value), o) : Return
        mt = Regex.Match(s, "^PRINT\s+(.*)$", RX)
        If mt.Success Then o.Results.Add(New StatementResult With {.Message = CStr(Eval(mt.Groups(1).Value, lits, pars))}) : Return
        mt = Regex.Match(s, "^BEGIN\b(.*)\bEND$", RX)
        If mt.Success Then RunMasked(mt.Groups(1).Value, lits, pars, o) : Return
        If Regex.IsMatch(s, "^(IF|WHILE)\b", RX) Then RunIf(s, lits, pars, o) : Return
        mt = Regex.Match(s, "^DECLARE\s+(.*)$", RX)
        If mt.Success Then
            For Each d In SplitTop(mt.Groups(1).Value)
                Dim dm = Regex.Match(d.Trim(), "^(@\w+)\s+(?:AS\s+)?([\w\(\), ]+?)(?:\s*=\s*(.+))?$", RX)
                ' A table variable (DECLARE @t TABLE ...) is rejected as a syntax error here,
                ' though SQL Server supports table variables.
                If Not dm.Success OrElse Regex.IsMatch(dm.Groups(2).Value, "^TABLE\b", RX) Then Throw New SqlError(102, 15, "Incorrect syntax near '" & d.Trim().Split(" "c)(0) & "'.")
                pars(dm.Groups(1).Value) = If(dm.Groups(3).Success, Eval(dm.Groups(3).Value, lits, pars), Nothing)
            Next
            Return
        End If
        mt = Regex.Match(s, "^SET\s+(@\w+)\s*=\s*(.+)$", RX)
        If mt.Success Then pars(mt.Groups(1).Value) = Eval(mt.Groups(2).Value, lits, pars) : Return
        mt = Regex.Match(s, "^SELECT\s+(@\w+\s*=.*)$", RX)
        If mt.Success Then AssignSelect(mt.Groups(1).Value, lits, pars) : Return
        mt = Regex.Match(s, "^(CREATE|ALTER)\s+(DATABASE|LOGIN)\s+" & Ident & "\s*(.*)$", RX)
        If mt.Success Then
            Dim name = Unbracket(mt.Groups(3).Value), rest = mt.Groups(4).Value
            If mt.Groups(2).Value.ToUpper() = "LOGIN" Then
                DefineLogin(mt.Groups(1).Value.ToUpper() = "CREATE", name, rest, lits)
            ElseIf mt.Groups(1).Value.ToUpper() = "CREATE" Then
                CreateDatabase(name, rest, lits)
            Else
                AlterDatabase(name, rest, lits)
            End If
            Return
        End If
        mt = Regex.Match(s, "^DROP\s+DATABASE\s+" & Ident & "$", RX)
        If mt.Success Then DropDatabase(Unbracket(mt.Groups(1).Value)) : Return
        mt = Regex.Match(s, "^ALTER\s+SERVER\s+ROLE\s+\[?sysadmin\]?\s+ADD\s+MEMBER\s+" & Ident & "$", RX)
        If mt.Success Then Exec("UPDATE srv.logins SET is_sysadmin=1 WHERE name=@n", "@n", Unbracket(mt.Groups(1).Value)) : Return
        mt = Regex.Match(s, "^DROP\s+LOGIN\s+" & Ident & "$", RX)
        ' Dropping a login that doesn't exist deletes no row and raises nothing here, where SQL
        ' Server reports an error.
        If mt.Success Then Exec("DELETE FROM srv.logins WHERE name=@n", "@n", Unbracket(mt.Groups(1).Value)) : Return
        mt = Regex.Match(s, "^(CREATE|ALTER)(\s+OR\s+ALTER)?\s+PROC(EDURE)?\s+(\S+)\s*(.*?)\bAS\b(.*)$", RX)
        If mt.Success Then DefineProc(mt, lits) : Return
        mt = Regex.Match(s, "^DROP\s+PROC(EDURE)?\s+(IF\s+EXISTS\s+)?(\S+)$", RX)
        ' The IF EXISTS clause is matched but not read. Dropping a missing procedure is silent
        ' either way, where SQL Server without IF EXISTS raises an error.
        If mt.Success Then Exec("DELETE FROM srv.objects WHERE database_id=@d AND type='P' AND name=@n", "@d", dbId, "@n", Unbracket(mt.Groups(3).Value)) : Return
        mt = Regex.Match(s, "^EXEC(UTE)?\s+(?:@\w+\s*=\s*)?(\S+)\s*(.*)$", RX)
        If mt.Success Then
            Dim args As New List(Of KeyValuePair(Of String, Object))
            For Each a In SplitTop(mt.Groups(3).Value)
                ' The OUTPUT marker is matched only to be dropped. The argument is passed by value
                ' and nothing is copied back to the caller's variable, whereas SQL Server writes
                ' OUTPUT parameters back after the call.
                Dim am = Regex.Match(a.Trim(), "^(?:(@\w+)\s*=\s*)?(.*?)(\s+OUT(PUT)?)?$", RX)
                If am.Groups(2).Value = "" Then Continue For
                args.Add(New KeyValuePair(Of String, Object)(am.Groups(1).Value, Eval(am.Groups(2).Value, lits, pars)))
            Next
            Dim pname = Unmask(mt.Groups(2).Value, lits)
            If Unbracket(pname).Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                Dim ps As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                For i = 2 To args.Count - 1
                    ps(args(i).Key) = args(i).Value
                Next
                ' The parameter-definition argument (args(1)) is never read, and values are bound
                ' only under the names they were passed with. A value passed by position gets the
                ' empty key and binds nothing, whereas SQL Server declares the parameters from
                ' that definition.
                RunText(CStr(args(0).Value), ps, o)
            Else
                RunProc(pname, args, pars, o)
            End If
            Return
        End If
        mt = Regex.Match(s, "^CREATE\s+TABLE\s+(\S+)\s*\((.*)\)\s*(.*)$", RX)
        If mt.Success AndAlso Not mt.Groups(1).Value.StartsWith("#") Then CreateTable(mt, lits, pars, o) : Return
        mt = Regex.Match(s, "^CREATE\s+(UNIQUE\s+)?(CLUSTERED\s+|NONCLUSTERED\s+)?INDEX\s+" & Ident & "\s+ON\s+(\S+)\s*(\((?:[^()]|\([^()]*\))*\))(.*)$", RX)
        If mt.Success Then CreateIndex(mt, lits, pars, o) : Return
        ' MERGE, RAISERROR, THROW, GRANT, DBCC, BACKUP, cursors and the rest of this list all fail
        ' with error 102 here, though SQL Server runs them.
        If Regex.IsMatch(s, "^(DECLARE|WHILE|GOTO|RAISERROR|THROW|MERGE|GRANT|DENY|REVOKE|DBCC|BACKUP|RESTORE|KILL|OPEN|FETCH|CLOSE|DEALLOCATE)\b", RX) Then
            Throw New SqlError(102, 15, "Incorrect syntax near '" & Regex.Match(s, "^\w+").Value & "'.")
        End If
        ' Anything not matched above goes to SQLite after the rewrites. T-SQL that SQLite lacks,
        ' such as TRUNCATE TABLE or RETURN, fails there with a mapped syntax error, though SQL
        ' Server runs it.
        RunSqlite(s, lits, pars, o)
    End Sub

    Private Shared Function SplitTop(s As String) As List(Of String)
        Dim res As New List(Of String), depth = 0, start = 0
        For i = 0 To s.Length - 1
            If s(i) = "("c Then depth += 1
            If s(i) = ")"c Then depth -= 1
            If s(i) = ","c AndAlso depth = 0 Then res.Add(s.Substring(start, i - start)) : start = i + 1
        Next
        If s.Trim() <> "" Then res.Add(s.Substring(start))
        Return res
    End Function

    Private Sub UseDb(name As String, o As BatchOutcome)
        Dim real = Scalar("SELECT name FROM srv.databases WHERE name=@n", "@n", name)
        If real Is Nothing Then Throw New SqlError(911, 16, "Database '" & name & "' does not exist. Make sure that the name is entered correctly.")
        Dim old = Database
        ' OpenDb closes the SQLite connection and opens a new one, so # temporary tables made
        ' earlier in the session are gone after USE. In SQL Server they survive a change of
        ' database.
        OpenDb(CStr(real))
        o.Results.Add(New StatementResult With {.DbChange = Database, .OldDb = old})
    End Sub

    ''' <summary>Value of an expression (a literal, a variable or any expression SQLite can compute after the rewrites).</summary>
    Private Function Eval(expr As String, lits As List(Of String), pars As Dictionary(Of String, Object)) As Object
        Dim e = expr.Trim()
        Dim lm = Regex.Match(e, "^N?" & ChrW(1) & "(\d+)" & ChrW(1) & "$")
        If lm.Success Then Return LitValue(lits(CInt(lm.Groups(1).Value)))
        If Regex.IsMatch(e, "^@\w+$") Then
            Dim v As Object = Nothing
            pars.TryGetValue(e, v) : Return v
        End If
        If e.Equals("NULL", StringComparison.OrdinalIgnoreCase) OrElse e.Equals("DEFAULT", StringComparison.OrdinalIgnoreCase) Then Return Nothing
        Dim r = SelectRows("SELECT " & e, lits, pars)
        Return If(r.Rows.Count > 0, r.Rows(0)(0), Nothing)
    End Function

    Private Sub AssignSelect(body As String, lits As List(Of String), pars As Dictionary(Of String, Object))
        Dim fromM = Regex.Match(body, "\bFROM\b", RX)
        Dim cols = If(fromM.Success, body.Substring(0, fromM.Index), body)
        Dim rest = If(fromM.Success, body.Substring(fromM.Index), "")
        Dim names As New List(Of String), exprs As New List(Of String)
        For Each c In SplitTop(cols)
            Dim cm = Regex.Match(c.Trim(), "^(@\w+)\s*=\s*(.+)$", RX)
            names.Add(cm.Groups(1).Value) : exprs.Add(cm.Groups(2).Value)
        Next
        Dim r = SelectRows("SELECT " & String.Join(", ", exprs) & " " & rest, lits, pars)
        If r.Rows.Count > 0 Then
            For i = 0 To names.Count - 1
                pars(names(i)) = r.Rows(r.Rows.Count - 1)(i)
            Next
        End If
    End Sub

    Private Sub RunIf(s As String, lits As List(Of String), pars As Dictionary(Of String, Object), o As BatchOutcome)
        Dim isWhile = s.StartsWith("WHILE", StringComparison.OrdinalIgnoreCase)
        Dim rest = s.Substring(If(isWhile, 5, 2))
        Dim b = FindBody(rest)
        If b < 0 Then Throw New SqlError(102, 15, "Incorrect syntax near '" & rest.Trim() & "'.")
        Dim cond = rest.Substring(0, b), body = rest.Substring(b), other As String = Nothing
        Dim depth = 0, blocks = 0
        For Each mt As Match In Regex.Matches(body, "[()]|\b(BEGIN|CASE|END|ELSE)\b", RegexOptions.IgnoreCase)
            Select Case mt.Value.ToUpperInvariant()
                Case "(" : depth += 1
                Case ")" : depth -= 1
                Case "BEGIN", "CASE" : blocks += 1
                Case "END" : blocks -= 1
                Case "ELSE"
                    If depth = 0 AndAlso blocks = 0 Then other = body.Substring(mt.Index + 4) : body = body.Substring(0, mt.Index) : Exit For
            End Select
        Next
        Dim guard = 0
        Do
            Dim v = Eval("CASE WHEN " & cond & " THEN 1 ELSE 0 END", lits, pars)
            If v IsNot Nothing AndAlso CLng(v) = 1 Then
                RunMasked(body, lits, pars, o)
            ElseIf other IsNot Nothing Then
                RunMasked(other, lits, pars, o)
            End If
            guard += 1
            ' A WHILE loop stops after 100000 passes even if its condition still holds; SQL Server
            ' sets no such limit.
            If Not isWhile OrElse v Is Nothing OrElse CLng(v) = 0 OrElse guard > 100000 Then Exit Do
        Loop
    End Sub

    ' ---------- rewrites for SQLite ----------
    Private Function KnownDb(name As String) As String
        Return CStr(Scalar("SELECT name FROM srv.databases WHERE name=@n", "@n", name))
    End Function

    Private Function DbPrefix(db As String) As String
        If db.Equals(Database, StringComparison.OrdinalIgnoreCase) Then Return ""
        If db.Equals("master", StringComparison.OrdinalIgnoreCase) Then Return "{master}."
        If db.Equals("tempdb", StringComparison.OrdinalIgnoreCase) Then Return "temp."
        If Scalar("SELECT 1 FROM pragma_database_list WHERE name=@n", "@n", db) Is Nothing Then Exec("ATTACH DATABASE @f AS [" & db & "]", "@f", srv.DbFile(db))
        Return "[" & db & "]."
    End Function

    Private Sub FillLookups()
        Dim fill = Sub(kind As String, sql As String)
                       Dim m As New Dictionary(Of String, Object)
                       Using r = Query(sql, "@d", dbId)
                           While r.Read() : m(Convert.ToString(r(0)).ToLowerInvariant()) = r(1) : End While
                       End Using
                       LookupFunction.Maps(kind) = m
                   End Sub
        fill("dbname", "SELECT database_id, name FROM srv.databases")
        fill("dbid", "SELECT name, database_id FROM srv.databases")
        fill("objname", "SELECT object_id, name FROM srv.objects WHERE database_id=@d")
        fill("objid", "SELECT name, object_id FROM srv.objects WHERE database_id=@d AND type IN ('U','P','PK')")
        fill("objtype", "SELECT object_id, CASE type WHEN 'U' THEN 'ISTABLE' WHEN 'P' THEN 'ISPROCEDURE' ELSE 'ISCONSTRAINT' END FROM srv.objects WHERE database_id=@d")
        fill("schemaname", "SELECT schema_id, name FROM sys_schemas")
    End Sub

    Private Function IsCatalogView(name As String) As Boolean
        Return Scalar("SELECT 1 FROM temp.sqlite_master WHERE type='view' AND name=@n", "@n", name) IsNot Nothing
    End Function

    ''' <summary>Replaces every call of a function by what <paramref name="f"/> makes of its arguments.</summary>
    Private Shared Function ReplaceCall(s As String, name As String, f As Func(Of List(Of String), String)) As String
        Dim found = Regex.Matches(s, "(?<![\w\.\[@])" & name & "\s*\(", RegexOptions.IgnoreCase)
        For k = found.Count - 1 To 0 Step -1
            Dim st = found(k).Index, i = st + found(k).Length, depth = 1
            While i < s.Length AndAlso depth > 0
                If s(i) = "("c Then depth += 1
                If s(i) = ")"c Then depth -= 1
                i += 1
            End While
            Dim inner = s.Substring(st + found(k).Length, i - 1 - st - found(k).Length)
            Dim args = SplitTop(inner).Select(Function(a) a.Trim()).ToList()
            s = s.Substring(0, st) & f(args) & s.Substring(i)
        Next
        Return s
    End Function

    Private Shared Function DatePart(p As String) As String
        Select Case p.ToLowerInvariant()
            Case "year", "yy", "yyyy" : Return "years"
            Case "month", "mm", "m" : Return "months"
            Case "hour", "hh" : Return "hours"
            Case "minute", "mi", "n" : Return "minutes"
            Case "second", "ss", "s" : Return "seconds"
            Case "millisecond", "ms" : Return "ms"
            ' Parts not listed, such as week, quarter, dayofyear or weekday, fall through to days.
            ' So DATEADD(week, 1, d) adds one day, unlike SQL Server.
            Case Else : Return "days"
        End Select
    End Function

    Private Function Rewrite(s As String, lits As List(Of String)) As String
        s = Regex.Replace(s, "\bWITH\s*\(\s*NOLOCK\s*\)|\(\s*NOLOCK\s*\)", "", RX)
        s = Regex.Replace(s, "\bN(?=" & ChrW(1) & ")", "")
        ' three- and two-part names: databases, dbo and the catalog schemas
        s = Regex.Replace(s, "(?<![\w\]\.@#])" & Ident & "\.(\[[^\]]*\]|\w*)\.(?=\[?([\w#]+))", Function(x)
                    Dim db = KnownDb(Unbracket(x.Groups(1).Value))
                    Dim sch = Unbracket(x.Groups(2).Value).ToLowerInvariant()
                    If db Is Nothing Then Return x.Value
                    If sch = "sys" OrElse sch = "information_schema" Then Return sch & "_"
                    If IsCatalogView(x.Groups(3).Value) Then Return ""
                    Return DbPrefix(db)
                End Function)
        s = Regex.Replace(s, "(?<![\w\]\.@#])" & Ident & "\.(?=\[?([\w#]+))", Function(x)
                    Dim n = Unbracket(x.Groups(1).Value)
                    If KnownDb(n) IsNot Nothing AndAlso IsCatalogView(x.Groups(2).Value) Then Return ""
                    If n.Equals("sys", StringComparison.OrdinalIgnoreCase) Then Return "sys_"
                    If n.Equals("information_schema", StringComparison.OrdinalIgnoreCase) Then Return "information_schema_"
                    If n.Equals("dbo", StringComparison.OrdinalIgnoreCase) OrElse Scalar("SELECT 1 FROM srv.objects WHERE database_id=@d AND schema_name=@n", "@d", dbId, "@n", n) IsNot Nothing Then Return ""
                    If n.Equals("temp", StringComparison.OrdinalIgnoreCase) OrElse n.Equals("srv", StringComparison.OrdinalIgnoreCase) Then Return x.Value
                    Dim db = KnownDb(n)
                    Return If(db Is Nothing, x.Value, DbPrefix(db))
                End Function)
        s = Regex.Replace(s, "\b(sys|information_schema)_\[(\w+)\]", "$1_$2", RX)
        s = Regex.Replace(s, "(?<![\w\[@#])#(\w+)", "[#$1]")
        s = Regex.Replace(s, "\bCREATE\s+TABLE\s+\[#", "CREATE TEMP TABLE [#", RX)
        ' TOP n -> LIMIT n
        Do
            ' PERCENT is matched but dropped, so TOP 10 PERCENT becomes LIMIT 10 rows rather than
            ' a tenth of the rows as in SQL Server.
            Dim t = Regex.Match(s, "\bSELECT\s+(DISTINCT\s+)?TOP\s*\(?\s*(\d+|@\w+)\s*\)?(\s+PERCENT)?", RX)
            If Not t.Success Then Exit Do
            Dim depth = 0, i = t.Index + t.Length
            While i < s.Length
                If s(i) = "("c Then depth += 1
                If s(i) = ")"c Then depth -= 1
                If depth < 0 Then Exit While
                i += 1
            End While
            s = s.Substring(0, t.Index) & "SELECT " & t.Groups(1).Value & s.Substring(t.Index + t.Length, i - t.Index - t.Length).TrimEnd() & " LIMIT " & t.Groups(2).Value & " " & s.Substring(i)
        Loop
        ' SQLite's datetime() keeps whole seconds only, so these values lose the fractional
        ' seconds that SQL Server's GETDATE and SYSDATETIME carry.
        s = Regex.Replace(s, "\b(GETDATE|SYSDATETIME|CURRENT_TIMESTAMP)\s*\(\s*\)|\bCURRENT_TIMESTAMP\b", "datetime('now','localtime')", RX)
        s = Regex.Replace(s, "\b(GETUTCDATE|SYSUTCDATETIME)\s*\(\s*\)", "datetime('now')", RX)
        ' Before any insert on the connection, last_insert_rowid() gives 0, where SQL Server's
        ' SCOPE_IDENTITY gives NULL. A table without an IDENTITY column also yields its rowid
        ' here.
        s = Regex.Replace(s, "\bSCOPE_IDENTITY\s*\(\s*\)|@@IDENTITY\b", "last_insert_rowid()", RX)
        ' SQLite's changes() counts only rows changed by INSERT, UPDATE or DELETE. After a SELECT
        ' it still holds the last write's count, whereas SQL Server's @@ROWCOUNT counts the rows
        ' the SELECT returned.
        s = Regex.Replace(s, "@@ROWCOUNT\b", "changes()", RX)
        s = Regex.Replace(s, "@@SPID\b", Spid.ToString(), RX)
        s = Regex.Replace(s, "@@(SERVERNAME|VERSION|LANGUAGE|SERVICENAME)\b", "(SELECT value FROM {master}.standin_host WHERE name=lower('$1'))", RX)
        s = Regex.Replace(s, "\bCOUNT_BIG\s*\(", "COUNT(", RX)
        s = Regex.Replace(s, "(?<![\w\.])(ISNULL)\s*\(", "IFNULL(", RX)
        ' SQLite's LENGTH counts trailing spaces, so LEN('ab  ') gives 4 here and 2 in SQL Server.
        s = Regex.Replace(s, "(?<![\w\.])(LEN)\s*\(", "LENGTH(", RX)
        s = Regex.Replace(s, "(?<![\w\.])(SUBSTRING)\s*\(", "SUBSTR(", RX)
        ' Only the first two arguments are used, so CHARINDEX's optional start position is ignored
        ' and the search always begins at the first character.
        s = ReplaceCall(s, "CHARINDEX", Function(a) "INSTR(" & a(1) & "," & a(0) & ")")
        s = ReplaceCall(s, "LEFT", Function(a) "SUBSTR(" & a(0) & ",1," & a(1) & ")")
        s = ReplaceCall(s, "RIGHT", Function(a) "SUBSTR(" & a(0) & ",-(" & a(1) & "))")
        s = ReplaceCall(s, "QUOTENAME", Function(a) "('[' || " & a(0) & " || ']')")
        ' A CONVERT style argument (a(2)) is dropped, so CONVERT(varchar, d, 112) formats the same
        ' as a plain cast, unlike SQL Server.
        s = ReplaceCall(s, "CONVERT", Function(a) "CAST(" & a(1) & " AS " & a(0) & ")")
        s = ReplaceCall(s, "CAST", Function(a)
                Dim cm = Regex.Match(a(0), "^(.*)\s+AS\s+(\w+)\s*(\(.*\))?$", RX)
                ' Casting to DATE also goes through datetime(), so the result keeps a time of
                ' 00:00:00, where SQL Server's DATE has no time part.
                If cm.Success AndAlso Regex.IsMatch(cm.Groups(2).Value, "^(SMALL)?DATETIME2?$|^DATE$", RX) Then Return "datetime(" & cm.Groups(1).Value & ")"
                If cm.Success AndAlso Regex.IsMatch(cm.Groups(2).Value, "CHAR|TEXT", RX) Then Return "CAST(" & cm.Groups(1).Value & " AS TEXT)"
                Return "CAST(" & a(0) & ")"
                                   End Function)
        s = ReplaceCall(s, "DB_NAME", Function(a) If(a.Count = 0 OrElse a(0) = "", "'" & Database.Replace("'", "''") & "'", "SS_LOOKUP('dbname'," & a(0) & ")"))
        s = ReplaceCall(s, "DB_ID", Function(a) If(a.Count = 0 OrElse a(0) = "", dbId.ToString(), "SS_LOOKUP('dbid'," & a(0) & ")"))
        s = ReplaceCall(s, "OBJECT_ID", Function(a)
                    Dim lm = Regex.Match(a(0), "^" & ChrW(1) & "(\d+)" & ChrW(1) & "$")
                    If lm.Success Then
                        Dim n = Unbracket(LitValue(lits(CInt(lm.Groups(1).Value))))
                        If n.StartsWith("#") Then Return "(SELECT -rowid FROM temp.sqlite_master WHERE name='" & n.Replace("'", "''") & "')"
                        Return "(SELECT object_id FROM srv.objects WHERE database_id=" & dbId & " AND type IN ('U','P','PK') AND name='" & n.Replace("'", "''") & "')"
                    End If
                    Return "SS_LOOKUP('objid'," & a(0) & ")"
                End Function)
        s = ReplaceCall(s, "OBJECT_NAME", Function(a) "SS_LOOKUP('objname'," & a(0) & ")")
        s = ReplaceCall(s, "OBJECTPROPERTY", Function(a) "(SS_LOOKUP('objtype'," & a(0) & ")=upper(" & a(1) & "))")
        s = ReplaceCall(s, "SCHEMA_NAME", Function(a) If(a.Count = 0 OrElse a(0) = "", "'dbo'", "SS_LOOKUP('schemaname'," & a(0) & ")"))
        If s.Contains("SS_LOOKUP(") Then FillLookups()
        s = ReplaceCall(s, "SERVERPROPERTY", Function(a) "(SELECT value FROM {master}.standin_host WHERE name=lower(" & a(0) & "))")
        s = ReplaceCall(s, "FILEPROPERTY", Function(a) "(SELECT used_pages FROM srv.files WHERE database_id=" & dbId & " AND name=(" & a(0) & "))")
        s = ReplaceCall(s, "FILE_IDEX", Function(a) "(SELECT file_id FROM srv.files WHERE database_id=" & dbId & " AND name=(" & a(0) & "))")
        s = ReplaceCall(s, "FILE_ID", Function(a) "(SELECT file_id FROM srv.files WHERE database_id=" & dbId & " AND name=(" & a(0) & "))")
        s = ReplaceCall(s, "YEAR", Function(a) "CAST(strftime('%Y'," & a(0) & ") AS INTEGER)")
        s = ReplaceCall(s, "MONTH", Function(a) "CAST(strftime('%m'," & a(0) & ") AS INTEGER)")
        s = ReplaceCall(s, "DAY", Function(a) "CAST(strftime('%d'," & a(0) & ") AS INTEGER)")
        s = ReplaceCall(s, "DATEADD", Function(a)
                    Dim p = DatePart(a(0))
                    If p = "ms" Then Return "strftime('%Y-%m-%d %H:%M:%f'," & a(2) & ",((" & a(1) & ")/1000.0) || ' seconds')"
                    ' SQLite normalises impossible dates instead of clamping them. DATEADD(month,
                    ' 1, '2021-01-31') gives 2021-03-03 here but 2021-02-28 in SQL Server.
                    Return "datetime(" & a(2) & ",(" & a(1) & ") || ' " & p & "')"
                End Function)
        s = ReplaceCall(s, "DATEDIFF", Function(a)
                    Dim d = "(julianday(" & a(2) & ")-julianday(" & a(1) & "))"
                    Select Case DatePart(a(0))
                        Case "years" : Return "(CAST(strftime('%Y'," & a(2) & ") AS INTEGER)-CAST(strftime('%Y'," & a(1) & ") AS INTEGER))"
                        Case "months" : Return "((CAST(strftime('%Y'," & a(2) & ") AS INTEGER)-CAST(strftime('%Y'," & a(1) & ") AS INTEGER))*12+CAST(strftime('%m'," & a(2) & ") AS INTEGER)-CAST(strftime('%m'," & a(1) & ") AS INTEGER))"
                        ' Hours, minutes and seconds are elapsed time truncated, not boundaries
                        ' crossed as SQL Server counts them. For example, 10:59 to 11:01 is 0.033
                        ' h here, which casts to 0, while SQL Server's DATEDIFF(hour, ...) gives
                        ' 1.
                        Case "hours" : Return "CAST(round(" & d & "*24,6) AS INTEGER)"
                        Case "minutes" : Return "CAST(round(" & d & "*1440,4) AS INTEGER)"
                        Case "seconds" : Return "CAST(round(" & d & "*86400,3) AS INTEGER)"
                        Case "ms" : Return "CAST(round(" & d & "*86400000) AS INTEGER)"
                        Case Else : Return "CAST(julianday(date(" & a(2) & "))-julianday(date(" & a(1) & ")) AS INTEGER)"
                    End Select
                End Function)
        s = ReplaceCall(s, "sys_dm_io_virtual_file_stats", Function(a) "(SELECT * FROM sys_dm_io_virtual_file_stats_all WHERE (" & a(0) & " IS NULL OR database_id=" & a(0) & ") AND (" & a(1) & " IS NULL OR file_id=" & a(1) & "))")
        ' string concatenation next to a literal or a text cast
        s = Regex.Replace(s, "\+\s*(?=" & ChrW(1) & ")", "|| ")
        s = Regex.Replace(s, "(?<=" & ChrW(1) & "\d+" & ChrW(1) & ")\s*\+", " ||")
        s = Regex.Replace(s, "(AS\s+TEXT\s*\))\s*\+", "$1 ||", RX)
        s = Regex.Replace(s, "\+\s*(?=CAST\s*\([^()]*(\([^()]*\))?[^()]*\bAS\s+TEXT\))", "|| ", RX)
        s = Regex.Replace(s, "\(\s*MAX\s*\)", "(-1)", RX)
        ' SELECT ... INTO t FROM -> CREATE TABLE t AS SELECT ... FROM
        Dim into = Regex.Match(s, "^(WITH\b.*?\)\s*)?SELECT\s+(.*?)\s+INTO\s+" & Ident & "\s+(FROM\b.*)$", RX)
        If into.Success AndAlso Not into.Groups(2).Value.Contains("@") Then
            Dim tn = into.Groups(3).Value
            s = "CREATE " & If(tn.StartsWith("[#"), "TEMP ", "") & "TABLE " & tn & " AS " & into.Groups(1).Value & "SELECT " & into.Groups(2).Value & " " & into.Groups(4).Value
        End If
        Return s.Replace("{master}", If(dbId = 1, "main", "master"))
    End Function

    ' ---------- running on SQLite ----------
    Private Function Bind(c As SqliteCommand, sql As String, pars As Dictionary(Of String, Object)) As SqliteCommand
        For Each kv In pars
            If Regex.IsMatch(sql, Regex.Escape(kv.Key) & "\b", RegexOptions.IgnoreCase) Then c.Parameters.AddWithValue(kv.Key, ToSqlite(kv.Value))
        Next
        Return c
    End Function

    Private Sub RefreshCounters()
        Exec("DELETE FROM temp._io") : Exec("DELETE FROM temp._usage") : Exec("DELETE FROM temp._server")
        For Each kv In srv.Io
            Dim k = kv.Key.Split("|"c), c = kv.Value
            Exec("INSERT INTO temp._io VALUES(@a,@b,@c,@d,@e,@f,@g,@h)", "@a", CLng(k(0)), "@b", CLng(k(1)), "@c", c(0), "@d", c(1), "@e", c(2), "@f", c(3), "@g", c(4), "@h", c(5))
        Next
        For Each kv In srv.Usage
            Dim k = kv.Key.Split("|"c), u = kv.Value
            Exec("INSERT INTO temp._usage VALUES(@a,@b,@c,@d,@e,@f)", "@a", CLng(k(0)), "@b", CLng(k(1)), "@c", u(0), "@d", u(1), "@e", u(2), "@f", u(3))
        Next
        Dim p = Process.GetCurrentProcess()
        Dim facts As New Dictionary(Of String, Object) From {
            {"start_time", srv.StartTime}, {"ms_ticks", CLng((DateTime.Now - srv.StartTime).TotalMilliseconds)},
            {"cpu_busy_percent", Math.Round(srv.BusyPercent(), 2)}, {"statements", srv.Statements}, {"connections", srv.Connections},
            {"working_set_kb", p.WorkingSet64 \ 1024}, {"cpu_time_ms", CLng(p.TotalProcessorTime.TotalMilliseconds)}, {"spid", Spid}}
        For Each kv In facts
            Exec("INSERT INTO temp._server VALUES(@n,@v)", "@n", kv.Key, "@v", kv.Value)
        Next
    End Sub

    Private Function ReadResult(r As SqliteDataReader) As StatementResult
        Dim res As New StatementResult With {.Columns = New List(Of String), .Kinds = New List(Of ColumnKind)}
        Dim decl As New List(Of String)
        For i = 0 To r.FieldCount - 1
            res.Columns.Add(If(r.GetName(i).Contains("("), "", r.GetName(i)))
            Dim d As String = Nothing
            Try
                d = r.GetDataTypeName(i)
            Catch ex As Exception
            End Try
            decl.Add(d)
        Next
        While r.Read()
            Dim row(r.FieldCount - 1) As Object
            For i = 0 To r.FieldCount - 1
                Try
                    row(i) = r.GetValue(i)
                Catch ex As Exception
                    row(i) = r.GetString(i)
                End Try
                If TypeOf row(i) Is DBNull Then row(i) = Nothing
            Next
            res.Rows.Add(row)
        End While
        For i = 0 To res.Columns.Count - 1
            Dim ci = i
            res.Kinds.Add(Infer(decl(i), res.Rows.Select(Function(x) x(ci))))
        Next
        Return res
    End Function

    Private Function SelectRows(m As String, lits As List(Of String), pars As Dictionary(Of String, Object)) As StatementResult
        Dim sql = Unmask(Rewrite(m, lits), lits)
        If Regex.IsMatch(sql, "sys_dm_|_server\b") Then RefreshCounters()
        Using c = Bind(conn.CreateCommand(), sql, pars)
            c.CommandText = sql
            Using r = c.ExecuteReader()
                Return ReadResult(r)
            End Using
        End Using
    End Function

    Private Shared ReadOnly TableRef As New Regex("\b(?:FROM|JOIN|INTO|UPDATE|TABLE)\s+(\[[^\]]+\]|[\w\.]+)", RegexOptions.IgnoreCase)

    Private Sub RunSqlite(m As String, lits As List(Of String), pars As Dictionary(Of String, Object), o As BatchOutcome)
        Dim sw = Stopwatch.StartNew()
        Dim sql = Unmask(Rewrite(m, lits), lits)
        If Regex.IsMatch(sql, "sys_dm_|_server\b") Then RefreshCounters()
        Dim res As StatementResult
        Using c = Bind(conn.CreateCommand(), sql, pars)
            c.CommandText = sql
            Using r = c.ExecuteReader()
                If r.FieldCount > 0 Then
                    res = ReadResult(r)
                Else
                    res = New StatementResult With {.RowCount = Math.Max(0, r.RecordsAffected)}
                End If
            End Using
        End Using
        o.Results.Add(res)
        ' count what was read and written, per table and per file
        Dim isWrite = Regex.IsMatch(sql, "^\s*(INSERT|UPDATE|DELETE|REPLACE|CREATE|DROP|ALTER)\b", RX)
        If isWrite AndAlso Not Regex.IsMatch(sql, "^\s*CREATE\s+TEMP", RX) Then Recompute()
        Dim names = TableRef.Matches(sql).Cast(Of Match)().Select(Function(x) Unbracket(x.Groups(1).Value)).Distinct(StringComparer.OrdinalIgnoreCase).ToList()
        Dim bytes As Long = If(res.Columns Is Nothing, 0, res.Rows.Sum(Function(rw) rw.Sum(Function(v) If(v Is Nothing, 0, ToText(v).Length * 2L))))
        For Each n In names
            Dim t As Object() = Nothing
            Using r = Query("SELECT object_id, data_space_id, rows, used_pages FROM srv.objects WHERE database_id=@d AND type='U' AND name=@n", "@d", dbId, "@n", n)
                If r.Read() Then t = {r.GetInt64(0), r.GetInt64(1), r.GetInt64(2), r.GetInt64(3)}
            End Using
            If t Is Nothing Then Continue For
            Dim write = isWrite AndAlso Regex.IsMatch(sql, "^\s*(INSERT\s+(INTO\s+)?|UPDATE\s+|DELETE\s+(FROM\s+)?)(\[)?" & Regex.Escape(n), RX)
            srv.CountUsage(dbId, CLng(t(0)), write)
            Dim amount = If(write, res.RowCount * If(CLng(t(2)) > 0, CLng(t(3)) * 8192 \ CLng(t(2)), 0), bytes \ names.Count)
            Dim files = New List(Of Long)
            Using r = Query("SELECT file_id FROM srv.files WHERE database_id=@d AND (data_space_id=@s OR (@w AND type=1))", "@d", dbId, "@s", t(1), "@w", write)
                While r.Read() : files.Add(r.GetInt64(0)) : End While
            End Using
            For Each f In files
                srv.CountIo(dbId, f, write, amount \ Math.Max(1, files.Count), sw.ElapsedMilliseconds)
            Next
        Next
    End Sub

    ''' <summary>Re-reads the current database's tables: registers new ones, counts rows and pages, sizes the files.</summary>
    Private Sub Recompute()
        Exec("DELETE FROM srv.objects WHERE database_id=@d AND type IN ('U','PK','IX') AND name NOT IN (SELECT name FROM main.sqlite_master WHERE type IN ('table','index')) AND NOT (type='PK' AND parent_id IN (SELECT object_id FROM srv.objects WHERE database_id=@d AND type='U' AND name IN (SELECT name FROM main.sqlite_master)))", "@d", dbId)
        Dim tables As New List(Of String)
        Using r = Query("SELECT name FROM main.sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite_%'")
            While r.Read() : tables.Add(r.GetString(0)) : End While
        End Using
        Dim defaultFg = Scalar("SELECT data_space_id FROM srv.filegroups WHERE database_id=@d AND is_default=1", "@d", dbId)
        For Each t In tables
            If Scalar("SELECT 1 FROM srv.objects WHERE database_id=@d AND type='U' AND name=@n", "@d", dbId, "@n", t) Is Nothing Then
                RegisterObject(t, "U", Nothing, CLng(If(defaultFg, 1L)), Nothing)
            End If
            Exec("UPDATE srv.objects SET rows=(SELECT COUNT(*) FROM main.[" & t.Replace("]", "]]") & "]), used_pages=(SELECT (IFNULL(SUM(pgsize),0)+8191)/8192 FROM dbstat('main') WHERE name=@n) WHERE database_id=@d AND type='U' AND name=@n", "@d", dbId, "@n", t)
        Next
        Exec("UPDATE srv.objects SET used_pages=(SELECT (IFNULL(SUM(pgsize),0)+8191)/8192 FROM dbstat('main') WHERE name=srv.objects.name OR name LIKE 'sqlite_autoindex_' || (SELECT p.name FROM srv.objects p WHERE p.object_id=srv.objects.parent_id) || '_%' AND srv.objects.type='PK') WHERE database_id=@d AND type IN ('IX','PK')", "@d", dbId)
        ' files: the pages of the objects on each filegroup, shared among its files; the rest of the SQLite file on the default filegroup
        Dim total = CLng(Scalar("SELECT (IFNULL(SUM(pgsize),0)+8191)/8192 FROM dbstat('main')"))
        Dim placed = CLng(If(Scalar("SELECT SUM(used_pages) FROM srv.objects WHERE database_id=@d AND type IN ('U','IX','PK')", "@d", dbId), 0L))
        Exec("UPDATE srv.files SET used_pages=(IFNULL((SELECT SUM(used_pages) FROM srv.objects o WHERE o.database_id=srv.files.database_id AND o.type IN ('U','IX','PK') AND o.data_space_id=srv.files.data_space_id),0) + CASE WHEN data_space_id=@def THEN @rest ELSE 0 END + (SELECT COUNT(*) FROM srv.files f WHERE f.database_id=srv.files.database_id AND f.data_space_id=srv.files.data_space_id) - 1) / (SELECT COUNT(*) FROM srv.files f WHERE f.database_id=srv.files.database_id AND f.data_space_id=srv.files.data_space_id) WHERE database_id=@d AND type=0",
             "@d", dbId, "@def", If(defaultFg, 1L), "@rest", Math.Max(0, total - placed))
        Dim logBytes = srv.Io.Where(Function(kv) kv.Key.StartsWith(dbId & "|")).Sum(Function(kv) kv.Value(4))
        Exec("UPDATE srv.files SET used_pages=MIN(size, (@b+8191)/8192) WHERE database_id=@d AND type=1", "@d", dbId, "@b", logBytes)
        ' a file full of data grows by its growth, as SQL Server's autogrow does
        Exec("UPDATE srv.files SET size=used_pages + CASE WHEN is_percent_growth=1 THEN size*growth/100 ELSE growth END WHERE database_id=@d AND type=0 AND used_pages>size", "@d", dbId)
    End Sub

    Private Function RegisterObject(name As String, type As String, parent As Object, dataSpace As Long, def As String, Optional schema As String = "dbo", Optional indexId As Integer = 0, Optional unique As Boolean = False) As Long
        Dim id = CLng(Scalar("SELECT IFNULL(MAX(object_id), 245575880) + 37 FROM srv.objects"))
        Exec("INSERT INTO srv.objects(object_id, database_id, schema_name, name, type, parent_id, index_id, is_unique, data_space_id, create_date, modify_date, definition) VALUES(@i,@d,@s,@n,@t,@p,@x,@u,@f,datetime('now','localtime'),datetime('now','localtime'),@def)",
             "@i", id, "@d", dbId, "@s", schema, "@n", name, "@t", type, "@p", parent, "@x", indexId, "@u", unique, "@f", dataSpace, "@def", def)
        Return id
    End Function

    Private Function FileGroupId(name As String) As Object
        If name Is Nothing Then Return Scalar("SELECT data_space_id FROM srv.filegroups WHERE database_id=@d AND is_default=1", "@d", dbId)
        Dim id = Scalar("SELECT data_space_id FROM srv.filegroups WHERE database_id=@d AND name=@n", "@d", dbId, "@n", Unbracket(name))
        If id Is Nothing Then Throw New SqlError(1921, 16, "Invalid filegroup '" & Unbracket(name) & "' specified.")
        Return id
    End Function

    Private Sub CreateTable(mt As Match, lits As List(Of String), pars As Dictionary(Of String, Object), o As BatchOutcome)
        Dim fullName = mt.Groups(1).Value, body = mt.Groups(2).Value, tail = mt.Groups(3).Value
        Dim nameParts = Regex.Matches(fullName, "\[([^\]]+)\]|([^\.\[\]]+)")
        Dim schema = If(nameParts.Count > 1, Unbracket(nameParts(nameParts.Count - 2).Value), "dbo")
        Dim name = Unbracket(fullName)
        Dim fgm = Regex.Match(tail, "^ON\s+" & Ident, RX)
        Dim fg = FileGroupId(If(fgm.Success, fgm.Groups(1).Value, Nothing))
        Dim fgNames = New List(Of String)
        Using r = Query("SELECT name FROM srv.filegroups WHERE database_id=@d", "@d", dbId)
            While r.Read() : fgNames.Add(Regex.Escape(r.GetString(0))) : End While
        End Using
        body = Regex.Replace(body, "\bWITH\s*\((?:[^()]|\([^()]*\))*\)", "", RX)
        If fgNames.Count > 0 Then body = Regex.Replace(body, "\bON\s+\[?(" & String.Join("|", fgNames) & ")\]?", "", RX)
        body = Regex.Replace(body, "\b(NONCLUSTERED|CLUSTERED|ROWGUIDCOL)\b", "", RX)
        ' SQLite's NOCASE folds only ASCII letters. Accented or other non-ASCII letters stay
        ' case-sensitive, unlike SQL Server's _CI_ collations.
        body = Regex.Replace(body, "\bCOLLATE\s+\w+_CI_\w*", "COLLATE NOCASE", RX)
        ' Any other collation, case-sensitive or accent rules included, is removed, so the column
        ' compares with SQLite's default binary ordering.
        body = Regex.Replace(body, "\bCOLLATE\s+(?!NOCASE)\w+", "", RX)
        ' the primary key's name, and an IDENTITY column made SQLite's autoincrementing key
        Dim pkName = Regex.Match(body, "CONSTRAINT\s+" & Ident & "\s+PRIMARY\s+KEY", RX).Groups(1).Value
        Dim hasPk = Regex.IsMatch(body, "\bPRIMARY\s+KEY\b", RX)
        Dim idm = Regex.Match(body, "(?<=^|,|\()\s*" & Ident & "\s+(BIGINT|INT|INTEGER|SMALLINT|TINYINT|NUMERIC\s*\(\s*\d+\s*(?:,\s*0\s*)?\))\s+IDENTITY\s*(\(\s*\d+\s*,\s*\d+\s*\))?([^,]*)", RX)
        If idm.Success Then
            Dim col = Unbracket(idm.Groups(1).Value)
            Dim tablePk = Regex.Match(body, ",\s*(CONSTRAINT\s+" & Ident & "\s+)?PRIMARY\s+KEY\s*\(\s*\[?" & Regex.Escape(col) & "\]?(\s+ASC|\s+DESC)?\s*\)", RX)
            If Not hasPk OrElse tablePk.Success OrElse Regex.IsMatch(idm.Groups(4).Value, "PRIMARY\s+KEY", RX) Then
                Dim rest = Regex.Replace(idm.Groups(4).Value, "\b(CONSTRAINT\s+" & Ident & "\s+)?PRIMARY\s+KEY\b|\bNOT\s+NULL\b|\bNULL\b", "", RX)
                ' The IDENTITY seed and increment (group 3) are not carried over. IDENTITY(100,5)
                ' numbers rows 1, 2, 3 like SQLite's AUTOINCREMENT, not 100, 105, 110 as SQL
                ' Server does.
                body = body.Substring(0, idm.Index) & " [" & col & "] INTEGER PRIMARY KEY AUTOINCREMENT " & rest & body.Substring(idm.Index + idm.Length)
                If tablePk.Success Then body = body.Replace(tablePk.Value, "")
                hasPk = True
            End If
        End If
        Dim sqlBody = Rewrite("CREATE TABLE [" & name & "] (" & body & ")", lits)
        Exec(Unmask(sqlBody, lits))
        Dim id = RegisterObject(name, "U", Nothing, CLng(fg), Unmask("CREATE TABLE " & fullName & " (" & mt.Groups(2).Value & ") " & tail, lits), schema)
        If hasPk Then RegisterObject(If(pkName = "", "PK_" & name, Unbracket(pkName)), "PK", id, CLng(fg), Nothing, schema, 1, True)
        Recompute()
        o.Results.Add(New StatementResult With {.RowCount = -1})
    End Sub

    Private Sub CreateIndex(mt As Match, lits As List(Of String), pars As Dictionary(Of String, Object), o As BatchOutcome)
        Dim name = Unbracket(mt.Groups(3).Value), table = Unbracket(mt.Groups(4).Value)
        Dim fgm = Regex.Match(mt.Groups(6).Value, "\bON\s+" & Ident & "\s*$", RX)
        Dim parent = Scalar("SELECT object_id FROM srv.objects WHERE database_id=@d AND type='U' AND name=@n", "@d", dbId, "@n", table)
        If parent Is Nothing Then Throw New SqlError(1088, 16, "Cannot find the object """ & table & """ because it does not exist or you do not have permissions.")
        Dim fg = If(fgm.Success, FileGroupId(fgm.Groups(1).Value), Scalar("SELECT data_space_id FROM srv.objects WHERE object_id=@p", "@p", parent))
        Exec(Unmask("CREATE " & mt.Groups(1).Value & "INDEX [" & name & "] ON [" & table & "] " & mt.Groups(5).Value, lits))
        Dim clustered = mt.Groups(2).Value.Trim().ToUpperInvariant() = "CLUSTERED"
        Dim idx = If(clustered, 1, CInt(Scalar("SELECT MAX(2, IFNULL(MAX(index_id),1)+1) FROM srv.objects WHERE parent_id=@p", "@p", parent)))
        RegisterObject(name, "IX", parent, CLng(fg), Unmask(mt.Value, lits), "dbo", idx, mt.Groups(1).Success)
        Recompute()
    End Sub

    ' ---------- databases, logins, procedures ----------
    Private Shared Function Pages(size As String, Optional unit As String = "MB") As Long
        Dim m = Regex.Match(size, "([\d\.]+)\s*(KB|MB|GB|TB)?", RegexOptions.IgnoreCase)
        Dim v = Double.Parse(m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture)
        Select Case If(m.Groups(2).Success, m.Groups(2).Value.ToUpperInvariant(), unit)
            Case "KB" : Return CLng(Math.Ceiling(v / 8))
            Case "GB" : Return CLng(v * 131072)
            Case "TB" : Return CLng(v * 134217728)
            Case Else : Return CLng(v * 128)
        End Select
    End Function

    Private Sub AddFile(db As Long, spec As String, lits As List(Of String), isLog As Boolean, fg As Long)
        Dim opt = Function(n As String) As String
                      Dim m = Regex.Match(spec, "\b" & n & "\s*=\s*(" & ChrW(1) & "\d+" & ChrW(1) & "|[^,\)]+)", RX)
                      If Not m.Success Then Return Nothing
                      Dim v = Unmask(m.Groups(1).Value.Trim(), lits)
                      Return If(v.StartsWith("'"), LitValue(v), Unbracket(v))
                  End Function
        Dim name = opt("NAME")
        Dim fid = CLng(Scalar("SELECT CASE WHEN @l AND NOT EXISTS(SELECT 1 FROM srv.files WHERE database_id=@d AND file_id=2) THEN 2 WHEN NOT @l AND NOT EXISTS(SELECT 1 FROM srv.files WHERE database_id=@d AND file_id=1) THEN 1 ELSE MAX(3, IFNULL(MAX(file_id),0)+1) END FROM srv.files WHERE database_id=@d", "@d", db, "@l", isLog))
        Dim size = If(opt("SIZE") Is Nothing, CLng(If(Scalar("SELECT size FROM srv.files WHERE database_id=(SELECT database_id FROM srv.databases WHERE name='model') AND type=@t ORDER BY file_id LIMIT 1", "@t", If(isLog, 1, 0)), 128L)), Pages(opt("SIZE")))
        Dim maxs = opt("MAXSIZE"), growth = opt("FILEGROWTH")
        Dim physical = opt("FILENAME")
        If physical Is Nothing Then
            Dim dir = CStr(Scalar("SELECT physical_name FROM srv.files WHERE database_id=1 AND file_id=1"))
            physical = dir.Substring(0, dir.LastIndexOfAny({"\"c, "/"c}) + 1) & name & If(isLog, ".ldf", If(fid = 1, ".mdf", ".ndf"))
        End If
        Exec("INSERT INTO srv.files VALUES(@d,@f,NEWID(),@t,@s,@n,@p,@size,@max,@g,@pct,0)", "@d", db, "@f", fid, "@t", If(isLog, 1, 0), "@s", If(isLog, 0, fg), "@n", name, "@p", physical, "@size", size,
             "@max", If(maxs Is Nothing OrElse maxs.ToUpper() = "UNLIMITED", -1L, Pages(maxs)), "@g", If(growth Is Nothing, 128L, If(growth.EndsWith("%"), CLng(growth.TrimEnd("%"c)), Pages(growth))), "@pct", growth IsNot Nothing AndAlso growth.EndsWith("%"))
    End Sub

    Private Sub FileSpecs(db As Long, rest As String, lits As List(Of String), Optional startLog As Boolean = False, Optional startFg As Long = 1)
        Dim fg = startFg, isLog = startLog
        For Each mt As Match In Regex.Matches(rest, "FILEGROUP\s+" & Ident & "(\s+DEFAULT)?|(LOG\s+ON)|(\((?:[^()]|\([^()]*\))*\))|\bCOLLATE\s+\w+", RX)
            If mt.Value.StartsWith("FILEGROUP", StringComparison.OrdinalIgnoreCase) Then
                Dim n = Unbracket(mt.Groups(1).Value)
                Dim id = Scalar("SELECT data_space_id FROM srv.filegroups WHERE database_id=@d AND name=@n", "@d", db, "@n", n)
                If id Is Nothing Then
                    id = Scalar("SELECT IFNULL(MAX(data_space_id),0)+1 FROM srv.filegroups WHERE database_id=@d", "@d", db)
                    Exec("INSERT INTO srv.filegroups VALUES(@d,@i,@n,0)", "@d", db, "@i", id, "@n", n)
                End If
                If mt.Groups(2).Success Then Exec("UPDATE srv.filegroups SET is_default=(data_space_id=@i) WHERE database_id=@d", "@d", db, "@i", id)
                fg = CLng(id)
            ElseIf mt.Groups(3).Success Then
                isLog = True
            ElseIf mt.Groups(4).Success Then
                AddFile(db, mt.Value, lits, isLog, fg)
            End If
        Next
    End Sub

    Private Sub CreateDatabase(name As String, rest As String, lits As List(Of String))
        If KnownDb(name) IsNot Nothing Then Throw New SqlError(1801, 16, "Database '" & name & "' already exists. Choose a different database name.")
        Dim id = CLng(Scalar("SELECT IFNULL(MAX(database_id),0)+1 FROM srv.databases"))
        Dim coll = Regex.Match(rest, "\bCOLLATE\s+(\w+)", RX)
        ' compatibility_level is left NULL, where SQL Server always gives a new database a level.
        Exec("INSERT INTO srv.databases VALUES(@i,@n,datetime('now','localtime'),NULL,@c,'FULL')", "@i", id, "@n", name, "@c", If(coll.Success, coll.Groups(1).Value, "SQL_Latin1_General_CP1_CI_AS"))
        Exec("INSERT INTO srv.filegroups VALUES(@d,1,'PRIMARY',1)", "@d", id)
        FileSpecs(id, rest, lits)
        If Scalar("SELECT 1 FROM srv.files WHERE database_id=@d AND type=0", "@d", id) Is Nothing Then AddFile(id, "(NAME=" & name & ")", lits, False, 1)
        If Scalar("SELECT 1 FROM srv.files WHERE database_id=@d AND type=1", "@d", id) Is Nothing Then AddFile(id, "(NAME=" & name & "_log)", lits, True, 0)
        Using c As New SqliteConnection("Data Source=" & srv.DbFile(name) & ";Version=3;")
            c.Open()
        End Using
    End Sub

    Private Sub AlterDatabase(name As String, rest As String, lits As List(Of String))
        Dim db = KnownDb(name)
        If db Is Nothing Then Throw New SqlError(911, 16, "Database '" & name & "' does not exist. Make sure that the name is entered correctly.")
        Dim id = CLng(Scalar("SELECT database_id FROM srv.databases WHERE name=@n", "@n", db))
        Dim mt = Regex.Match(rest, "^ADD\s+FILEGROUP\s+" & Ident, RX)
        If mt.Success Then FileSpecs(id, "FILEGROUP " & mt.Groups(1).Value, lits) : Return
        mt = Regex.Match(rest, "^ADD\s+(LOG\s+)?FILE\s*(.*?)(?:\bTO\s+FILEGROUP\s+" & Ident & ")?$", RX)
        If mt.Success Then
            Dim fg = If(mt.Groups(3).Success, Scalar("SELECT data_space_id FROM srv.filegroups WHERE database_id=@d AND name=@n", "@d", id, "@n", Unbracket(mt.Groups(3).Value)), 1L)
            FileSpecs(id, mt.Groups(2).Value, lits, mt.Groups(1).Success, CLng(fg))
            Return
        End If
        mt = Regex.Match(rest, "^MODIFY\s+FILE\s*(\(.*\))$", RX)
        If mt.Success Then
            Dim spec = mt.Groups(1).Value
            Dim fname = Unbracket(Regex.Match(spec, "\bNAME\s*=\s*([^,\)]+)", RX).Groups(1).Value.Trim())
            Dim fn = Regex.Match(spec, "\bFILENAME\s*=\s*(" & ChrW(1) & "\d+" & ChrW(1) & ")", RX)
            If fn.Success Then Exec("UPDATE srv.files SET physical_name=@p WHERE database_id=@d AND name=@n", "@p", LitValue(Unmask(fn.Groups(1).Value, lits)), "@d", id, "@n", fname)
            Dim sz = Regex.Match(spec, "\bSIZE\s*=\s*([^,\)]+)", RX)
            If sz.Success AndAlso Not Regex.IsMatch(spec, "\b(MAX|FILE)SIZE", RX) OrElse Regex.IsMatch(spec, "[\(,]\s*SIZE\s*=", RX) Then
                Dim szm = Regex.Match(spec, "[\(,]\s*SIZE\s*=\s*([^,\)]+)", RX)
                If szm.Success Then Exec("UPDATE srv.files SET size=@s WHERE database_id=@d AND name=@n", "@s", Pages(szm.Groups(1).Value), "@d", id, "@n", fname)
            End If
            Dim gr = Regex.Match(spec, "\bFILEGROWTH\s*=\s*([^,\)]+)", RX)
            If gr.Success Then
                Dim g = gr.Groups(1).Value.Trim()
                Exec("UPDATE srv.files SET growth=@g, is_percent_growth=@p WHERE database_id=@d AND name=@n", "@g", If(g.EndsWith("%"), CLng(g.TrimEnd("%"c)), Pages(g)), "@p", g.EndsWith("%"), "@d", id, "@n", fname)
            End If
            Return
        End If
        mt = Regex.Match(rest, "^MODIFY\s+FILEGROUP\s+" & Ident & "\s+DEFAULT$", RX)
        If mt.Success Then FileSpecs(id, "FILEGROUP " & mt.Groups(1).Value & " DEFAULT", lits) : Return
        mt = Regex.Match(rest, "^SET\s+RECOVERY\s+(FULL|SIMPLE|BULK_LOGGED)", RX)
        If mt.Success Then Exec("UPDATE srv.databases SET recovery_model_desc=@r WHERE database_id=@d", "@r", mt.Groups(1).Value.ToUpperInvariant(), "@d", id) : Return
        mt = Regex.Match(rest, "^SET\s+COMPATIBILITY_LEVEL\s*=\s*(\d+)", RX)
        If mt.Success Then Exec("UPDATE srv.databases SET compatibility_level=@r WHERE database_id=@d", "@r", CLng(mt.Groups(1).Value), "@d", id) : Return
        Throw New SqlError(102, 15, "Incorrect syntax near '" & rest.Split(" "c)(0) & "'.")
    End Sub

    Private Sub DropDatabase(name As String)
        Dim db = KnownDb(name)
        If db Is Nothing Then Throw New SqlError(3701, 11, "Cannot drop the database '" & name & "', because it does not exist or you do not have permission.")
        ' No check stops dropping master or the database a session is using, both of which SQL
        ' Server refuses.
        Dim id = Scalar("SELECT database_id FROM srv.databases WHERE name=@n", "@n", db)
        For Each t In {"databases", "files", "filegroups", "objects"}
            Exec("DELETE FROM srv." & t & " WHERE database_id=@d", "@d", id)
        Next
        SqliteConnection.ClearAllPools()
        File.Delete(srv.DbFile(db))
    End Sub

    Private Sub DefineLogin(create As Boolean, name As String, rest As String, lits As List(Of String))
        Dim pw = Regex.Match(rest, "PASSWORD\s*=\s*N?(" & ChrW(1) & "\d+" & ChrW(1) & ")", RX)
        Dim db = Regex.Match(rest, "DEFAULT_DATABASE\s*=\s*" & Ident, RX)
        If create Then
            If Scalar("SELECT 1 FROM srv.logins WHERE name=@n", "@n", name) IsNot Nothing Then Throw New SqlError(15025, 16, "The server principal '" & name & "' already exists.")
            ' The password is stored as the text given, where SQL Server keeps only a hash of it.
            Exec("INSERT INTO srv.logins(name, password, default_database, create_date) VALUES(@n,@p,@d,datetime('now','localtime'))", "@n", name, "@p", If(pw.Success, LitValue(Unmask(pw.Groups(1).Value, lits)), ""), "@d", If(db.Success, Unbracket(db.Groups(1).Value), "master"))
        Else
            ' ALTER LOGIN on a login that doesn't exist updates no row and raises nothing here,
            ' where SQL Server reports an error.
            If pw.Success Then Exec("UPDATE srv.logins SET password=@p WHERE name=@n", "@n", name, "@p", LitValue(Unmask(pw.Groups(1).Value, lits)))
            If db.Success Then Exec("UPDATE srv.logins SET default_database=@p WHERE name=@n", "@n", name, "@p", Unbracket(db.Groups(1).Value))
        End If
    End Sub

    Private Sub DefineProc(mt As Match, lits As List(Of String))
        Dim name = Unbracket(mt.Groups(4).Value)
        Dim ps As New List(Of String)
        Dim plist = mt.Groups(5).Value.Trim()
        If plist.StartsWith("(") AndAlso plist.EndsWith(")") Then plist = plist.Substring(1, plist.Length - 2)
        For Each p In SplitTop(plist)
            Dim pm = Regex.Match(p.Trim(), "^(@\w+)\s+(?:AS\s+)?([\w]+(?:\s*\([^)]*\))?)(?:\s*=\s*(.+?))?(\s+OUT(PUT)?|\s+READONLY)?$", RX)
            ' The declared type (group 2) is not kept, so arguments are not converted to it as SQL
            ' Server converts them. A default such as 5 reaches the body as the string "5".
            If pm.Success Then ps.Add(pm.Groups(1).Value & vbTab & If(pm.Groups(3).Success, Unmask(pm.Groups(3).Value.Trim(), lits), ChrW(2)))
        Next
        ' An existing procedure of the same name is deleted first, so CREATE replaces it silently
        ' and ALTER of a missing one creates it. SQL Server raises an error in both cases.
        Exec("DELETE FROM srv.objects WHERE database_id=@d AND type='P' AND name=@n", "@d", dbId, "@n", name)
        Dim id = RegisterObject(name, "P", Nothing, 0, Unmask(mt.Value, lits))
        Exec("UPDATE srv.objects SET params=@p, body=@b WHERE object_id=@i", "@p", String.Join(vbLf, ps), "@b", Unmask(mt.Groups(6).Value, lits), "@i", id)
    End Sub

    Private Sub RunProc(name As String, args As List(Of KeyValuePair(Of String, Object)), callerPars As Dictionary(Of String, Object), o As BatchOutcome)
        Dim n = Unbracket(name)
        Dim body As String = Nothing, ps As String = Nothing
        Using r = Query("SELECT body, params FROM srv.objects WHERE database_id=@d AND type='P' AND name=@n", "@d", dbId, "@n", n)
            If r.Read() Then body = r.GetString(0) : ps = If(r.IsDBNull(1), "", r.GetString(1))
        End Using
        If body Is Nothing Then
            ' a system procedure: answered by the rules
            Dim text = "EXEC " & n & " " & String.Join(", ", args.Select(Function(a) If(a.Key <> "", a.Key & "=", "") & SqlLiteral(a.Value)))
            If TryRule(text, callerPars, o) Then Return
            Throw New SqlError(2812, 16, "Could not find stored procedure '" & n & "'.")
        End If
        Dim pars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim defs = ps.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) x.Split(ChrW(9))).ToList()
        ' Arguments that match no declared parameter are ignored, whereas SQL Server rejects a
        ' call with too many arguments or an unknown parameter name.
        For i = 0 To defs.Count - 1
            Dim pn = defs(i)(0)
            Dim given = args.FirstOrDefault(Function(a) a.Key.Equals(pn, StringComparison.OrdinalIgnoreCase))
            If given.Key IsNot Nothing Then
                pars(pn) = given.Value
            ElseIf i < args.Count AndAlso args(i).Key = "" Then
                pars(pn) = args(i).Value
            ElseIf defs(i)(1) <> ChrW(2) Then
                pars(pn) = If(defs(i)(1).ToUpper() = "NULL", Nothing, If(defs(i)(1).StartsWith("'"), LitValue(defs(i)(1)), CObj(defs(i)(1))))
            Else
                Throw New SqlError(201, 16, "Procedure or function '" & n & "' expects parameter '" & pn & "', which was not supplied.")
            End If
        Next
        RunText(body, pars, o)
    End Sub

    Private Shared Function SqlLiteral(v As Object) As String
        If v Is Nothing Then Return "NULL"
        If TypeOf v Is String OrElse TypeOf v Is DateTime OrElse TypeOf v Is Guid Then Return "'" & ToText(v).Replace("'", "''") & "'"
        Return ToText(v)
    End Function

    ' ---------- rules ----------
    Private Function TryRule(text As String, pars As Dictionary(Of String, Object), o As BatchOutcome, Optional wholeBatch As Boolean = False) As Boolean
        ' the extended procedures (xp_) are for sysadmins only
        Dim xp = Regex.Match(text, "^\s*EXEC(UTE)?\s+(\S+\.)?\[?(xp_\w+)", RX)
        If xp.Success AndAlso Login <> "" AndAlso Scalar("SELECT 1 FROM srv.logins WHERE name=@n AND is_sysadmin=1", "@n", Login) Is Nothing Then
            Throw New SqlError(229, 14, "The EXECUTE permission was denied on the object '" & xp.Groups(3).Value & "', database 'mssqlsystemresource', schema 'sys'.")
        End If
        Dim rule = srv.Rules.Find(text, wholeBatch)
        If rule Is Nothing Then Return False
        RefreshCounters()
        Dim ps As New Dictionary(Of String, Object)(pars, StringComparer.OrdinalIgnoreCase)
        ps("@db_name") = Database : ps("@db_id") = dbId : ps("@login") = Login : ps("@spid") = Spid
        For Each p In rule.Params
            Dim m = p.Value.Match(text)
            ps(p.Key) = If(m.Success, If(m.Groups("v").Success, m.Groups("v").Value, m.Groups(1).Value), Nothing)
        Next
        For Each q In rule.Body
            Dim sql = Placeholders(q)
            Using c = Bind(conn.CreateCommand(), sql, ps)
                c.CommandText = sql
                Using r = c.ExecuteReader()
                    If r.FieldCount > 0 Then
                        Dim res = ReadResult(r)
                        For i = 0 To res.Columns.Count - 1
                            Dim t As String = Nothing
                            If rule.Types.TryGetValue(res.Columns(i), t) Then
                                Dim ci = i
                                res.Kinds(i) = Infer(t, res.Rows.Select(Function(x) x(ci)))
                            End If
                        Next
                        o.Results.Add(res)
                    End If
                End Using
            End Using
        Next
        Return True
    End Function
End Class

''' <summary>The rules file: the catalog views, and for statements SQLite can't run, a phrase and the SQLite queries that answer it.</summary>
Public Class RuleSet
    Public Class Rule
        Public Name As String
        Public Phrases As New List(Of String)
        Public Params As New List(Of KeyValuePair(Of String, Regex))
        Public Types As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Public Body As New List(Of String)
        Public StatementOnly As Boolean
    End Class

    Public ReadOnly Catalog As New List(Of String)
    Private ReadOnly items As New List(Of Rule)

    Public Shared Function Normalize(s As String) As String
        s = Regex.Replace(s, "--[^\n]*|/\*.*?\*/", " ", RegexOptions.Singleline)
        s = Regex.Replace(s.ToLowerInvariant(), "\s+", " ")
        Return Regex.Replace(s, "\s*([^\w\s@#])\s*", "$1").Trim()
    End Function

    Public Sub New(file As String)
        Dim cur As Rule = Nothing, inCatalog = False
        Dim sb As New StringBuilder
        Dim flush = Sub()
                        Dim stmts = Regex.Split(sb.ToString(), ";\s*(?:\r?\n|$)").Select(Function(x) x.Trim()).Where(Function(x) x <> "" AndAlso Not Regex.IsMatch(x, "^(--[^\n]*\n?\s*)+$")).ToList()
                        If inCatalog Then Catalog.AddRange(stmts) Else If cur IsNot Nothing Then cur.Body.AddRange(stmts)
                        sb.Clear()
                    End Sub
        For Each line In IO.File.ReadAllLines(file)
            Dim t = line.Trim()
            If t.StartsWith("#") Then
                Dim m = Regex.Match(t, "^#(\w+)\s*(.*)$")
                Select Case m.Groups(1).Value.ToLowerInvariant()
                    Case "catalog" : flush() : inCatalog = True
                    Case "rule" : flush() : inCatalog = False : cur = New Rule With {.Name = m.Groups(2).Value} : items.Add(cur)
                    Case "match" : cur.Phrases.Add(Normalize(m.Groups(2).Value))
                    Case "statement" : cur.StatementOnly = True
                    Case "param"
                        Dim pm = Regex.Match(m.Groups(2).Value, "^(@\w+)\s+(.*)$")
                        cur.Params.Add(New KeyValuePair(Of String, Regex)(pm.Groups(1).Value, New Regex(pm.Groups(2).Value, RegexOptions.IgnoreCase Or RegexOptions.Singleline)))
                    Case "types"
                        For Each kv In Regex.Split(m.Groups(2).Value, ",\s*(?=\w+=)")
                            Dim p = kv.Split("="c)
                            cur.Types(p(0).Trim()) = p(1).Trim()
                        Next
                End Select
            Else
                sb.AppendLine(line)
            End If
        Next
        flush()
    End Sub

    Public Function Find(text As String, wholeBatch As Boolean) As Rule
        Dim n = Normalize(text)
        Return items.FirstOrDefault(Function(r) r.Phrases.Count > 0 AndAlso Not (wholeBatch AndAlso r.StatementOnly) AndAlso r.Phrases.All(Function(p) n.Contains(p)))
    End Function
End Class
