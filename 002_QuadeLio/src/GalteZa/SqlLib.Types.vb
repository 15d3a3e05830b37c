' Per-database object checksums are cached here, alongside the enums, delegates and structures
' nested in SqlLib. DatabaseObjectsChecksum reads a checksum from one cached DataTable. When the
' table is missing, or has no row for the requested database, it calls DatabaseObjectsChecksumSet.
' That method runs a configured query through the parent SqlLib's OpenDataTable and merges the
' rows into the cache. A SqlLibCache must be built with its parent SqlLib, because every fetch
' goes through that instance.
Imports System.Data.SqlClient
Imports Ascend
Imports System.Web

Namespace GalteZa
Partial Public Class SqlLib
    Inherits Exception
    Implements IDisposable, ICloneable

    Partial Public Class SqlLibCache
        Private _ParentSqlLib As SqlLib

        Private _DatabasesList As StructCacheObject
        ''' <summary>
        ''' Rows from every fetch accumulate in this one DataTable, so it can hold several databases
        ''' at once.
        ''' </summary>
        Private _DatabaseObjectChecksumList As StructCacheObject

        ''' <summary>
        ''' Returns 0 when no row matches, even after a fetch. A database already in the table is
        ''' never queried again, so its checksum stays as first loaded. On the first call with an
        ''' unknown name, the query can run twice: once to create the table, and once more after the
        ''' empty select.
        ''' </summary>
        Public Function DatabaseObjectsChecksum(WhichDatabase As String) As Long


            Dim oReturnChecksum As Long = 0
            Dim DR() As DataRow


            ' Select on a table that is Nothing would throw, so the table is created first.
            If _DatabaseObjectChecksumList.DT Is Nothing Then
                DatabaseObjectsChecksumSet(WhichDatabase)
            End If

            ' Single quotes are doubled for the filter expression, so "O'Brien" becomes
            ' 'O''Brien'. The query result needs a column named Database.
            DR = _DatabaseObjectChecksumList.DT.Select("Database='" & Replace(WhichDatabase, "'", "''") & "'")

            If DR.Length = 0 Then
                DatabaseObjectsChecksumSet(WhichDatabase)
                DR = _DatabaseObjectChecksumList.DT.Select("Database='" & Replace(WhichDatabase, "'", "''") & "'")
            End If


            If DR.Length > 0 Then
                ' Column 1 holds the checksum. Only the first matching row is read. CLng throws on
                ' DBNull or non-numeric values.
                oReturnChecksum = CLng(DR(0)(1))
            End If

            Return oReturnChecksum


        End Function

        ''' <summary>
        ''' Each call always runs the query and adds its rows without removing any. Merge without a
        ''' primary key appends, so repeated calls for one database can leave duplicate rows.
        ''' </summary>
        Public Sub DatabaseObjectsChecksumSet(WhichDatabase As String)

            Dim sSQL As String = Config.sql_ObjectsChecksum_SqlServer.ToString
            Dim dt As DataTable


            sSQL = FillDbName(sSQL, WhichDatabase)
            dt = _ParentSqlLib.OpenDataTable(sSQL, "ObjectsChecksum", -1, False)

            If _DatabaseObjectChecksumList.DT Is Nothing Then
                ' An empty table takes its columns from the first merged result.
                _DatabaseObjectChecksumList.DT = New DataTable
            End If
            _DatabaseObjectChecksumList.DT.Merge(dt)

        End Sub

        Sub New(WhichSqlLib As SqlLib)
            _ParentSqlLib = WhichSqlLib
        End Sub

        ''' <summary>
        ''' DT is assigned through the field _DatabaseObjectChecksumList itself, not through a copy,
        ''' so changes to this value-type structure persist in the cache.
        ''' </summary>
        Public Structure StructCacheObject
            Dim DT As DataTable
            Dim dtInsert As Date
            Dim Checksum As Long
            Dim Switch As String
        End Structure

    End Class


    Public Enum BackwardCompatibility_Enum
        BackwardCompatibility_Disabled = 0
        BackwardCompatibility_SQLServer65 = 1
        BackwardCompatibility_SQLServer7 = 2
        BackwardCompatibility_SQLServer2000 = 3
        BackwardCompatibility_SQLServer2005 = 4
        BackwardCompatibility_SQLServer2008 = 5
        BackwardCompatibility_SQLServer2012 = 6
    End Enum

#Region "Delegate"
    Public Delegate Sub BulkCopyProgressChangedEventHandler(TableName As String, RowsCopied As Long, TotalRows As Long)
    Public Delegate Sub CancelRequestAcceptedEventHandler(FunctionName As String, CancelMessage As String)
    Public Delegate Sub ConnectionStatusChangedEventHandler(cs As Connection_Status_Enum)
    Public Delegate Sub SQLExecutionProgressEventHandler(Item As Integer, OutOfItem As Integer, percent As Integer)
#End Region

    ''' <summary>
    ''' Redy has the same value as Connection_Status_Online, so the two compare equal. Which name
    ''' ToString returns for that value is not guaranteed.
    ''' </summary>
    Public Enum Connection_Status_Enum

        Connection_Status_Init
        Connection_Status_Unknown
        Connection_Status_Offline
        Connection_Status_Online
        Connection_Status_AuthenticationFailed_InvalidUsernamePassword
        Connection_Status_AuthenticationFailed_TrustedLoginFailed
        Connection_Status_AuthenticationFailed_MixedModeDisabled
        Connection_Status_InvalidDatabase
        Connection_Status_NetworkError
        Connection_Status_MissingMandatoryValues
        Connection_Status_Cannot_Generate_SSPI
        Connection_Status_Timeout
        Redy = Connection_Status_Online

    End Enum

    ''' <summary>
    ''' Every member except ALL_OBJECTS is a distinct power of two, so members can be combined with
    ''' Or. For example, USER_TABLE Or VIEW gives &amp;H1400000. RULE takes &amp;H1 even though it
    ''' is listed mid-enum.
    ''' </summary>
    Public Enum EnumDatabaseObjectInternalType
        ALL_OBJECTS = 0
        AGGREGATE_FUNCTION = &H2
        CHECK_CONSTRAINT = &H4
        DEFAULT_CONSTRAINT = &H8
        FOREIGN_KEY_CONSTRAINT = &H10
        SQL_SCALAR_FUNCTION = &H20
        CLR_SCALAR_FUNCTION = &H40
        CLR_TABLE_VALUED_FUNCTION = &H80
        SQL_INLINE_TABLE_VALUED_FUNCTION = &H100
        INTERNAL_TABLE = &H200
        SQL_STORED_PROCEDURE = &H400
        CLR_STORED_PROCEDURE = &H800
        PLAN_GUIDE = &H1000
        PRIMARY_KEY_CONSTRAINT = &H2000
        RULE = &H1
        REPLICATION_FILTER_PROCEDURE = &H4000
        SYSTEM_TABLE = &H8000
        SYNONYM = &H10000
        SERVICE_QUEUE = &H20000
        CLR_TRIGGER = &H40000
        SQL_TABLE_VALUED_FUNCTION = &H80000
        SQL_TRIGGER = &H100000
        TABLE_TYPE = &H200000
        USER_TABLE = &H400000
        UNIQUE_CONSTRAINT = &H800000
        VIEW = &H1000000
        EXTENDED_STORED_PROCEDURE = &H2000000
        DATABASE = &H4000000
        SERVER_JOB = &H8000000
        SERVER_JOB_STEP = &H10000000
        SERVER_USER = &H20000000
        CODE_SCRIPT = &H40000000
    End Enum

    ''' <summary>
    ''' SqlClient is an alias for ProviderDotNet (0).
    ''' </summary>
    Public Enum EnumSQLServerConnectionStringProvider
        ProviderDotNet = 0
        ProviderOleDb = 1
        ProviderNativeClient9 = 2
        ProviderNativeClient10 = 3
        ProviderNativeClient11 = 4
        SqlClient = ProviderDotNet
    End Enum


    Public Enum EnumSearchWildCardSwitch
        ExactMatch = 0
        Contains = 1
        BeginsWith = 2
        EndsWith = 3

    End Enum

    Private Enum FilePathChooseMethodEnum
        ChooseFirstFile = 0
        ChooseLastFile = 1
        ChooseNewestFile = 2
    End Enum


    ''' <summary>
    ''' The status values combine as bits. Inaccessible (992 = &amp;H3E0) is Loading &amp;H20 +
    ''' Recovering 192 + Suspect &amp;H100 + Offline &amp;H200. All (34784 = &amp;H87E0) adds
    ''' EmergencyMode &amp;H8000 and Standby &amp;H400 to that.
    ''' </summary>
    Public Enum SQLDMO_DBSTATUS_TYPE
        SQLDMODBStat_All = 34784
        SQLDMODBStat_EmergencyMode = &H8000
        SQLDMODBStat_Inaccessible = 992
        SQLDMODBStat_Loading = &H20
        SQLDMODBStat_Normal = 0
        SQLDMODBStat_Offline = &H200
        SQLDMODBStat_Recovering = 192
        SQLDMODBStat_Standby = &H400
        SQLDMODBStat_Suspect = &H100
    End Enum

    ''' <summary>
    ''' Keeping -1 separate from 0 distinguishes NotChecked from Unknown.
    ''' </summary>
    Public Enum SQLServerArchitecture_Enum
        Architecture_NotChecked = -1
        Architecture_Unknown = 0
        Architecture_32Bit = 1
        Architecture_64Bit = 2


    End Enum

    Public Enum SQLServerEdition_Enum
        Edition_NotChecked = -1
        Edition_Unknown = 0
        Edition_Standard = 1
        Edition_Personal = 2
        Edition_Enterprise = 3
        Edition_Developer = 4
        Edition_MSDE = 5
        Edition_CE = 6
        Edition_Beta = 7
        Edition_WorkGroup = 8
        Edition_Express = 9
        Edition_Web = 10
        Edition_Community = 11
        Edition_Azure = 20
    End Enum
    Public Enum SQLServerServicePack_Enum
        ServicePack_NotChecked = -1
        ServicePack_RTM = 0
        ServicePack_SP1 = 1
        ServicePack_SP2 = 2
        ServicePack_SP3 = 3
        ServicePack_SP4 = 4
        ServicePack_SP5 = 5
        ''' <summary>
        ''' Unknown is 11, above every listed service pack number.
        ''' </summary>
        ServicePack_Unknown = 11
    End Enum

    Public Enum SQLServerVersion_Enum
        Version_SQL_Server_NotChecked = -1
        Version_SQL_Server_Unknown = 0
        Version_SQL_Server_6_5 = 6
        Version_SQL_Server_7 = 7
        Version_SQL_Server_2000 = 8
        Version_SQL_Server_2005 = 9
        ''' <summary>
        ''' 2008 and 2008_R2 share the value 10, so they cannot be told apart once stored.
        ''' </summary>
        Version_SQL_Server_2008 = 10
        Version_SQL_Server_2008_R2 = 10
        Version_SQL_Server_2012 = 11

        ''' <summary>
        ''' Each engine has its own value range: MySQL 30–99, PostgreSQL 200–210, Oracle 300–312.
        ''' </summary>
        Version_MYSQL_3 = 30
        Version_MYSQL_4 = 40
        Version_MYSQL_5 = 50
        Version_MYSQL_5_1 = 51
        Version_MYSQL_6 = 60
        Version_MYSQL_7 = 70
        Version_MYSQL_Unknown = 99

        Version_PostgreSQL_7 = 207
        Version_PostgreSQL_8 = 208
        Version_PostgreSQL_9 = 209
        Version_PostgreSQL_10 = 210
        Version_PostgreSQL_Unknown = 200


        Version_Oracle_Unknown = 300
        Version_Oracle_8g = 308
        Version_Oracle_9g = 309
        Version_Oracle_10g = 310
        Version_Oracle_11g = 311
        Version_Oracle_12g = 312

    End Enum

    Public Structure StructObjectSearchParameters

        Public SearchString As String
        ''' <summary>
        ''' ObjectType is a Long, so it can hold a combination of EnumDatabaseObjectInternalType
        ''' flags.
        ''' </summary>
        Public ObjectType As Long
        Public SearchWildCardSwitch As EnumSearchWildCardSwitch
        ''' <summary>
        ''' The list is a reference type, so copies of this structure share one list.
        ''' </summary>
        Public ListOfDatabases As List(Of String)

    End Structure


    Public Structure StructSQLDataType
        Dim DataType As String
        Dim DataLength As Integer
    End Structure
    Private Structure _StructBulkCopyInfo
        Dim RowsCopied As Long
        Dim TotalRows As Long
    End Structure

End Class
End Namespace
