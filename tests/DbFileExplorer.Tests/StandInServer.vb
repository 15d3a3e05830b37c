''' <summary>
''' xunit fixture: runs the SQL Server stand-in (stubs/SqlServerStandIn) with its sample data on a
''' free port of 127.0.0.1 for the tests of one class, and stops it afterwards.
''' </summary>
Public Class StandInServer
    Implements IDisposable

    Public ReadOnly Property Port As Integer
    Public ReadOnly Property Login As String = "dbfe"
    Public ReadOnly Property Password As String = "dbfe-Pass1"
    ''' <summary>
    ''' Each fixture instance gets its own temporary data directory, so servers started for
    ''' different test classes never share files; Dispose deletes it.
    ''' </summary>
    Private ReadOnly _dataDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "standin-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly _proc As Diagnostics.Process

    Public Sub New()
        Dim standIn As String = IO.Path.Combine(RepoRoot(), "stubs", "SqlServerStandIn")
        ' Binding to port 0 lets the operating system choose a free loopback port; the listener is
        ' stopped at once so that the server process can bind that port itself.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        IO.Directory.CreateDirectory(_dataDir)
        ' Runs the built server executable under mono with the chosen port, the fresh data
        ' directory and the sample script; UseShellExecute False starts the executable directly
        ' instead of through the shell.
        _proc = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", String.Format("""{0}"" --port {1} --data ""{2}"" --script ""{3}""",
            IO.Path.Combine(standIn, "bin", "Debug", "net48", "SqlServerStandIn.exe"), Port, _dataDir, IO.Path.Combine(standIn, "sample.sql"))) With {.UseShellExecute = False})
        ' Readiness is polled: a connection is tried every 200 ms for up to 60 seconds, and the
        ' constructor throws as soon as the process exits or the deadline passes.
        Dim until As Date = Now.AddSeconds(60)
        Do
            Try
                ' The connection is closed at once; succeeding only shows that the port accepts
                ' connections.
                Using c As New Net.Sockets.TcpClient("127.0.0.1", Port)
                End Using
                Exit Do
            Catch ex As Net.Sockets.SocketException
                If _proc.HasExited OrElse Now > until Then Throw New InvalidOperationException("The SQL Server stand-in did not start.", ex)
                Threading.Thread.Sleep(200)
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' A SqlLib logged on to the stand-in with SQL authentication, in the given database.
    ''' </summary>
    Public Function NewSqlLib(Optional ByVal database As String = "master", Optional ByVal userName As String = Nothing, Optional ByVal userPassword As String = Nothing) As SqlLib
        Dim sql As New SqlLib()
        With sql.Settings
            ' The "host,port" form is the SQL Server address syntax for a non-default port.
            .Server_Address = "127.0.0.1," & Port
            .Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_SQL
            ' Nothing falls back to the fixture's own login and password, so tests can log on as
            ' another user by passing both.
            .Username = If(userName, Login)
            .Password = If(userPassword, Password)
            .Database = database
        End With
        Return sql
    End Function

    Private Shared Function RepoRoot(<Runtime.CompilerServices.CallerFilePath> Optional ByVal thisFile As String = "") As String
        ' CallerFilePath supplies this source file's compile-time path, and the repository root is
        ' taken as two directories above it.
        Return IO.Path.GetFullPath(IO.Path.Combine(IO.Path.GetDirectoryName(thisFile), "..", ".."))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The process is killed only if it is still running, and the wait of up to 5 seconds gives
        ' it time to release its files before the directory is deleted.
        If Not _proc.HasExited Then _proc.Kill()
        _proc.WaitForExit(5000)
        Try
            ' An IOException from deleting the directory is ignored, so a file still held open
            ' does not fail the teardown.
            IO.Directory.Delete(_dataDir, True)
        Catch ex As IO.IOException
        End Try
    End Sub

End Class
