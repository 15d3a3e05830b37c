' Provides database access for SQL Server, MySQL, PostgreSQL, Oracle and NuoDB. It fills
' connection-string templates from a shared configuration with the values in Settings, and looks
' up per-engine statements in that same configuration. Connections are opened either on the
' calling thread under a stopwatch limit, or on a worker thread whose result comes back through
' cached connection fields. Single-value and non-query commands open their own OLE DB or ODBC
' connection for each call. Settings and the logger must be assigned before most members are used,
' because connection building, timeouts and log lines all read them. The server version properties
' start a lookup lazily on first read.
Imports System.IO
Imports System.Threading

Namespace GalteZa
<Serializable()>
Partial Public Class SqlLib
    Inherits System.Exception
    Implements IDisposable
    Implements ICloneable
    ''' <summary>
    ''' Shared by every instance, so all SqlLib objects in the process read their connection-string
    ''' templates and per-engine statements from this one configuration object.
    ''' </summary>
    Private Shared Config As New SQLLibConfig

    Friend DTObjectTypes As System.Data.DataTable
    ''' <summary>
    ''' OpenConnection stores the last connection it opened in the field for its provider family.
    ''' OpenConnectionAsync returns one of these fields, because a worker thread started with
    ''' ThreadStart has no return value of its own.
    ''' </summary>
    Private _async_cache_sqlconn As SqlClient.SqlConnection
    Private _async_cache_odbcConn As Odbc.OdbcConnection
    Private _async_cache_oledbConn As OleDb.OleDbConnection
    Private _Settings As SQLLibConnectionSettings
    Private _ConnectionString As String
    Private _LastException As Exception
    Private _CacheConnectionList As Dictionary(Of String, SqlClient.SqlConnection)
    Private _CacheConnections As Boolean
    Private MyLogger As DLLogger
    Private _SQLServerVersion As SQLServerVersion_Enum
    Private _SQLServerArchitecture As SQLServerArchitecture_Enum
    Private _SQLServerEdition As SQLServerEdition_Enum
    Private _SQLServerServicePack As SQLServerServicePack_Enum
    Private _SQLServerVersionString As String
    Private _SQLServerRawVersion As String
    Private _MaxNumberOfThreads As Integer
    ''' <summary>
    ''' Time from the start of OpenConnection until Open returned on its last successful open. It is
    ''' left unchanged when opening fails.
    ''' </summary>
    Private _ConnectionOpenTime As System.TimeSpan
    Private _DatabaseObjectsChecksumLast As Long
    Private dtLastFileStats As System.Data.DataTable
    Private _Cache As SqlLibCache
    Private __test_sqlconn As SqlClient.SqlConnection
    ''' <summary>
    ''' Once True, SQLServerEdition no longer starts GetSQLServerVersion even while the version is
    ''' still NotChecked. This keeps a read of the edition made during that lookup from starting a
    ''' second lookup.
    ''' </summary>
    Private __FetchingSQLServerEdition As Boolean

    Public Event BulkCopyProgressChanged As BulkCopyProgressChangedEventHandler
    Public Event ConnectionStatusChanged As ConnectionStatusChangedEventHandler
    Public Event SQLExecutionProgress As SQLExecutionProgressEventHandler
    Public Event CancelRequestAccepted As CancelRequestAcceptedEventHandler
    ''' <summary>
    ''' Polled by OnSqlRowsCopied during a bulk copy. A True value aborts the copy and is set back
    ''' to False when the cancel is accepted.
    ''' </summary>
    Public Property CancelRequested As Boolean

    ''' <summary>
    ''' Builds a log line of the form "[SqlLib].[Fn] &gt;server.[db] &gt; text" and drops the
    ''' ".[Fn]" part when FunctionName is empty. For example, FunctionName "Load", server "srv",
    ''' database "app" and text "done" give "[SqlLib].[Load] &gt;srv.[app] &gt; done". Both
    ''' _Settings and MyLogger are read, so both must be set first.
    ''' </summary>
    Private Sub WriteDebug(ByVal sText As String, Optional ByVal Sev As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.LogSeverity_Verbose, Optional ByVal FunctionName As String = "")
        Dim stText = "[SqlLib]"
        If Not FunctionName = "" Then
            stText = stText & ".[" & FunctionName & "]"
        End If
        stText = stText & " >" & _Settings.Server_Address & ".[" & _Settings.Database & "] > " & sText
        MyLogger.WriteToLog(stText, Sev, "")
    End Sub

    Public ReadOnly Property Cache As SqlLibCache
        Get
            Return _Cache
        End Get
    End Property
    ''' <summary>
    ''' Returns the full path of fileToFind in each PATH directory that contains it, in PATH order.
    ''' The array grows one slot per hit through ReDim Preserve, and counter serves as both the next
    ''' index and the final count. For example, PATH "a;b" with the file only in b gives the
    ''' one-element array {"b\file"}.
    ''' </summary>
    Private Function findFileInPathEnvironment(ByVal fileToFind As String) As String()
        ' A bound of -1 makes a zero-length array, so a search with no hits returns an empty array
        ' rather than Nothing.
        Dim ar(-1) As String
        Dim patharray = Split(Environment.GetEnvironmentVariable("PATH"), IO.Path.PathSeparator)
        Dim counter As Integer = 0
        For Each p In patharray
            If File.Exists(Path.Combine(p, fileToFind)) Then
                ReDim Preserve ar(counter)
                ar.SetValue(Path.Combine(p, fileToFind), counter)
                counter += 1
            End If
        Next
        Return ar
    End Function

#Region "BuildConnectionString"

    ''' <summary>
    ''' Fills the Oracle OLE DB template by plain text replacement of {ServerName}, {DatabaseName},
    ''' {Username} and {Password} with the values from Settings. VB Replace compares
    ''' case-sensitively by default, so the placeholders must match the template's case exactly.
    ''' </summary>
    Private Function buildConnectionStringForOracle() As String
        Dim stOut As String = _ConnectionString
        stOut = SQLLib.Config.SQLConnString_Oracle_OLEDB

        With Settings
            stOut = Replace(stOut, "{ServerName}", .Server_Address)
            ' A database named "master" becomes "system". The new name is written back into
            ' Settings itself, so it stays in effect for every later use, not only for this
            ' string.
            If (.Database = "master") Then
                .Database = "system"
            End If

            stOut = Replace(stOut, "{DatabaseName}", .Database)
            stOut = Replace(stOut, "{Username}", .Username)
            stOut = Replace(stOut, "{Password}", .Password)
        End With

        Return stOut
    End Function

    ''' <summary>
    ''' Same placeholder filling as the Oracle builder, but uses the MySQL provider template. A
    ''' database of "master" is rewritten to "mysql" in Settings.
    ''' </summary>
    Private Function buildConnectionStringForMySQL() As String
        Dim stOut As String = _ConnectionString
        stOut = SQLLib.Config.SQLConnString_MySQL_Provider

        With Settings
            stOut = Replace(stOut, "{ServerName}", .Server_Address)
            If (.Database = "master") Then
                .Database = "mysql"
            End If

            stOut = Replace(stOut, "{DatabaseName}", .Database)
            stOut = Replace(stOut, "{Username}", .Username)
            stOut = Replace(stOut, "{Password}", .Password)
        End With

        Return stOut
    End Function

    ''' <summary>
    ''' Same placeholder filling, using the NuoDB ODBC template. A database of "master" is stored
    ''' back into Settings as "test".
    ''' </summary>
    Private Function buildConnectionStringForNuoDB() As String
        Dim stOut As String = _ConnectionString
        stOut = SQLLib.Config.SQLConnString_NuoDB_ODBC

        With Settings
            stOut = Replace(stOut, "{ServerName}", .Server_Address)
            If (.Database = "master") Then
                .Database = "test"
            End If

            stOut = Replace(stOut, "{DatabaseName}", .Database)
            stOut = Replace(stOut, "{Username}", .Username)
            stOut = Replace(stOut, "{Password}", .Password)
        End With

        Return stOut
    End Function

    ''' <summary>
    ''' useAnsiODBC, True by default, selects the ANSI PostgreSQL ODBC template, and False selects
    ''' the Unicode one. The placeholders are then filled as in the other builders, and "master" is
    ''' rewritten to "postgres" in Settings.
    ''' </summary>
    Private Function buildConnectionStringForPostgreSQL(Optional ByVal useAnsiODBC As Boolean = True) As String
        Dim stOut As String = _ConnectionString


        If useAnsiODBC = False Then
            stOut = SQLLib.Config.SQLConnString_PostgreSQL_ODBC_UNICODE
        Else
            stOut = SQLLib.Config.SQLConnString_PostgreSQL_ODBC_ANSI
        End If


        With Settings
            stOut = Replace(stOut, "{ServerName}", .Server_Address)
            If (.Database = "master") Then
                .Database = "postgres"
            End If

            stOut = Replace(stOut, "{DatabaseName}", .Database)
            stOut = Replace(stOut, "{Username}", .Username)
            stOut = Replace(stOut, "{Password}", .Password)
        End With

        Return stOut
    End Function

#End Region

    Protected _CurrentConnectionStatus As Connection_Status_Enum
    ''' <summary>
    ''' Stays Nothing until _setConnectionStatus records the first change of status.
    ''' </summary>
    Public ReadOnly Property LastConnectionStatusString As String
        Get
            Return _LastConnectionStatusString
        End Get
    End Property
    Private _LastConnectionStatusString As String
    Public ReadOnly Property CurrentConnectionStatus As Connection_Status_Enum
        Get
            Return _CurrentConnectionStatus
        End Get
    End Property

    ''' <summary>
    ''' Acts only on an actual change, so setting the same status twice raises
    ''' ConnectionStatusChanged once. A value not listed in the Select still raises the event but
    ''' keeps the previous status text.
    ''' </summary>
    Private Sub _setConnectionStatus(ByVal cs As Connection_Status_Enum)
        If Not _CurrentConnectionStatus = cs Then
            _CurrentConnectionStatus = cs
            Select Case cs
                Case SqlLib.Connection_Status_Enum.Connection_Status_Offline
                    _LastConnectionStatusString = "Offline"
                Case SqlLib.Connection_Status_Enum.Connection_Status_Online
                    _LastConnectionStatusString = "Online"
                Case SqlLib.Connection_Status_Enum.Connection_Status_Unknown
                    _LastConnectionStatusString = "Unknown Error"
                Case SqlLib.Connection_Status_Enum.Connection_Status_Timeout
                    _LastConnectionStatusString = "Timeout Expired"

            End Select
            RaiseEvent ConnectionStatusChanged(cs)
        End If

        ' Makes sure the events are fired
        ' whenever the status changes
    End Sub

    Public ReadOnly Property ConnectionOpenTime As System.TimeSpan
        Get
            Return _ConnectionOpenTime
        End Get
    End Property

    Public Property CacheConnections As Boolean
        Get
            Return _CacheConnections
        End Get
        Set(ByVal value As Boolean)
            _CacheConnections = value
        End Set
    End Property

    Friend Property MaxNumberOfThreads As Integer
        Get
            Return _MaxNumberOfThreads
        End Get
        Set(ByVal value As Integer)
            _MaxNumberOfThreads = value
        End Set
    End Property

    ''' <summary>
    ''' Each version property calls GetSQLServerVersion(-1) on its first read while the version is
    ''' NotChecked, so reading any one of them can trigger a server query.
    ''' </summary>
    Public ReadOnly Property SQLServerVersionString As String
        Get
            If _SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_NotChecked Then GetSQLServerVersion(-1)
            Return _SQLServerVersionString
        End Get
    End Property

    Public ReadOnly Property SQLServerVersion As SQLServerVersion_Enum
        Get
            If _SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_NotChecked Then GetSQLServerVersion(-1)
            Return _SQLServerVersion
        End Get
    End Property

    Public ReadOnly Property SQLServerArchitecture As SQLServerArchitecture_Enum
        Get
            If _SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_NotChecked Then GetSQLServerVersion(-1)
            Return _SQLServerArchitecture
        End Get
    End Property

    Public ReadOnly Property SQLServerEdition As SQLServerEdition_Enum
        Get
            ' Unlike the sibling properties, this one also checks the guard flag, and it sets the
            ' flag before the lookup starts.
            If _SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_NotChecked And Not __FetchingSQLServerEdition Then
                __FetchingSQLServerEdition = True
                GetSQLServerVersion(-1)
            End If
            Return _SQLServerEdition
        End Get
    End Property

    Public ReadOnly Property SQLServerServicePack As SQLServerServicePack_Enum
        Get
            If _SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_NotChecked Then GetSQLServerVersion(-1)
            Return _SQLServerServicePack
        End Get
    End Property

    Public Property LoggerObject As DLLogger
        Get
            Return MyLogger
        End Get
        Set(ByVal value As DLLogger)
            MyLogger = value
        End Set
    End Property

    Public Property ConnectionString As String
        Get
            ' Built once with the .NET provider when the value is Nothing or empty. Assigning ""
            ' forces a rebuild on the next read, and assigning any other string bypasses the
            ' per-engine builders.
            ' A change of Settings (IsDirty) rebuilds it too.
            If _ConnectionString Is Nothing Or _ConnectionString = "" Or (_Settings IsNot Nothing AndAlso _Settings.IsDirty) Then
                _ConnectionString = BuildConnectionString(True, EnumSQLServerConnectionStringProvider.ProviderDotNet)
                ' IsDirty is cleared only after BuildConnectionString returns. If the build
                ' throws, the flag stays set and the next read tries again.
                If _Settings IsNot Nothing Then _Settings.IsDirty = False
            End If
            Return _ConnectionString
        End Get
        Set(ByVal value As String)
            _ConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' Runs the statement stored under sqlConfig_EnableDAC in the shared configuration through
    ''' ExecuteCommand, passing False as its second argument, and returns that call's Boolean
    ''' result.
    ''' </summary>
    Public Function EnableDAC() As Boolean
        Dim stSQL As String = Config.sqlConfig_EnableDAC.ToString()
        Return ExecuteCommand(stSQL, False)
    End Function

    Public Property Settings As SQLLibConnectionSettings
        Get
            Return _Settings
        End Get
        Set(ByVal value As SQLLibConnectionSettings)
            _Settings = value
        End Set
    End Property

    Public Property EnableSmartAzureSyntaxFilter As Boolean

    Public Property uuid As String

    Public ReadOnly Property LastException As Exception
        Get
            Return _LastException
        End Get
    End Property

    Public Property LastInsertStatement As String

#Region "Private Routines"

    ''' <summary>
    ''' Settings must be assigned before this is called, because the engine suffix comes from
    ''' Server_Type. stPrefix is declared ByRef, but the method only reads it.
    ''' </summary>
    Private Function GetSQLStatementByType(ByRef stPrefix As String) As String
        Dim stFunctionName As String = ""


        If (Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer) Then
            stFunctionName = stPrefix & "_SQLServer"
        ElseIf (Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_MySQL) Then
            stFunctionName = stPrefix & "_MySQL"
        ElseIf (Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_PostgreSQL) Then
            stFunctionName = stPrefix & "_PostgreSQL"
        ElseIf (Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_Oracle) Then
            stFunctionName = stPrefix & "_Oracle"

        Else
            stFunctionName = stPrefix
        End If

        ' The key is the prefix plus an engine suffix; with MySQL, prefix "X" reads
        ' Config("X_MySQL"). NuoDB and any other type read the bare prefix, so a statement must
        ' exist under that name for them.
        ' Config(name) is case-sensitive under Mono, so the name is matched to the property's own case.
        For Each p As System.Configuration.SettingsProperty In Config.Properties
            ' The loop keeps scanning after a match, so if two property names differ only in case,
            ' the one listed last wins. For example, a requested "X_mysql" resolves to a property
            ' named "X_MySQL".
            If String.Equals(p.Name, stFunctionName, StringComparison.OrdinalIgnoreCase) Then stFunctionName = p.Name
        Next
        Return CStr(Config(stFunctionName))
    End Function

    ''' <summary>
    ''' Its signature matches the SqlRowsCopied event of SqlBulkCopy, so it runs each time the copy
    ''' reports progress. _TableName and _BulkCopyTotalRows must be set before the copy starts,
    ''' because every report and log line uses them.
    ''' </summary>
    Private Sub OnSqlRowsCopied(ByVal sender As Object, ByVal args As System.Data.SqlClient.SqlRowsCopiedEventArgs)
        RaiseEvent BulkCopyProgressChanged(_TableName, args.RowsCopied, _BulkCopyTotalRows)
        MyLogger.WriteToLog(_TableName & " - " & args.RowsCopied.ToString() & " Row/s Copied", DLLogger.LogSeverity_Enum.LogSeverity_Verbose, "")

        If Me.CancelRequested Then
            WriteDebug("Cancel Request Acceptect - ExportMemoryDataTableToServer", DLLogger.LogSeverity_Enum.LogSeverity_Warning, "ExportMemoryDataTableToServer")
            ' The flag is reset before CancelRequestAccepted is raised, so a handler may set it
            ' again for a later copy. Setting Abort stops the bulk copy, and SqlBulkCopy then
            ' throws OperationAbortedException to the code that started it.
            Me.CancelRequested = False
            RaiseEvent CancelRequestAccepted("BulkCopyProgressChanged", "Export has been cancelled after " & args.RowsCopied.ToString() & " Row/s")
            args.Abort = True
        End If

    End Sub

    Private _TableName As String
    Private _BulkCopyTotalRows As Long

#Region "ExecuteCommand_GetSingleResult"

    ''' <summary>
    ''' Opens a new connection for each call and reads every row, keeping column 0 of the last row.
    ''' When no row is read, it returns RecordsAffected instead; for example, an UPDATE that touches
    ''' 3 rows returns 3. Errors are logged and swallowed, so Nothing means the call failed.
    ''' </summary>
    Private Function ExecuteCommand_GetSingleResult_OleDb(ByVal SQLText As String) As [Object]
        Dim rVal As Object = Nothing
        Dim cmd As OleDb.OleDbCommand
        Dim conn As OleDb.OleDbConnection = Nothing
        Dim rd As OleDb.OleDbDataReader = Nothing

        Try

            conn = New OleDb.OleDbConnection(ConnectionString)
            conn.Open()


            cmd = New OleDb.OleDbCommand(SQLText, conn)
            cmd.CommandTimeout = Settings.QueryTimeout
            rd = cmd.ExecuteReader()
            While rd.Read()
                rVal = rd(0)
            End While
            ' A first column holding a database null arrives as DBNull, which is not Nothing, so
            ' such a row is returned as DBNull rather than being replaced by RecordsAffected.
            If rVal Is Nothing Then
                rVal = rd.RecordsAffected
            End If
            rd.Close()
            conn.Close()
        Catch ex As Exception
            MyLogger.WriteToLog(ex.Message.ToString(), DLLogger.LogSeverity_Enum.LogSeverity_Error, "")
        Finally
            ' Closing runs again here so the reader and connection are also closed when an
            ' exception skipped the closes in the Try block. Closing an already closed reader or
            ' connection has no effect.
            If rd IsNot Nothing Then rd.Close()
            If conn IsNot Nothing Then conn.Close()
            cmd = Nothing
            conn = Nothing
        End Try

        Return rVal
    End Function

    ''' <summary>
    ''' Uses the same row logic as the OLE DB variant through ODBC types: the last row's first
    ''' column, or RecordsAffected when there are no rows. Errors are logged and Nothing is
    ''' returned.
    ''' </summary>
    Private Function ExecuteCommand_GetSingleResult_odbc(ByVal SQLText As String) As [Object]
        Dim rVal As Object = Nothing
        Dim cmd As Odbc.OdbcCommand
        Dim conn As Odbc.OdbcConnection

        Try

            conn = New Odbc.OdbcConnection(ConnectionString)
            conn.Open()


            cmd = New Odbc.OdbcCommand(SQLText, conn)
            cmd.CommandTimeout = Settings.QueryTimeout
            Dim rd As Odbc.OdbcDataReader = cmd.ExecuteReader()
            While rd.Read()
                rVal = rd(0)
            End While
            If rVal Is Nothing Then
                rVal = rd.RecordsAffected
            End If
            rd.Close()
            conn.Close()
        Catch ex As Exception
            MyLogger.WriteToLog(ex.Message.ToString(), DLLogger.LogSeverity_Enum.LogSeverity_Error, "")
        Finally
            cmd = Nothing
            conn = Nothing
        End Try

        Return rVal
    End Function

#End Region

    ''' <summary>
    ''' Runs the statement through ExecuteReader and discards the reader; closing the connection
    ''' ends it. Errors are logged and then thrown again, so a value returned from here is always
    ''' True and failures reach the caller as exceptions.
    ''' </summary>
    Private Function ExecuteCommand_OleDb(ByVal SQLText As String) As Boolean
        Dim bRes As Boolean = False
        Dim cmd As OleDb.OleDbCommand
        Dim conn As OleDb.OleDbConnection = Nothing

        Try

            conn = New OleDb.OleDbConnection(ConnectionString)
            conn.Open()

            cmd = New OleDb.OleDbCommand(SQLText, conn)
            cmd.CommandTimeout = Settings.QueryTimeout
            cmd.ExecuteReader()
            conn.Close()
            bRes = True
        Catch ex As Exception
            MyLogger.WriteToLog(ex.Message.ToString(), DLLogger.LogSeverity_Enum.LogSeverity_Error, "")
            bRes = False
            Throw ex
        Finally
            If conn IsNot Nothing Then conn.Close()
            cmd = Nothing
            conn = Nothing
        End Try
        Return bRes
    End Function

    ''' <summary>
    ''' Unlike the OLE DB variant, errors are logged and swallowed here, so callers detect failure
    ''' from a False return.
    ''' </summary>
    Private Function ExecuteCommand_odbc(ByVal SQLText As String) As Boolean
        Dim bRes As Boolean = False
        Dim cmd As Odbc.OdbcCommand
        Dim conn As Odbc.OdbcConnection = Nothing

        Try

            conn = New Odbc.OdbcConnection(ConnectionString)
            conn.Open()

            cmd = New Odbc.OdbcCommand(SQLText, conn)
            cmd.CommandTimeout = Settings.QueryTimeout
            cmd.ExecuteReader()
            conn.Close()
            bRes = True
        Catch ex As Exception
            MyLogger.WriteToLog(ex.Message.ToString(), DLLogger.LogSeverity_Enum.LogSeverity_Error, "")
            bRes = False
        Finally
            If conn IsNot Nothing Then conn.Close()
            cmd = Nothing
            conn = Nothing
        End Try
        Return bRes
    End Function

    ''' <summary>
    ''' Chooses the provider from Server_Type and opens a single connection. Every branch leaves the
    ''' While loop, so its body runs at most once, and together with the check after the loop it
    ''' acts as a wall-clock limit. When hardEnforceConnectionTimeout is False, a fixed 30 seconds
    ''' replaces Settings.ConnectionTimeout. NuoDB and any other type return Nothing.
    ''' </summary>
    Private Function OpenConnection(Optional ByVal hardEnforceConnectionTimeout As Boolean = True) As [Object]
        Dim sw As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Dim TimeOutSeconds As Integer = Settings.ConnectionTimeout

        Dim oRet As Object = Nothing
        Try

            If (hardEnforceConnectionTimeout = False) Then
                TimeOutSeconds = 30
            End If

            ' With a timeout of 0 the condition fails at once, so no connection is tried, and the
            ' check after the loop logs the hard-timeout message and returns Nothing.
            While sw.ElapsedMilliseconds < (TimeOutSeconds * 1000)
                If (Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer) Then
                    Dim conn As SqlClient.SqlConnection
                    conn = New SqlClient.SqlConnection(ConnectionString)
                    ' The connection is handed to CacheAddSqlConnection before Open runs, so it is
                    ' registered even if Open throws.
                    If _CacheConnections Then
                        CacheAddSqlConnection(conn)
                    End If

                    conn.Open()
                    _async_cache_sqlconn = conn
                    sw.Stop()
                    _ConnectionOpenTime = sw.Elapsed
                    oRet = conn
                    Exit While
                End If

                If (Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_MySQL) Then
                    Dim conn As Odbc.OdbcConnection
                    conn = New Odbc.OdbcConnection(ConnectionString)
                    conn.Open()
                    _async_cache_odbcConn = conn
                    sw.Stop()
                    _ConnectionOpenTime = sw.Elapsed
                    oRet = conn
                    Exit While
                End If

                If (Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_PostgreSQL) Then
                    Dim conn As Odbc.OdbcConnection
                    conn = New Odbc.OdbcConnection(ConnectionString)
                    conn.Open()
                    _async_cache_odbcConn = conn
                    sw.Stop()
                    _ConnectionOpenTime = sw.Elapsed
                    oRet = conn
                    Exit While
                End If

                If (Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_Oracle) Then
                    Dim conn As OleDb.OleDbConnection
                    conn = New OleDb.OleDbConnection(ConnectionString)
                    conn.Open()
                    _async_cache_oledbConn = conn
                    sw.Stop()
                    _ConnectionOpenTime = sw.Elapsed
                    oRet = conn
                Else

                    oRet = Nothing
                    Exit While
                End If
                Exit While
            End While

            sw.Stop()
            ' For example, with ConnectionTimeout 5, an Open that returns after 6 seconds still
            ' leaves the open connection in its cache field, but this method returns Nothing.
            If sw.ElapsedMilliseconds >= (TimeOutSeconds * 1000) Then
                MyLogger.WriteToLog("OpenConnection aborted due to hard timeout limitation (overriding ado.net)", DLLogger.LogSeverity_Enum.LogSeverity_Warning, "")
                oRet = Nothing
            End If
        Catch ex As Exception
            ReportError(ex, "OpenConnection to " & Settings.Server_Address, DLLogger.LogSeverity_Enum.LogSeverity_Error)
            oRet = Nothing
        End Try

        Return oRet
    End Function

    ''' <summary>
    ''' Runs OpenConnectionThread on a worker thread and polls every 20 ms until the thread stops or
    ''' Settings.ConnectionTimeout seconds pass; for example, a 15-second limit allows about 750
    ''' polls. Application.DoEvents keeps Windows Forms messages flowing during the wait, so other
    ''' event handlers can run in the middle of this call.
    ''' </summary>
    Private Function OpenConnectionAsync() As [Object]
        Dim SW As New Stopwatch()
        Try
            Dim thOpen As New Thread(New ThreadStart(AddressOf Me.OpenConnectionThread))
            thOpen.Name = "OpenConnectionThread"
            thOpen.Start()
            SW.Start()
            While (Not thOpen.ThreadState = ThreadState.Stopped And SW.ElapsedMilliseconds < (Settings.ConnectionTimeout * 1000))
                Application.DoEvents()
                Thread.Sleep(20)
            End While
            ' This only drops the reference. A worker that is still running after the timeout is
            ' not stopped and can still fill a cache field later.
            thOpen = Nothing

            ' The result is read from the cached fields, not from the thread. SQL Server gets the
            ' SqlConnection field, Oracle gets the OLE DB field and every other type gets the ODBC
            ' field. On timeout the fields are returned as they stand, without being
            ' cleared.
            If (Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer) Then
                Return _async_cache_sqlconn
            ElseIf (Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_Oracle) Then
                Return _async_cache_oledbConn
            Else
                Return _async_cache_odbcConn
            End If
        Catch ex As Exception
            ReportError(ex, "OpenConnectionAsync", DLLogger.LogSeverity_Enum.LogSeverity_Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Converts the first column of each row with CStr, in row order, and returns an empty list for
    ''' a Nothing table. CStr throws InvalidCastException on a DBNull value, so a null in that
    ''' column aborts the conversion.
    ''' </summary>
    Private Function DataTableToListOfString(ByVal DT As System.Data.DataTable) As List(Of String)
        Dim lsOut As New List(Of String)

        If Not DT Is Nothing Then
            For I = 0 To DT.Rows.Count - 1
                lsOut.Add(CStr(DT.Rows(I).Item(0)))
            Next
        End If

        Return lsOut
    End Function

    Private Function getSQLServerVersionWMI() As String

        Return Nothing
    End Function

    Private ThreadCollection As List(Of Thread)


#End Region

End Class
End Namespace
