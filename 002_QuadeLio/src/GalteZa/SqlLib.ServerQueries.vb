Namespace GalteZa
Partial Public Class SqlLib

    ''' <summary>
    ''' Which usage rank GetTopRankUsageTables sorts by: the last read (Readed, OnlyRead), the last
    ''' write (OnlyWrite) or the later of both (WriteOrRead).
    ''' </summary>
    Public Enum TableRankTypeEnum
        Readed
        WriteOrRead
        OnlyRead
        OnlyWrite
    End Enum

    Private Shared ReadOnly SystemDatabaseNames() As String = {"master", "model", "msdb", "tempdb"}
    ' The previous sample of GetIOActivityHighLevel, to compute its rates from.
    Private _dtLastIOActivity As DataTable

    Partial Public Class SqlLibCache
        ''' <summary>
        ''' The database list, queried again when forceRefresh is set or includeSystemDatabases
        ''' differs from the cached list's.
        ''' </summary>
        Public Function DatabasesList(ByVal includeSystemDatabases As Boolean, Optional ByVal forceRefresh As Boolean = False) As DataTable
            If forceRefresh OrElse _DatabasesList.DT Is Nothing OrElse _DatabasesList.Switch <> includeSystemDatabases.ToString Then
                _DatabasesList.DT = _ParentSqlLib.GetDatabasesList(includeSystemDatabases, False)
                _DatabasesList.dtInsert = Now
                _DatabasesList.Switch = includeSystemDatabases.ToString
            End If
            Return _DatabasesList.DT
        End Function
    End Class

#Region "Databases and tables"

    ''' <summary>
    ''' Column 0 holds the database name; useCache answers from Cache.DatabasesList.
    ''' </summary>
    Public Function GetDatabasesList(ByVal includeSystemDatabases As Boolean, Optional ByVal useCache As Boolean = False) As DataTable
        If useCache Then Return Cache.DatabasesList(includeSystemDatabases, False)
        Dim dt As DataTable = OpenDataTable(GetSQLStatementByType("sql_GetDatabases"), "Databases")
        If dt IsNot Nothing AndAlso Not includeSystemDatabases Then
            For i As Integer = dt.Rows.Count - 1 To 0 Step -1
                If SystemDatabaseNames.Contains(dt.Rows(i)(0).ToString.ToLower) Then dt.Rows.RemoveAt(i)
            Next
        End If
        Return dt
    End Function

    ''' <summary>
    ''' The tables of the current database: names only, or with rows, sizes and usage ranks
    ''' (fullDetails).
    ''' </summary>
    Public Function GetTables(ByVal fullDetails As Boolean, Optional ByVal makeWritable As Boolean = False) As DataTable
        Dim sSQL As String = GetSQLStatementByType(If(fullDetails, "sql_ListTables_Full", "sql_ListTables_Simple"))
        sSQL = Replace(sSQL, "{database}", Replace(Settings.Database, "'", "''"))
        Return MapTableColumns(OpenDataTable(sSQL, "Tables", -1, makeWritable))
    End Function

    Public Function GetTopSizeTables(ByVal topX As Integer) As DataTable
        Dim sSQL As String = Replace(Config.sql_ListTables_Full_TopX_SQLServer, "{%1}", CInt(topX).ToString)
        Return MapTableColumns(OpenDataTable(sSQL, "TopSizeTables"))
    End Function

    ''' <summary>
    ''' The topX tables most recently used, by the rank (seconds since the last use) that
    ''' rankType names.
    ''' </summary>
    Public Function GetTopRankUsageTables(ByVal topX As Integer, Optional ByVal rankType As TableRankTypeEnum = TableRankTypeEnum.Readed) As DataTable
        Dim dt As DataTable = GetTables(True)
        If dt Is Nothing Then Return Nothing
        Dim rankColumn As String = "table_rank_read"
        If rankType = TableRankTypeEnum.WriteOrRead Then rankColumn = "table_rank_total"
        If rankType = TableRankTypeEnum.OnlyWrite Then rankColumn = "table_rank_write"
        Dim dv As New DataView(dt, "", rankColumn & " ASC", DataViewRowState.CurrentRows)
        Dim dtTop As DataTable = dt.Clone
        For i As Integer = 0 To Math.Min(topX, dv.Count) - 1
            dtTop.ImportRow(dv(i).Row)
        Next
        Return dtTop
    End Function

    ''' <summary>
    ''' Tables with no dependencies, no foreign keys and no use for a while (TableName), with
    ''' their last use (last_updated).
    ''' </summary>
    Public Function GetOrphanTablesList() As DataTable
        Dim dt As DataTable = OpenDataTableInBatches(Config.sql_GetOrphanTablesList, "OrphanTables")
        If dt Is Nothing Then Return Nothing
        Dim dtLastUse As DataTable = OpenDataTable(
            "SELECT st.name AS TableName, ISNULL(MAX(u.last_use), st.modify_date) AS last_updated" & vbCrLf &
            "FROM sys.tables st LEFT JOIN (" & vbCrLf &
            "  SELECT object_id, last_user_seek AS last_use FROM sys.dm_db_index_usage_stats WHERE database_id = DB_ID()" & vbCrLf &
            "  UNION ALL SELECT object_id, last_user_scan FROM sys.dm_db_index_usage_stats WHERE database_id = DB_ID()" & vbCrLf &
            "  UNION ALL SELECT object_id, last_user_lookup FROM sys.dm_db_index_usage_stats WHERE database_id = DB_ID()" & vbCrLf &
            "  UNION ALL SELECT object_id, last_user_update FROM sys.dm_db_index_usage_stats WHERE database_id = DB_ID()" & vbCrLf &
            ") u ON u.object_id = st.object_id" & vbCrLf &
            "GROUP BY st.name, st.modify_date", "LastUse")
        dt.Columns.Add("last_updated", GetType(Date))
        If dtLastUse IsNot Nothing Then
            For Each r As DataRow In dt.Rows
                Dim found() As DataRow = dtLastUse.Select("TableName='" & Replace(r("TableName").ToString, "'", "''") & "'")
                If found.Length > 0 Then r("last_updated") = found(0)("last_updated")
            Next
        End If
        Return dt
    End Function

    ''' <summary>
    ''' Non-clustered indexes read no more often than written since the server started, largest
    ''' first; tableName (Nothing for all) limits the list to one table.
    ''' </summary>
    Public Function GetUnusedIndexList(Optional ByVal tableName As Object = Nothing) As DataTable
        Dim sSQL As String =
            "SELECT si.name AS index_name, REPLACE(sc.name + '.' + st.name, 'dbo.', '') AS table_name," & vbCrLf &
            "  (SELECT SUM(ps.used_page_count) * 8 FROM sys.dm_db_partition_stats ps WHERE ps.object_id = si.object_id AND ps.index_id = si.index_id) AS index_size_k," & vbCrLf &
            "  ISNULL(us.user_seeks + us.user_scans + us.user_lookups, 0) AS [Total Reads]," & vbCrLf &
            "  ISNULL(us.user_updates, 0) AS [Total Writes]," & vbCrLf &
            "  STATS_DATE(si.object_id, si.index_id) AS last_update_statistics" & vbCrLf &
            "FROM sys.indexes si" & vbCrLf &
            "INNER JOIN sys.tables st ON st.object_id = si.object_id" & vbCrLf &
            "INNER JOIN sys.schemas sc ON sc.schema_id = st.schema_id" & vbCrLf &
            "LEFT JOIN sys.dm_db_index_usage_stats us ON us.object_id = si.object_id AND us.index_id = si.index_id AND us.database_id = DB_ID()" & vbCrLf &
            "WHERE si.index_id > 1 AND si.is_primary_key = 0 AND si.is_unique_constraint = 0" & vbCrLf &
            "  AND ISNULL(us.user_seeks + us.user_scans + us.user_lookups, 0) <= ISNULL(us.user_updates, 0)" & vbCrLf &
            "  AND (@table_name IS NULL OR st.name = @table_name)" & vbCrLf &
            "ORDER BY index_size_k DESC"
        Dim params As New Dictionary(Of String, Object) From {{"@table_name", If(tableName Is Nothing, Nothing, CStr(tableName))}}
        Return OpenDataTable(sSQL, "UnusedIndexes", -1, False, params)
    End Function

    Public Function GetTableListForFileGroup(ByVal fileGroupName As String) As DataTable
        Dim sSQL As String = Replace(Config.sql_ListTables_PerFileGroup_SQLServer, "{filegroup}", Replace(fileGroupName, "'", "''"))
        Return MapTableColumns(OpenDataTable(sSQL, "FileGroupTables"))
    End Function

    ''' <summary>
    ''' Three tables: the table's main filegroup and data size (MainFileGroup, Data_size_in_k),
    ''' its columns, and its indexes (IndexName, IndexType, FileGroup, IndexSize_kb).
    ''' </summary>
    Public Function GetTableProperties(ByVal tableName As String) As DataSet
        Dim params As New Dictionary(Of String, Object) From {{"@table_name", tableName}}
        Dim sqls() As String = {
            "SELECT ds.name AS MainFileGroup, SUM(ps.in_row_data_page_count + ps.lob_used_page_count + ps.row_overflow_used_page_count) * 8 AS Data_size_in_k" & vbCrLf &
            "FROM sys.indexes si LEFT JOIN sys.data_spaces ds ON ds.data_space_id = si.data_space_id" & vbCrLf &
            "LEFT JOIN sys.dm_db_partition_stats ps ON ps.object_id = si.object_id AND ps.index_id = si.index_id" & vbCrLf &
            "WHERE si.object_id = OBJECT_ID(@table_name) AND si.index_id IN (0, 1)" & vbCrLf &
            "GROUP BY ds.name",
            "SELECT c.name AS ColumnName, ty.name AS DataType, c.max_length AS MaxLength, c.is_nullable AS IsNullable" & vbCrLf &
            "FROM sys.columns c LEFT JOIN sys.types ty ON ty.user_type_id = c.user_type_id WHERE c.object_id = OBJECT_ID(@table_name) ORDER BY c.column_id",
            "SELECT si.name AS IndexName, si.type_desc AS IndexType, ds.name AS FileGroup," & vbCrLf &
            "  SUM(ps.used_page_count - CASE WHEN si.index_id = 1 THEN ps.in_row_data_page_count + ps.lob_used_page_count + ps.row_overflow_used_page_count ELSE 0 END) * 8 AS IndexSize_kb" & vbCrLf &
            "FROM sys.indexes si LEFT JOIN sys.data_spaces ds ON ds.data_space_id = si.data_space_id" & vbCrLf &
            "LEFT JOIN sys.dm_db_partition_stats ps ON ps.object_id = si.object_id AND ps.index_id = si.index_id" & vbCrLf &
            "WHERE si.object_id = OBJECT_ID(@table_name) AND si.index_id > 0" & vbCrLf &
            "GROUP BY si.index_id, si.name, si.type_desc, ds.name ORDER BY si.index_id"}
        Dim ds As New DataSet("TableProperties")
        For Each sSQL In sqls
            Dim dt As DataTable = OpenDataTable(sSQL, "Table" & ds.Tables.Count, -1, False, params)
            If dt Is Nothing Then Return Nothing
            ds.Tables.Add(dt)
        Next
        Return ds
    End Function

    ''' <summary>
    ''' The column to sort the table by, wrapped: its primary key, clustered index key or identity
    ''' column, else its first column; "1" when none is found.
    ''' </summary>
    Public Function GetBestSortableColumnName(ByVal tableName As String) As String
        Dim params As New Dictionary(Of String, Object) From {{"@table_name", tableName}}
        Dim dt As DataTable = OpenDataTable(
            "SELECT TOP 1 c.name AS column_name FROM sys.columns c" & vbCrLf &
            "LEFT JOIN sys.index_columns ic ON ic.object_id = c.object_id AND ic.column_id = c.column_id AND ic.key_ordinal = 1" & vbCrLf &
            "LEFT JOIN sys.indexes si ON si.object_id = ic.object_id AND si.index_id = ic.index_id" & vbCrLf &
            "WHERE c.object_id = OBJECT_ID(@table_name)" & vbCrLf &
            "ORDER BY CASE WHEN si.is_primary_key = 1 THEN 0 WHEN si.index_id = 1 THEN 1 WHEN c.is_identity = 1 THEN 2 ELSE 3 END, c.column_id", "BestSortableColumn", -1, False, params)
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return "1"
        Return WrapTableOrFieldName(dt.Rows(0)(0).ToString)
    End Function

    ''' <summary>
    ''' Brackets each part of a name: dbo.Orders becomes [dbo].[Orders]; bracketed parts stay.
    ''' </summary>
    Public Function WrapTableOrFieldName(ByVal objectName As String) As String
        Dim parts() As String = Split(objectName, ".")
        For i As Integer = 0 To parts.Length - 1
            If Not (parts(i).StartsWith("[") AndAlso parts(i).EndsWith("]")) Then parts(i) = "[" & Replace(parts(i), "]", "]]") & "]"
        Next
        Return Join(parts, ".")
    End Function

    ''' <summary>
    ''' Gives the given SQL's table columns the names callers read and adds each table's
    ''' compression and partition flags (is_compressed, is_partitioned, partition_scheme_name,
    ''' partitioned_columns).
    ''' </summary>
    Private Function MapTableColumns(ByVal dt As DataTable) As DataTable
        If dt Is Nothing Then Return Nothing
        For Each m In {"name:table_name", "tableName:table_name", "numberOfRows:row_count", "Total_size_in_k:total_size_kb", "PR_Size_outOf_Total_Space:table_size_total_size_ratio", "last_update:last_updated"}
            Dim names() As String = Split(m, ":")
            If dt.Columns.Contains(names(0)) Then dt.Columns(names(0)).ColumnName = names(1)
        Next
        If Settings.Server_Type <> SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer Then Return dt

        dt.Columns.Add("is_compressed", GetType(Integer)).DefaultValue = 0
        dt.Columns.Add("is_partitioned", GetType(Integer)).DefaultValue = 0
        dt.Columns.Add("partition_scheme_name", GetType(String))
        dt.Columns.Add("partitioned_columns", GetType(String))
        Dim dtFlags As DataTable = OpenDataTable(
            "SELECT REPLACE(sc.name + '.' + st.name, 'dbo.', '') AS table_name," & vbCrLf &
            "  MAX(CASE WHEN p.data_compression > 0 THEN 1 ELSE 0 END) AS is_compressed," & vbCrLf &
            "  MAX(CASE WHEN ds.type = 'PS' THEN 1 ELSE 0 END) AS is_partitioned," & vbCrLf &
            "  MAX(CASE WHEN ds.type = 'PS' THEN ds.name END) AS partition_scheme_name," & vbCrLf &
            "  MAX(c.name) AS partitioned_columns" & vbCrLf &
            "FROM sys.tables st" & vbCrLf &
            "INNER JOIN sys.schemas sc ON sc.schema_id = st.schema_id" & vbCrLf &
            "INNER JOIN sys.indexes si ON si.object_id = st.object_id AND si.index_id IN (0, 1)" & vbCrLf &
            "INNER JOIN sys.data_spaces ds ON ds.data_space_id = si.data_space_id" & vbCrLf &
            "LEFT JOIN sys.partitions p ON p.object_id = st.object_id AND p.index_id = si.index_id" & vbCrLf &
            "LEFT JOIN sys.index_columns ic ON ic.object_id = st.object_id AND ic.index_id = si.index_id AND ic.partition_ordinal > 0" & vbCrLf &
            "LEFT JOIN sys.columns c ON c.object_id = ic.object_id AND c.column_id = ic.column_id" & vbCrLf &
            "GROUP BY sc.name, st.name", "TableFlags")
        For Each r As DataRow In dt.Rows
            Dim found() As DataRow = If(dtFlags Is Nothing, {}, dtFlags.Select("table_name='" & Replace(r("table_name").ToString, "'", "''") & "'"))
            If found.Length > 0 Then
                For Each col In {"is_compressed", "is_partitioned", "partition_scheme_name", "partitioned_columns"}
                    r(col) = found(0)(col)
                Next
            Else
                r("is_compressed") = 0
                r("is_partitioned") = 0
            End If
        Next
        Return dt
    End Function

#End Region

#Region "Files and sizes"

    ''' <summary>
    ''' Files, filegroups, drives and sizes of every database, one row a file.
    ''' </summary>
    Public Function GetDatabaseFileStats(ByVal includeSystemDatabases As Boolean, Optional ByVal forceRefresh As Boolean = False) As DataTable
        Return OpenDataTableInEachDatabase(Config.sql_Database_File_FileGroup_Stats_SQLServer, "DatabaseFileStats", Cache.DatabasesList(includeSystemDatabases, forceRefresh))
    End Function

    ''' <summary>
    ''' One row a fixed drive: drive (the letter) and, in column 1, its free space in MB; driveLetter
    ''' (Nothing for all) keeps one drive.
    ''' </summary>
    Public Function GetDiskFreeSpace(Optional ByVal driveLetter As Object = Nothing) As DataTable
        Dim dt As DataTable = OpenDataTable("EXEC master.dbo.xp_fixeddrives", "DiskFreeSpace")
        If dt IsNot Nothing AndAlso driveLetter IsNot Nothing Then
            For i As Integer = dt.Rows.Count - 1 To 0 Step -1
                If Not String.Equals(dt.Rows(i)("drive").ToString, Left(CStr(driveLetter), 1), StringComparison.OrdinalIgnoreCase) Then dt.Rows.RemoveAt(i)
            Next
        End If
        Return dt
    End Function

    ''' <summary>
    ''' The size in MB of the current database's files, on one drive when driveLetter is given.
    ''' </summary>
    Public Function getCurrentDatabaseSizeMB(Optional ByVal driveLetter As String = "") As Double
        Dim sSQL As String = Config.sql_getCurrentDatabaseSize
        If Not String.IsNullOrEmpty(driveLetter) Then sSQL = Replace(Config.sql_getCurrentDatabaseSize_SpecificDrive, "{%1}", Replace(driveLetter, "'", "''"))
        Dim dt As DataTable = OpenDataTable(sSQL, "DatabaseSize")
        If dt Is Nothing OrElse dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)("size_mb")) Then Return 0
        Return CDbl(dt.Rows(0)("size_mb"))
    End Function

    ''' <summary>
    ''' dbname and dbsize (MB) of every database.
    ''' </summary>
    Public Function getAllDatabasesSize(Optional ByVal excludeSystemDatabases As Boolean = False) As DataTable
        Dim dt As DataTable = OpenDataTable(Config.sql_GetAllDatabasesSize, "AllDatabasesSize")
        If dt IsNot Nothing AndAlso excludeSystemDatabases Then
            For i As Integer = dt.Rows.Count - 1 To 0 Step -1
                If SystemDatabaseNames.Contains(dt.Rows(i)("dbname").ToString.ToLower) Then dt.Rows.RemoveAt(i)
            Next
        End If
        Return dt
    End Function

    ''' <summary>
    ''' Sizes, space and I/O of the current database's files (one file when logicalFileName names
    ''' one), or of every database's (allDatabases). The *_since_last_call and avg_*_per_second
    ''' columns compare each file with its sample of the previous call, kept in dtLastFileStats;
    ''' onlyIOActivity keeps the files read or written since then.
    ''' </summary>
    Public Function getFileStats(ByVal logicalFileName As String, Optional ByVal allDatabases As Boolean = False, Optional ByVal onlyIOActivity As Boolean = False) As DataTable
        Dim sSQL As String = Replace(Config.sql_getFileStats, "{LogicalFileName}", Replace(If(logicalFileName, ""), "'", "''"))
        Dim dt As DataTable
        If allDatabases Then
            dt = OpenDataTableInEachDatabase(sSQL, "FileStats", Cache.DatabasesList(True, False))
        Else
            dt = OpenDataTable(sSQL, "FileStats")
        End If
        If dt Is Nothing Then Return Nothing

        If dtLastFileStats Is Nothing Then
            dtLastFileStats = dt.Clone
            dtLastFileStats.PrimaryKey = {dtLastFileStats.Columns("database_name"), dtLastFileStats.Columns("file_id")}
        End If
        For i As Integer = dt.Rows.Count - 1 To 0 Step -1
            Dim r As DataRow = dt.Rows(i)
            Dim prev As DataRow = dtLastFileStats.Rows.Find({r("database_name"), r("file_id")})
            If prev IsNot Nothing Then
                r("num_of_bytes_read_since_last_call") = CLng(r("num_of_bytes_read")) - CLng(prev("num_of_bytes_read"))
                r("num_of_bytes_write_since_last_call") = CLng(r("num_of_bytes_written")) - CLng(prev("num_of_bytes_written"))
                Dim seconds As Double = (CLng(r("sample_ms")) - CLng(prev("sample_ms"))) / 1000
                If seconds > 0 Then
                    r("avg_bytes_read_per_second") = CLng(r("num_of_bytes_read_since_last_call") / seconds)
                    r("avg_bytes_write_per_second") = CLng(r("num_of_bytes_write_since_last_call") / seconds)
                End If
                dtLastFileStats.Rows.Remove(prev)
            End If
            dtLastFileStats.ImportRow(r)
            If onlyIOActivity AndAlso r("num_of_bytes_read_since_last_call") = 0 AndAlso r("num_of_bytes_write_since_last_call") = 0 Then dt.Rows.RemoveAt(i)
        Next
        Return dt
    End Function

#End Region

#Region "Server"

    Public Function getMachineName() As String
        Return Convert.ToString(FirstValue(Config.sql_getMachineName, "HostName"))
    End Function

    ''' <summary>
    ''' The server's Windows version by name, e.g. "Windows 7/Server 2008 R2".
    ''' </summary>
    Public Function getOSInfo() As String
        Dim v As Object = FirstValue("EXEC master.dbo.xp_msver 'WindowsVersion'", "Character_Value")
        If v Is Nothing OrElse IsDBNull(v) Then Return Nothing
        Return WindowsVersionToString(Val(v.ToString))
    End Function

    Public Function getNumberOfCPU() As Integer
        Dim v As Object = FirstValue(Config.sql_getNumberOfCPU, "Internal_Value")
        If v Is Nothing OrElse IsDBNull(v) Then Return 0
        Return CInt(v)
    End Function

    ''' <summary>
    ''' The server's and the machine's memory (OS_physical_memory_in_mb,
    ''' OS_free_physical_memory_in_mb, ...), by the statement for the server's version.
    ''' </summary>
    Public Function GetMemoryInfo() As DataTable
        Dim sSQL As String = Config.sql_memoryinfo_SQLServer_2012
        If SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_2005 Then sSQL = Config.sql_memoryinfo_SQLServer_2005
        If SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_2008 Then sSQL = Config.sql_memoryinfo_SQLServer_2008
        Return OpenDataTable(sSQL, "MemoryInfo")
    End Function

    Public Function GetServerTime() As Date
        Dim v As Object = FirstValue("SELECT GETDATE() AS server_time", "server_time")
        If v Is Nothing OrElse IsDBNull(v) Then Return Nothing
        Return CDate(v)
    End Function

    ''' <summary>
    ''' The server's offset from UTC, e.g. "GMT+02:00".
    ''' </summary>
    Public Function GetServerGMT() As String
        Dim v As Object = FirstValue("SELECT DATEDIFF(minute, GETUTCDATE(), GETDATE()) AS gmt_offset_minutes", "gmt_offset_minutes")
        If v Is Nothing OrElse IsDBNull(v) Then Return Nothing
        Dim minutes As Integer = CInt(v)
        Return "GMT" & If(minutes < 0, "-", "+") & (Math.Abs(minutes) \ 60).ToString("00") & ":" & (Math.Abs(minutes) Mod 60).ToString("00")
    End Function

    ''' <summary>
    ''' sqlserver_start_time and running_days of the server's service.
    ''' </summary>
    Public Function getSqlServiceRunningTime() As DataTable
        Return OpenDataTable(Config.sql_getSqlServiceRunningTime, "SqlServiceRunningTime")
    End Function

    Public Function GetCpuUsage() As Double
        Dim v As Object = FirstValue(Config.sql_cpu_SQLServer, "cpu")
        If v Is Nothing OrElse IsDBNull(v) Then Return 0
        Return CDbl(v)
    End Function

    ''' <summary>
    ''' One row: the bytes the server read and wrote per second (bytes_read_per_second,
    ''' bytes_written_per_second) since the previous call; DBNull on the first call.
    ''' </summary>
    Public Function GetIOActivityHighLevel() As DataTable
        Dim dt As DataTable = OpenDataTable("SELECT SUM(num_of_bytes_read) AS num_of_bytes_read, SUM(num_of_bytes_written) AS num_of_bytes_written, MAX(sample_ms) AS sample_ms FROM sys.dm_io_virtual_file_stats(NULL, NULL)", "IOActivity")
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return dt
        dt.Columns.Add("bytes_read_per_second", GetType(Long))
        dt.Columns.Add("bytes_written_per_second", GetType(Long))
        Dim r As DataRow = dt.Rows(0)
        If _dtLastIOActivity IsNot Nothing Then
            Dim prev As DataRow = _dtLastIOActivity.Rows(0)
            Dim seconds As Double = (CLng(r("sample_ms")) - CLng(prev("sample_ms"))) / 1000
            If seconds > 0 Then
                r("bytes_read_per_second") = CLng((CLng(r("num_of_bytes_read")) - CLng(prev("num_of_bytes_read"))) / seconds)
                r("bytes_written_per_second") = CLng((CLng(r("num_of_bytes_written")) - CLng(prev("num_of_bytes_written"))) / seconds)
            End If
        End If
        _dtLastIOActivity = dt.Copy
        Return dt
    End Function

#End Region

#Region "Others"

    ''' <summary>
    ''' Settings as XML, Base64-encoded, for passing them to another program.
    ''' </summary>
    Public Function SerializeSettingsAsBase64String() As String
        Dim xs As New Xml.Serialization.XmlSerializer(GetType(SQLLibConnectionSettings))
        Using ms As New IO.MemoryStream
            xs.Serialize(ms, Settings)
            Return Convert.ToBase64String(ms.ToArray)
        End Using
    End Function

    ''' <summary>
    ''' Management Studio for the current server and database: (0) the executable, (1) its
    ''' arguments.
    ''' </summary>
    Public Function GetSSMSLaunchString() As String()
        Dim args As String = "-S " & ServerAndPort() & If(String.IsNullOrEmpty(Settings.Database), "", " -d " & Settings.Database)
        If Settings.Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_SQL Then
            args &= " -U " & Settings.Username & " -P " & Settings.Password
        Else
            args &= " -E"
        End If
        Return {FindExecutableInPath("Ssms.exe"), args & " -nosplash"}
    End Function

    ''' <summary>
    ''' The command line that starts Profiler on the current server and database.
    ''' </summary>
    Public Function GetProfilerLaunchString() As String
        Dim args As String = "/S " & ServerAndPort() & If(String.IsNullOrEmpty(Settings.Database), "", " /D " & Settings.Database)
        If Settings.Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_SQL Then
            args &= " /U " & Settings.Username & " /P " & Settings.Password
        Else
            args &= " /E"
        End If
        Return FindExecutableInPath("Profiler.exe") & " " & args
    End Function

    ''' <summary>
    ''' The quoted full path of the first such file in PATH, else the bare name.
    ''' </summary>
    Private Function FindExecutableInPath(ByVal fileName As String) As String
        Dim found() As String = findFileInPathEnvironment(fileName)
        If found.Length = 0 Then Return fileName
        Return Chr(34) & found(0) & Chr(34)
    End Function

    ''' <summary>
    ''' The named column of the statement's first row; Nothing when it fails or gives no row.
    ''' </summary>
    Private Function FirstValue(ByVal sqlText As String, ByVal columnName As String) As Object
        Dim dt As DataTable = OpenDataTable(sqlText, "Value")
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return Nothing
        Return dt.Rows(0)(columnName)
    End Function

    ''' <summary>
    ''' Runs the statement in each database of column 0 of databases and returns all rows;
    ''' a database that fails is left out, and Nothing comes back when all fail.
    ''' Settings.Database is restored afterwards.
    ''' </summary>
    Private Function OpenDataTableInEachDatabase(ByVal sqlText As String, ByVal tableName As String, ByVal databases As DataTable) As DataTable
        If databases Is Nothing Then Return Nothing
        Dim currentDatabase As String = Settings.Database
        Dim dtAll As DataTable = Nothing
        Try
            For Each db As DataRow In databases.Rows
                Settings.Database = db(0).ToString
                Dim dt As DataTable = OpenDataTable(sqlText, tableName)
                If dtAll Is Nothing Then
                    dtAll = dt
                ElseIf dt IsNot Nothing Then
                    dtAll.Merge(dt)
                End If
            Next
        Finally
            Settings.Database = currentDatabase
        End Try
        Return dtAll
    End Function

    ''' <summary>
    ''' Sends a statement holding GO lines batch by batch on one connection (temporary tables
    ''' live on) and returns the last batch's result; Nothing when a batch fails.
    ''' </summary>
    Private Function OpenDataTableInBatches(ByVal sqlText As String, ByVal tableName As String) As DataTable
        Dim batches() As String = System.Text.RegularExpressions.Regex.Split(sqlText, "^[ \t]*GO[ \t]*\r?$", System.Text.RegularExpressions.RegexOptions.Multiline Or System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        If batches.Length = 1 OrElse Settings.Server_Type <> SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer Then Return OpenDataTable(sqlText, tableName)
        Dim dt As New DataTable(tableName)
        Try
            Using conn As New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                For Each batch In batches
                    If batch.Trim = "" Then Continue For
                    dt = New DataTable(tableName)
                    Using da As New SqlClient.SqlDataAdapter(NewSqlCommand(batch, conn, -1, Nothing))
                        da.Fill(dt)
                    End Using
                Next
            End Using
        Catch ex As Exception
            ReportQueryError(ex, sqlText)
            Return Nothing
        End Try
        Return dt
    End Function

#End Region

End Class
End Namespace
