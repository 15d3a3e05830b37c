''' <summary>
''' SqlLib's query members against the SQL Server stand-in, checked against what the stand-in's
''' catalog holds.
''' </summary>
Public Class SqlLibQueryTests
    Implements IClassFixture(Of StandInServer)

    ''' <summary>
    ''' Class fixture shared by this class's tests.
    ''' </summary>
    Private ReadOnly _server As StandInServer

    Public Sub New(ByVal server As StandInServer)
        _server = server
    End Sub

    <Fact>
    Public Sub FileStatisticsPerDatabaseAndDrive()
        Dim sql As SqlLib = _server.NewSqlLib("SalesDb")
        ' sys.master_files sizes count 8-KB pages; each row gives its database, drive letter and
        ' page count.
        Dim files As DataTable = sql.OpenDataTable("SELECT d.name AS db, UPPER(LEFT(f.physical_name, 1)) AS drive, f.size FROM sys.master_files f INNER JOIN sys.databases d ON d.database_id = f.database_id", "")
        Dim stats As DataTable = sql.GetDatabaseFileStats(True, True)
        Assert.Equal(files.Rows.Count, stats.Rows.Count)
        Assert.Equal("SalesDb", sql.Settings.Database)
        ' Groups files by "database:drive"; each sum of size*8\1024 truncates per file, as in 1000
        ' pages giving 8000 KB and 7 MB.
        For Each g In files.Rows.Cast(Of DataRow).GroupBy(Function(r) r("db") & ":" & r("drive"))
            Dim part() As String = Split(g.Key, ":")
            Assert.Equal(g.Sum(Function(r) CLng(r("size")) * 8 \ 1024), CLng(stats.Compute("SUM(size_on_disk_mb)", "database_name='" & part(0) & "' AND drive_letter='" & part(1) & "'")))
            ' Switching Settings.Database makes getCurrentDatabaseSizeMB measure that database on
            ' the given drive.
            sql.Settings.Database = part(0)
            Assert.Equal(g.Sum(Function(r) CLng(r("size")) * 8 \ 1024), CLng(sql.getCurrentDatabaseSizeMB(part(1))))
        Next

        ' The since-last-call and per-second columns come from the previous sample.
        sql.Settings.Database = "SalesDb"
        ' Samples taken before and after one insert, so the write columns compare the two.
        Dim before As DataTable = sql.getFileStats(Nothing, False, False)
        Assert.True(sql.ExecuteCommand("INSERT INTO dbo.AuditLog (LogTime, Message) VALUES (GETDATE(), N'test')"))
        Dim after As DataTable = sql.getFileStats(Nothing, False, True)
        Assert.NotEmpty(after.Rows)
        For Each r As DataRow In after.Rows
            ' Before and after rows are matched by file_id.
            Dim b As DataRow = before.Select("file_id=" & r("file_id"))(0)
            Dim written As Long = CLng(r("num_of_bytes_written")) - CLng(b("num_of_bytes_written"))
            Assert.Equal(written, CLng(r("num_of_bytes_write_since_last_call")))
            ' Bytes written divided by elapsed seconds, as in 8192 bytes over a 500 ms gap giving
            ' 16384 per second; CLng rounds both sides the same way.
            Assert.Equal(CLng(written / ((CLng(r("sample_ms")) - CLng(b("sample_ms"))) / 1000)), CLng(r("avg_bytes_write_per_second")))
        Next
    End Sub

    <Fact>
    Public Sub TableListHasSizesAndRowCounts()
        Dim sql As SqlLib = _server.NewSqlLib("SalesDb")
        Dim tables As DataTable = sql.GetTables(True, True)
        Dim names As DataTable = sql.OpenDataTable("SELECT name FROM sys.tables", "")
        Assert.Equal(names.Rows.Count, tables.Rows.Count)
        For Each n As DataRow In names.Rows
            Dim t As DataRow = tables.Select("table_name='" & n("name") & "'")(0)
            ' Compared as text, so the count's numeric type does not matter.
            Assert.Equal(sql.ExecuteCommand_GetSingleResult("SELECT COUNT(*) FROM dbo." & n("name")).ToString, t("row_count").ToString)
            Dim pages As Object = sql.ExecuteCommand_GetSingleResult("SELECT SUM(used_page_count) FROM sys.dm_db_partition_stats WHERE object_id = OBJECT_ID('" & n("name") & "')")
            ' Used pages times 8 gives kilobytes.
            Assert.Equal(CLng(pages) * 8, CLng(t("total_size_kb")))
            Assert.Equal(0, CInt(t("is_partitioned")))
        Next
        Dim archive As DataTable = sql.GetTableListForFileGroup("Archive")
        ' Only AuditLog and OrderLines lie on the Archive filegroup, in this order.
        Assert.Equal({"AuditLog", "OrderLines"}, archive.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("table_name"))).ToArray)
    End Sub

    <Fact>
    Public Sub ReportsRankTablesBySizeAndLastWrite()
        Dim sql As SqlLib = _server.NewSqlLib("HRDb")
        Dim tables As DataTable = sql.GetTables(True)
        Dim total As Long = CLng(tables.Compute("SUM(total_size_kb)", ""))
        Dim top As DataTable = sql.GetTopSizeTables(2)
        Assert.Equal(2, top.Rows.Count)
        Assert.Equal(CLng(tables.Compute("MAX(total_size_kb)", "")), CLng(top.Rows(0)("total_size_kb")))
        ' Percentage of all tables' size, as in 300 KB of 1200 KB giving 25.0, equal to three
        ' decimal places.
        Assert.Equal(CLng(top.Rows(0)("total_size_kb")) * 100.0 / total, CDbl(top.Rows(0)("table_size_total_size_ratio")), 3)

        ' Waiting over a second gives the update a write time later than any earlier write.
        Threading.Thread.Sleep(1100)
        Assert.True(sql.ExecuteCommand("UPDATE dbo.Departments SET Name = Name"))
        Dim lastWritten As DataTable = sql.GetTopRankUsageTables(10, SqlLib.TableRankTypeEnum.OnlyWrite)
        Assert.Equal("Departments", lastWritten.Rows(0)("table_name"))
        ' The latest-written table carries the smallest write rank, so it comes first.
        Assert.Equal(CLng(lastWritten.Compute("MIN(table_rank_write)", "")), CLng(lastWritten.Rows(0)("table_rank_write")))
    End Sub

    <Fact>
    Public Sub ServerFiguresComeFromTheServer()
        Dim sql As SqlLib = _server.NewSqlLib()
        Dim host As DataTable = sql.OpenDataTable("SELECT name, value FROM standin_host", "")
        ' Reads one value by name from the fixture's host table.
        Dim hostValue = Function(name As String) CStr(host.Select("name='" & name & "'")(0)("value"))
        Assert.Equal(hostValue("machinename"), sql.getMachineName())
        Assert.Equal(CInt(hostValue("cpu_count")), sql.getNumberOfCPU())
        Assert.Equal(CLng(hostValue("physical_memory_mb")), CLng(sql.GetMemoryInfo().Rows(0)("OS_physical_memory_in_mb")))
        Assert.Equal(0, CInt(sql.getSqlServiceRunningTime().Rows(0)("running_days")))
        Assert.InRange(sql.GetServerTime(), Now.AddSeconds(-5), Now.AddSeconds(5))
        Dim offset As TimeSpan = TimeZoneInfo.Local.GetUtcOffset(Now)
        ' The TimeSpan hh:mm format drops the sign, so it is added separately, as in "GMT-05:30".
        Assert.Equal("GMT" & If(offset < TimeSpan.Zero, "-", "+") & offset.ToString("hh\:mm"), sql.GetServerGMT())
        Dim databases As Integer = CInt(sql.ExecuteCommand_GetSingleResult("SELECT COUNT(*) FROM sys.databases"))
        Assert.Equal(databases, sql.GetDatabasesList(True, False).Rows.Count)
        ' Passing False leaves out four rows, the count of the system databases master, model,
        ' msdb and tempdb.
        Assert.Equal(databases - 4, sql.GetDatabasesList(False, False).Rows.Count)
    End Sub

    <Fact>
    Public Sub ObjectsChecksumOfADatabaseWhoseNameHoldsAQuote()
        Dim sql As SqlLib = _server.NewSqlLib()
        Assert.True(sql.ExecuteCommand("CREATE DATABASE [O'Brien Db]"))
        Try
            ' The expected value is the average name checksum over the database's objects, read
            ' with the name in brackets.
            Dim sum As Object = sql.ExecuteCommand_GetSingleResult("SELECT AVG(CAST(CHECKSUM(name) AS BIGINT)) FROM [O'Brien Db].sys.objects")
            Assert.Equal(CLng(sum), sql.Cache.DatabaseObjectsChecksum("O'Brien Db"))
        Finally
            sql.ExecuteCommand("DROP DATABASE [O'Brien Db]")
        End Try
    End Sub

    <Fact>
    Public Sub RefusedStatementIsAnErrorNotAnEmptyTable()
        Dim sql As SqlLib = _server.NewSqlLib("SalesDb")
        Dim warned As Boolean = False
        AddHandler sql.PermissionWarning, Sub() warned = True
        ' Under the fixture's own login, reading drive free space returns a table.
        Assert.NotNull(sql.GetDiskFreeSpace(Nothing))
        ' A login that is no sysadmin may not read the drives.
        Assert.True(sql.ExecuteCommand("CREATE LOGIN [dbfe_reader] WITH PASSWORD = 'dbfe-Reader1'"))
        ' The same SqlLib is switched to a newly created login that holds no server role.
        sql.Settings.Username = "dbfe_reader"
        sql.Settings.Password = "dbfe-Reader1"
        sql.Settings.Database = "master"
        Assert.Null(sql.GetDiskFreeSpace(Nothing))
        Assert.IsType(Of SqlClient.SqlException)(sql.LastException)
        ' Refusal yields Nothing, keeps the SqlException, and raises PermissionWarning rather than
        ' returning an empty table.
        Assert.True(warned)
    End Sub

End Class
