' Stands in for Microsoft SQL Server: start-up, the shared server state (databases, logins, counters) and the result types.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Module Program
    Public Sub Main(args As String())
        Dim port = 14330, dataDir = "data", script As String = Nothing
        Dim rules = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "rules.sql")
        For i = 0 To args.Length - 2
            Select Case args(i)
                Case "--port" : port = CInt(args(i + 1))
                Case "--data" : dataDir = args(i + 1)
                Case "--script" : script = args(i + 1)
                Case "--rules" : rules = args(i + 1)
            End Select
        Next
        Dim srv As New Server(Path.GetFullPath(dataDir), rules)
        If script IsNot Nothing Then srv.RunScript(script)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," & port & " (data: " & srv.DataDir & ")")
        Do
            Dim client = listener.AcceptTcpClient()
            client.NoDelay = True
            Dim t As New Thread(Sub() Call New TdsConnection(srv, client).Run())
            t.IsBackground = True
            t.Start()
        Loop
    End Sub
End Module

Public Class SqlError
    Inherits Exception
    Public Number As Integer, Severity As Integer, State As Integer = 1, Proc As String = "", Line As Integer = 1
    Public Sub New(number As Integer, severity As Integer, message As String, Optional state As Integer = 1)
        MyBase.New(message)
        Me.Number = number : Me.Severity = severity : Me.State = state
    End Sub
End Class

Public Class ColumnKind
    Public Name As String = "nvarchar", Size As Integer = 1, Scale As Integer
End Class

Public Class StatementResult
    Public Columns As List(Of String), Kinds As List(Of ColumnKind)
    Public Rows As New List(Of Object())
    Public RowCount As Long = -1
    Public DbChange As String, OldDb As String, Message As String
End Class

Public Class BatchOutcome
    Public Results As New List(Of StatementResult)
    Public Failure As SqlError
    Public ReturnStatus As Integer
End Class

''' <summary>What the whole server holds and counts: the data folder, the rules, and the I/O and usage it has done.</summary>
Public Class Server
    Public ReadOnly DataDir As String
    Public ReadOnly Gate As New Object
    Public ReadOnly Rules As RuleSet
    Public ReadOnly StartTime As DateTime = Process.GetCurrentProcess().StartTime
    Private nextSpid As Integer = 50
    ''' <summary>Per "database_id|file_id": reads, bytes read, read ms, writes, bytes written, write ms.</summary>
    Public ReadOnly Io As New Dictionary(Of String, Long())
    ''' <summary>Per "database_id|object_id": scans, last scan, updates, last update.</summary>
    Public ReadOnly Usage As New Dictionary(Of String, Object())
    Public ReadOnly Busy As New List(Of KeyValuePair(Of DateTime, Double))
    Public Statements As Long, Connections As Long
    Public MachineName As String = Environment.MachineName
    Private version As Integer() = {0, 0, 0}

    Public Sub New(dir As String, rulesFile As String)
        DataDir = dir
        Directory.CreateDirectory(dir)
        Rules = New RuleSet(rulesFile)
        Using s As New Session(Me, "", "master", True)
        End Using
        ReadHostFacts()
    End Sub

    ''' <summary>
    ''' Each database is a single SQLite file named after it in the data folder. SQL Server instead
    ''' keeps a database in its own data and log files.
    ''' </summary>
    Public Function DbFile(name As String) As String
        Return Path.Combine(DataDir, name & ".sqlite")
    End Function

    Public ReadOnly Property CatalogFile As String
        Get
            Return Path.Combine(DataDir, "_server.sqlite")
        End Get
    End Property

    Public Sub RunScript(file As String)
        Using s As New Session(Me, "", "master", True)
            If s.Scalar("SELECT COUNT(*) FROM srv.databases") > 1 Then
                Console.WriteLine("Data folder already holds databases; script not run again.")
                Return
            End If
            Dim o = s.ExecuteBatch(System.IO.File.ReadAllText(file), Nothing)
            If o.Failure IsNot Nothing Then Console.WriteLine("Script error " & o.Failure.Number & ": " & o.Failure.Message)
        End Using
        ReadHostFacts()
    End Sub

    Private Sub ReadHostFacts()
        Using s As New Session(Me, "", "master", True)
            Try
                Dim m = s.Scalar("SELECT value FROM standin_host WHERE name='machinename'")
                If m IsNot Nothing Then MachineName = CStr(m)
                Dim v = s.Scalar("SELECT value FROM standin_host WHERE name='productversion'")
                If v IsNot Nothing Then version = CStr(v).Split("."c).Take(3).Select(Function(x) CInt(x)).ToArray()
            Catch ex As Exception
            End Try
        End Using
    End Sub

    Public Function VersionParts() As Integer()
        Return version
    End Function

    Public Function OpenSession(user As String, password As String, db As String, app As String, host As String) As Session
        Dim defaultDb As String = Nothing
        Using s As New Session(Me, "", "master", True)
            Dim found = False
            Using r = s.Query("SELECT password, default_database FROM srv.logins WHERE name=@n", "@n", user)
                If r.Read() Then
                    found = CStr(r(0)) = password
                    defaultDb = If(TypeOf r(1) Is DBNull, "master", CStr(r(1)))
                End If
            End Using
            If Not found Then Throw New SqlError(18456, 14, "Login failed for user '" & user & "'.", 1)
            If db = "" Then db = defaultDb
            Dim real = s.Scalar("SELECT name FROM srv.databases WHERE name=@n", "@n", db)
            If real Is Nothing Then Throw New SqlError(4060, 11, "Cannot open database """ & db & """ requested by the login. The login failed.", 1)
            db = CStr(real)
        End Using
        SyncLock Gate
            nextSpid += 1
            Connections += 1
            Return New Session(Me, user, db, False) With {.Spid = nextSpid}
        End SyncLock
    End Function

    Public Sub CountIo(dbId As Long, fileId As Long, write As Boolean, bytes As Long, ms As Long)
        Dim k = dbId & "|" & fileId
        Dim c As Long() = Nothing
        If Not Io.TryGetValue(k, c) Then c = New Long(5) {} : Io(k) = c
        Dim o = If(write, 3, 0)
        c(o) += 1 : c(o + 1) += bytes : c(o + 2) += ms
    End Sub

    Public Sub CountUsage(dbId As Long, objectId As Long, write As Boolean)
        Dim k = dbId & "|" & objectId
        Dim u As Object() = Nothing
        If Not Usage.TryGetValue(k, u) Then u = New Object() {0L, Nothing, 0L, Nothing} : Usage(k) = u
        Dim o = If(write, 2, 0)
        u(o) = CLng(u(o)) + 1 : u(o + 1) = DateTime.Now
    End Sub

    ''' <summary>Share of the last second that the server spent running statements, in percent.</summary>
    Public Function BusyPercent() As Double
        Dim since = DateTime.Now.AddSeconds(-1), total = 0.0
        Busy.RemoveAll(Function(b) b.Key < since.AddSeconds(-60))
        For Each b In Busy
            If b.Key > since Then total += Math.Min(b.Value, (b.Key - since).TotalMilliseconds)
        Next
        Return Math.Min(100, total / 10)
    End Function
End Class

''' <summary>Value conversions between SQLite's storage classes and the TDS types.</summary>
Public Module ValueConv
    Public Function ToBool(v As Object) As Boolean
        If TypeOf v Is Boolean Then Return CBool(v)
        If TypeOf v Is String Then Return CStr(v) = "1" OrElse CStr(v).Equals("true", StringComparison.OrdinalIgnoreCase)
        Return Convert.ToDouble(v) <> 0
    End Function
    Public Function ToDate(v As Object) As DateTime
        If TypeOf v Is DateTime Then Return CDate(v)
        If TypeOf v Is Double OrElse TypeOf v Is Long Then Return DateTime.FromOADate(Convert.ToDouble(v) - 2415018.5)
        Return DateTime.Parse(CStr(v), Globalization.CultureInfo.InvariantCulture)
    End Function
    Public Function ToGuid(v As Object) As Guid
        If TypeOf v Is Guid Then Return CType(v, Guid)
        If TypeOf v Is Byte() Then Return New Guid(CType(v, Byte()))
        Return New Guid(CStr(v))
    End Function
    Public Function ToDec(v As Object) As Decimal
        If TypeOf v Is String Then Return Decimal.Parse(CStr(v), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture)
        Return Convert.ToDecimal(v)
    End Function
    Public Function ToText(v As Object) As String
        If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff")
        If TypeOf v Is Double Then Return CDbl(v).ToString("R", Globalization.CultureInfo.InvariantCulture)
        If TypeOf v Is Byte() Then Return BitConverter.ToString(CType(v, Byte())).Replace("-", "")
        Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
    End Function
    Public Function ToBytes(v As Object) As Byte()
        If TypeOf v Is Byte() Then Return CType(v, Byte())
        Return Encoding.UTF8.GetBytes(ToText(v))
    End Function

    ''' <summary>Values handed to SQLite: dates as text, GUIDs as text, decimals as doubles.</summary>
    Public Function ToSqlite(v As Object) As Object
        If v Is Nothing Then Return DBNull.Value
        ' Dates are stored as text with three fractional digits. SQL Server's datetime instead
        ' rounds to steps of .000, .003 or .007 seconds.
        If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff")
        If TypeOf v Is Guid Then Return v.ToString().ToUpperInvariant()
        ' Decimals are stored as doubles, so values beyond about 15 to 17 significant digits lose
        ' precision. SQL Server's decimal keeps up to 38 digits exactly.
        If TypeOf v Is Decimal Then Return CDbl(v)
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If TypeOf v Is TimeSpan Then Return v.ToString()
        Return v
    End Function

    Private ReadOnly DateLike As New Regex("^\d{4}-\d\d-\d\d([ T]\d\d:\d\d(:\d\d(\.\d+)?)?)?$")

    ''' <summary>The TDS type of a result column, from its declared type or else from its values.</summary>
    Public Function Infer(decl As String, values As IEnumerable(Of Object)) As ColumnKind
        Dim k As New ColumnKind
        Dim t = If(decl, "").ToUpperInvariant()
        Dim nonNull = values.Where(Function(x) x IsNot Nothing AndAlso Not TypeOf x Is DBNull).ToList()
        Dim m = Regex.Match(t, "\(\s*(-?\d+)\s*(?:,\s*(\d+))?")
        If t.Contains("UNIQUEIDENTIFIER") Then
            k.Name = "guid"
        ElseIf t.StartsWith("BIT") OrElse t = "BOOLEAN" Then
            k.Name = "bit"
        ElseIf t.Contains("INT") Then
            k.Name = "int" : k.Size = If(t.Contains("BIGINT") OrElse nonNull.Any(Function(x) IsNumericValue(x) AndAlso Math.Abs(Convert.ToDouble(x)) > Integer.MaxValue), 8, 4)
            If nonNull.Any(Function(x) Not IsIntegral(x)) Then k.Name = "float"
        ElseIf t.StartsWith("DECIMAL") OrElse t.StartsWith("NUMERIC") OrElse t.Contains("MONEY") Then
            k.Name = "decimal" : k.Scale = If(m.Success AndAlso m.Groups(2).Success, CInt(m.Groups(2).Value), If(t.Contains("MONEY"), 4, 0))
        ElseIf t.Contains("FLOAT") OrElse t.Contains("REAL") OrElse t.Contains("DOUBLE") Then
            k.Name = "float"
        ElseIf t.Contains("DATE") OrElse t.Contains("TIME") Then
            k.Name = "datetime"
        ElseIf t.Contains("BINARY") OrElse t.Contains("BLOB") OrElse t.Contains("IMAGE") Then
            k.Name = "binary"
        ElseIf t.Contains("CHAR") OrElse t.Contains("TEXT") OrElse t.Contains("XML") Then
            k.Name = "nvarchar"
        Else
            If nonNull.Count = 0 Then
                k.Name = "nvarchar"
            ElseIf nonNull.All(Function(x) TypeOf x Is Long OrElse TypeOf x Is Integer) Then
                k.Name = "int" : k.Size = If(nonNull.Any(Function(x) Math.Abs(CLng(x)) > Integer.MaxValue), 8, 4)
            ElseIf nonNull.All(Function(x) IsNumericValue(x)) Then
                k.Name = If(nonNull.Any(Function(x) TypeOf x Is Decimal), "decimal", "float") : k.Scale = 4
            ElseIf nonNull.All(Function(x) TypeOf x Is Boolean) Then
                k.Name = "bit"
            ElseIf nonNull.All(Function(x) TypeOf x Is DateTime OrElse (TypeOf x Is String AndAlso DateLike.IsMatch(CStr(x)))) Then
                k.Name = "datetime"
            ElseIf nonNull.All(Function(x) TypeOf x Is Guid) Then
                k.Name = "guid"
            ElseIf nonNull.All(Function(x) TypeOf x Is Byte()) Then
                k.Name = "binary"
            End If
        End If
        If (k.Name = "int" OrElse k.Name = "float" OrElse k.Name = "decimal" OrElse k.Name = "bit") AndAlso nonNull.Any(Function(x) Not IsNumericValue(x) AndAlso Not TypeOf x Is Boolean) Then k.Name = "nvarchar"
        If k.Name = "datetime" AndAlso nonNull.Any(Function(x) Not TypeOf x Is DateTime AndAlso Not (TypeOf x Is String AndAlso DateLike.IsMatch(CStr(x)))) Then k.Name = "nvarchar"
        If k.Name = "guid" AndAlso nonNull.Any(Function(x) TypeOf x Is String AndAlso Not Guid.TryParse(CStr(x), Nothing)) Then k.Name = "nvarchar"
        If k.Name = "nvarchar" Then
            k.Size = Math.Max(1, nonNull.Select(Function(x) ToText(x).Length).DefaultIfEmpty(1).Max())
        ElseIf k.Name = "binary" Then
            k.Size = Math.Max(1, nonNull.Select(Function(x) ToBytes(x).Length).DefaultIfEmpty(1).Max())
        ElseIf k.Name = "decimal" AndAlso Not t.StartsWith("DECIMAL") AndAlso Not t.StartsWith("NUMERIC") AndAlso Not t.Contains("MONEY") Then
            k.Scale = Math.Min(10, nonNull.Select(Function(x) Math.Max(0, ToText(x).Length - ToText(x).IndexOf("."c) - 1) * If(ToText(x).Contains("."), 1, 0)).DefaultIfEmpty(0).Max())
        End If
        Return k
    End Function

    Private Function IsNumericValue(x As Object) As Boolean
        Return TypeOf x Is Long OrElse TypeOf x Is Integer OrElse TypeOf x Is Double OrElse TypeOf x Is Decimal OrElse TypeOf x Is Single
    End Function
    Private Function IsIntegral(x As Object) As Boolean
        If TypeOf x Is Long OrElse TypeOf x Is Integer OrElse TypeOf x Is Boolean Then Return True
        If TypeOf x Is Double OrElse TypeOf x Is Decimal Then Return Convert.ToDouble(x) = Math.Floor(Convert.ToDouble(x))
        Return False
    End Function
End Module
