Imports System.Data.SqlClient
Imports System.Threading

Namespace GalteZa
Partial Public Class SqlLib

    ''' <summary>
    ''' Raised with no arguments, after the error has been logged and stored, so a handler has to
    ''' read the stored exception for the details.
    ''' </summary>
    Public Event PermissionWarning()

    ''' <summary>
    ''' Loads the shared settings once here: their first load is not thread-safe under Mono.
    ''' </summary>
    Shared Sub New()
        ' The local is never read; only the property access matters, because it makes the shared
        ' settings load here, where the runtime runs a Shared Sub New once before the class is
        ' first used.
        Dim loaded As String = Config.SQLConnString_DotNet_SQLAuthentication
    End Sub

    Public Sub New()
        ' Without a logger argument, the instance gets a new DLLogger of its own.
        Me.New(New DLLogger)
    End Sub

    Public Sub New(ByVal loggerObject As DLLogger)
        MyLogger = loggerObject
        _Settings = New SQLLibConnectionSettings
        _Cache = New SqlLibCache(Me)
        ThreadCollection = New List(Of Thread)
        ' Resetting to NotChecked makes the first GetSQLServerVersion call query the server.
        _SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_NotChecked
        Populate_DT_ObjectTypes()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Tracked worker threads are stopped before the cached connections are disposed.
        _StopAllThreads()
        If _CacheConnectionList IsNot Nothing Then
            For Each conn In _CacheConnectionList.Values
                conn.Dispose()
            Next
            ' Clearing the list after disposing lets a second Dispose call find nothing to
            ' dispose.
            _CacheConnectionList.Clear()
        End If
    End Sub

    ''' <summary>
    ''' A new SqlLib on a copy of the settings, sharing the logger; the server details are fetched
    ''' again by the copy.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim copy As New SqlLib(MyLogger)
        copy.Settings = CType(_Settings.Clone, SQLLibConnectionSettings)
        ' Only the flag and the filter setting are copied; the copy gets its own SqlLibCache and
        ' thread list from the constructor.
        copy.CacheConnections = _CacheConnections
        copy.EnableSmartAzureSyntaxFilter = EnableSmartAzureSyntaxFilter
        Return copy
    End Function

    ''' <summary>
    ''' The server as SQL Server's tools and SqlClient name it: the address, then ",port" when a port is stored apart.
    ''' </summary>
    Private Function ServerAndPort() As String
        ' For example, address "db1" with port 1433 gives "db1,1433", and port 0 gives "db1".
        Return Settings.Server_Address & If(Settings.Server_Port > 0, "," & Settings.Server_Port, "")
    End Function

    ''' <summary>
    ''' Fills the template of the server type from Settings. SQL Server takes the SQL or the
    ''' trusted template of the chosen provider; an empty server address gives "".
    ''' </summary>
    Public Function BuildConnectionString(ByVal useDefaultDatabase As Boolean, ByVal provider As EnumSQLServerConnectionStringProvider) As String
        ' MySQL, PostgreSQL, Oracle and NuoDB return from their own builders, so everything below
        ' serves SQL Server only.
        Select Case Settings.Server_Type
            Case SQLLibConnectionSettings.Server_Type_Enum.Server_Type_MySQL
                Return buildConnectionStringForMySQL()
            Case SQLLibConnectionSettings.Server_Type_Enum.Server_Type_PostgreSQL
                Return buildConnectionStringForPostgreSQL()
            Case SQLLibConnectionSettings.Server_Type_Enum.Server_Type_Oracle
                Return buildConnectionStringForOracle()
            Case SQLLibConnectionSettings.Server_Type_Enum.Server_Type_NuoDB
                Return buildConnectionStringForNuoDB()
        End Select
        If String.IsNullOrEmpty(Settings.Server_Address) Then Return ""

        Dim stOut As String
        ' Any authentication type other than SQL picks the trusted template.
        Dim sqlAuth As Boolean = (Settings.Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_SQL)
        If provider = EnumSQLServerConnectionStringProvider.ProviderDotNet Then
            stOut = If(sqlAuth, Config.SQLConnString_DotNet_SQLAuthentication, Config.SQLConnString_DotNet_TrustedAuthentication)
        Else
            stOut = If(sqlAuth, Config.SQLConnString_OLEDB_SQLAuthentication, Config.SQLConnString_OLEDB_TrustedAuthentication)
        End If

        With Settings
            ' SqlClient takes TCP/IP as the data source's "tcp:" prefix (its Network Library keyword is Windows-only).
            Dim tcp As Boolean = (.Server_Protocol = SQLLibConnectionSettings.Server_Protocol_Enum.adProtocolTCPIP)
            ' The DAC prefix "admin:" takes the place of "tcp:". For example, a TCP/IP SqlClient
            ' connection to "db1" on port 1433 becomes "tcp:db1,1433".
            stOut = Replace(stOut, "{ServerName}", If(.useDAC, "admin:", If(tcp AndAlso provider = EnumSQLServerConnectionStringProvider.ProviderDotNet, "tcp:", "")) & ServerAndPort())
            ' When useDefaultDatabase is False, the string opens master instead of
            ' Settings.Database.
            stOut = Replace(stOut, "{DatabaseName}", If(useDefaultDatabase, .Database, "master"))
            stOut = Replace(stOut, "{Username}", .Username)
            stOut = Replace(stOut, "{Password}", .Password)
            ' The OLE DB templates carry TCP/IP in {Protocol}; for SqlClient this placeholder is
            ' filled with "".
            stOut = Replace(stOut, "{Protocol}", If(tcp AndAlso provider <> EnumSQLServerConnectionStringProvider.ProviderDotNet, "Network Library=DBMSSOCN", ""))
            stOut = Replace(stOut, "{Mars}", "MultipleActiveResultSets=" & .Use_Mars.ToString)
            stOut = Replace(stOut, "{Timeout}", "Connect Timeout=" & .ConnectionTimeout.ToString)
            stOut = Replace(stOut, "{Encrypt}", "Encrypt=" & .Encrypt.ToString)
        End With
        ' Trim removes whitespace left at either end, for example by a placeholder filled with "".
        Return stOut.Trim()
    End Function

    ''' <summary>
    ''' Both wrappers are parameterless Subs, which is the shape of a ThreadStart delegate.
    ''' </summary>
    Private Sub NestedConnectionValidator()
        ValidateConnectionStatus()
    End Sub

    ''' <summary>
    ''' The connection that OpenConnection returns is discarded here.
    ''' </summary>
    Private Sub OpenConnectionThread()
        OpenConnection()
    End Sub

    Private Function NewSqlCommand(ByVal sqlText As String, ByVal conn As SqlConnection, ByVal overrideQueryTimeout As Integer, ByVal parameters As Object) As SqlCommand
        ' The Azure filter rewrites the text before the command is built, so the server receives
        ' the filtered statement.
        If EnableSmartAzureSyntaxFilter Then sqlText = FixAzureSyntax(sqlText)
        Dim cmd As New SqlCommand(sqlText, conn)
        ' Zero or a negative value falls back to Settings.QueryTimeout. For example, the callers'
        ' default of -1 uses the configured timeout, so 0 cannot ask for an unlimited wait here.
        cmd.CommandTimeout = If(overrideQueryTimeout > 0, overrideQueryTimeout, Settings.QueryTimeout)
        If parameters IsNot Nothing Then
            For Each p In CType(parameters, IDictionary(Of String, Object))
                ' A Nothing value is sent as DBNull.Value, because SqlClient treats a parameter
                ' whose Value is Nothing as not supplied. A parameters object that is not an
                ' IDictionary(Of String, Object) throws here, inside the caller's Try.
                cmd.Parameters.AddWithValue(p.Key, If(p.Value, DBNull.Value))
            Next
        End If
        Return cmd
    End Function

    ''' <summary>
    ''' Reports the error, raising PermissionWarning when the server refused the statement for want
    ''' of permission (SQL Server errors 229, 230, 262, 297, 300 and 15247).
    ''' </summary>
    Private Sub ReportQueryError(ByVal ex As Exception, ByVal sqlText As String)
        ReportError(ex, sqlText)
        Dim sqlEx = TryCast(ex, SqlException)
        ' ReportError has already stored the exception, so PermissionWarning handlers find it in
        ' place.
        If sqlEx IsNot Nothing AndAlso {229, 230, 262, 297, 300, 15247}.Contains(sqlEx.Number) Then RaiseEvent PermissionWarning()
    End Sub

    ''' <summary>
    ''' Runs the statement in Settings.Database and returns its first result set, or Nothing when
    ''' it fails (the error is in LastException). parameters is an IDictionary(Of String, Object)
    ''' of "@name" to value.
    ''' </summary>
    Public Function OpenDataTable(ByVal sqlText As String, ByVal tableName As String, Optional ByVal overrideQueryTimeout As Integer = -1, Optional ByVal makeWritable As Boolean = False, Optional ByVal parameters As Object = Nothing, Optional ByVal makeUnique As Boolean = False) As DataTable
        Dim dt As New DataTable(tableName)
        ' This branch uses late binding on the object that OpenConnection returns.
        ' overrideQueryTimeout and parameters are not applied here.
        If Settings.Server_Type <> SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer Then
            Dim conn As Object = OpenConnection()
            If conn Is Nothing Then Return Nothing
            Try
                Dim cmd = conn.CreateCommand()
                cmd.CommandText = sqlText
                dt.Load(cmd.ExecuteReader())
            Catch ex As Exception
                ReportQueryError(ex, sqlText)
                dt = Nothing
            Finally
                ' The connection is closed whether Load succeeded or failed.
                conn.Close()
            End Try
        Else
            Try
                ' Each call opens its own SqlConnection from ConnectionString, and Using disposes
                ' it on every path.
                Using conn As New SqlConnection(ConnectionString)
                    conn.Open()
                    Using da As New SqlDataAdapter(NewSqlCommand(sqlText, conn, overrideQueryTimeout, parameters))
                        da.Fill(dt)
                    End Using
                End Using
            Catch ex As Exception
                ReportQueryError(ex, sqlText)
                Return Nothing
            End Try
        End If
        ' The writable and unique steps run after either branch, outside the Try blocks. An
        ' exception from MakeDataTableUnique, such as one caused by duplicate rows, therefore
        ' reaches the caller instead of producing Nothing.
        If dt IsNot Nothing AndAlso makeWritable Then dt = makeDatatableWritable(dt)
        If dt IsNot Nothing AndAlso makeUnique Then dt = MakeDataTableUnique(dt)
        Return dt
    End Function

    ''' <summary>
    ''' OpenDataTable on a worker thread, keeping the window responsive while it waits.
    ''' </summary>
    Public Function OpenDataTableAsync(ByVal sqlText As String, ByVal tableName As String, Optional ByVal overrideQueryTimeout As Integer = -1, Optional ByVal makeWritable As Boolean = False) As DataTable
        Dim dt As DataTable = Nothing
        ' dt is captured by the lambda and is read only after the thread has ended. parameters and
        ' makeUnique are not forwarded, so they keep OpenDataTable's defaults.
        Dim th As New Thread(Sub() dt = OpenDataTable(sqlText, tableName, overrideQueryTimeout, makeWritable))
        ' A background thread does not keep the process alive at exit.
        th.IsBackground = True
        th.Start()
        ' Registering the thread lets _StopAllThreads, which Dispose calls, abort it. An aborted
        ' query leaves dt as Nothing.
        ThreadCollection.Add(th)
        ' Polling every 20 ms with DoEvents keeps window messages flowing, so event handlers can
        ' run again inside this wait while the caller stays blocked until the thread ends.
        While th.IsAlive
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        ThreadCollection.Remove(th)
        Return dt
    End Function

    ''' <summary>
    ''' Returns True when the statement ran; on failure False, or the exception when raiseErrors.
    ''' </summary>
    Public Function ExecuteCommand(ByVal sqlText As String, Optional ByVal raiseErrors As Boolean = False, Optional ByVal parameters As Object = Nothing) As Boolean
        ' The empty SQL Server case falls out of the Select into the SqlClient code below. Oracle
        ' goes to OleDb and every other type goes to ODBC, and raiseErrors and parameters are not
        ' passed on to those paths.
        Select Case Settings.Server_Type
            Case SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer
            Case SQLLibConnectionSettings.Server_Type_Enum.Server_Type_Oracle
                Return ExecuteCommand_OleDb(sqlText)
            Case Else
                Return ExecuteCommand_odbc(sqlText)
        End Select
        Try
            Using conn As New SqlConnection(ConnectionString)
                conn.Open()
                NewSqlCommand(sqlText, conn, -1, parameters).ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            ReportQueryError(ex, sqlText)
            ' The error is logged and stored before the rethrow, and Throw keeps the original
            ' stack.
            If raiseErrors Then Throw
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The first column of the last row, or Nothing when there is none.
    ''' </summary>
    Public Function ExecuteCommand_GetSingleResult(ByVal sqlText As String, Optional ByVal parameters As Object = Nothing) As Object
        ' The routing is the same as in ExecuteCommand: only SQL Server continues past the Select.
        Select Case Settings.Server_Type
            Case SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer
            Case SQLLibConnectionSettings.Server_Type_Enum.Server_Type_Oracle
                Return ExecuteCommand_GetSingleResult_OleDb(sqlText)
            Case Else
                Return ExecuteCommand_GetSingleResult_odbc(sqlText)
        End Select
        Dim rVal As Object = Nothing
        Try
            Using conn As New SqlConnection(ConnectionString)
                conn.Open()
                Using rd = NewSqlCommand(sqlText, conn, -1, parameters).ExecuteReader()
                    ' Each row overwrites rVal, so rows 5, 7 and 9 give 9. Only the first result
                    ' set is read.
                    While rd.Read()
                        rVal = rd(0)
                    End While
                End Using
            End Using
        Catch ex As Exception
            ' Errors are logged but not thrown. The return value is Nothing, or the last value
            ' read before the failure.
            ReportQueryError(ex, sqlText)
        End Try
        Return rVal
    End Function

    Public Function ObjectExists(ByVal objectName As String) As Boolean
        Dim sSQL As String = GetSQLStatementByType("sql_objectExists")
        ' Quotes are doubled in both values, so O'Neil is inserted as O''Neil.
        sSQL = Replace(Replace(sSQL, "{object_name}", Replace(objectName, "'", "''")), "{database}", Replace(Settings.Database, "'", "''"))
        Dim o As Object = ExecuteCommand_GetSingleResult(sSQL)
        ' Nothing, DBNull, or text whose Val is 0 gives False; "1" gives True.
        Return o IsNot Nothing AndAlso Not IsDBNull(o) AndAlso Val(o.ToString) <> 0
    End Function

    Private Function ConvertDataTableTypeToSQL(ByVal typeName As String, ByVal maxLength As Integer) As String
        Select Case typeName
            Case "System.Int16" : Return "smallint"
            Case "System.Int32" : Return "int"
            Case "System.Int64" : Return "bigint"
            Case "System.Byte" : Return "tinyint"
            Case "System.Boolean" : Return "bit"
            Case "System.Decimal" : Return "decimal(18,4)"
            Case "System.Double", "System.Single" : Return "float"
            Case "System.DateTime" : Return "datetime"
            Case "System.Guid" : Return "uniqueidentifier"
            Case "System.Byte[]" : Return "varbinary(max)"
            ' The unmatched case covers String and any other type. For example, MaxLength 50 gives
            ' nvarchar(50), while the default -1 or 5000 gives nvarchar(max).
            Case Else : Return "nvarchar(" & If(maxLength > 0 AndAlso maxLength <= 4000, maxLength.ToString, "max") & ")"
        End Select
    End Function

    Public Enum EnumObjectTypes
        ''' <summary>
        ''' The value is taken from EnumDatabaseObjectInternalType.CODE_SCRIPT, and
        ''' _SearchBuildStringForDatabase compares it against, and masks it with, the search's type
        ''' flags.
        ''' </summary>
        SearchForBinaries = EnumDatabaseObjectInternalType.CODE_SCRIPT
    End Enum

End Class
End Namespace
