Option Strict On
Option Explicit On


Namespace GalteZa
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0")>  _
Friend NotInheritable Class SQLLibConfig
    Inherits Global.System.Configuration.ApplicationSettingsBase
    
    Private Shared defaultInstance As SQLLibConfig = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New SQLLibConfig()),SQLLibConfig)
    
    Public Shared ReadOnly Property [Default]() As SQLLibConfig
        Get
            Return defaultInstance
        End Get
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Driver={SQL Server}" & vbCrLf & ";Server={ServerName}" & vbCrLf & ";Database={DatabaseName}" & vbCrLf & ";Uid={Username}" & vbCrLf & ";Pwd={Password};{Protocol}")>  _
    Public ReadOnly Property SQLConnString_ODBC() As String
        Get
            Return CType(Me("SQLConnString_ODBC"),String)
        End Get
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Provider=SQLOLEDB" & vbCrLf & ";Data Source={ServerName}" & vbCrLf & ";Initial Catalog={DatabaseName}" & vbCrLf & ";User ID={Username}" & vbCrLf & ";Password={Password};Persist Security Info=True" & vbCrLf & ";{Protocol}")>  _
    Public ReadOnly Property SQLConnString_OLEDB_SQLAuthentication() As String
        Get
            Return CType(Me("SQLConnString_OLEDB_SQLAuthentication"),String)
        End Get
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Provider=SQLOLEDB.1" & vbCrLf & ";Data Source={ServerName}" & vbCrLf & ";Initial Catalog={DatabaseName}" & vbCrLf & ";User ID={Username}" & vbCrLf & ";Password={Password};Persist Security Info=True" & vbCrLf & ";{Protocol}")>  _
    Public ReadOnly Property SQLConnString_OLEDB_1() As String
        Get
            Return CType(Me("SQLConnString_OLEDB_1"),String)
        End Get
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Provider=SQLNCLI" & vbCrLf & ";Server={ServerName}" & vbCrLf & ";Database={DatabaseName}" & vbCrLf & ";UID={Username}" & vbCrLf & ";PWD={Password};{Protocol}")>  _
    Public ReadOnly Property SQLConnString_OLEDB_2005_SQLAuthentication() As String
        Get
            Return CType(Me("SQLConnString_OLEDB_2005_SQLAuthentication"),String)
        End Get
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Data Source={ServerName};Initial Catalog={DatabaseName};User Id={Username};Password" & _ 
        "={Password};{Protocol};{Mars};{Timeout};{Encrypt}")>  _
    Public ReadOnly Property SQLConnString_DotNet_SQLAuthentication() As String
        Get
            Return CType(Me("SQLConnString_DotNet_SQLAuthentication"),String)
        End Get
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Data Source={ServerName};Initial Catalog={DatabaseName};Trusted_Connection=True;{P" & _ 
        "rotocol};{Mars};{Timeout};{Encrypt}" & vbCrLf)>  _
    Public ReadOnly Property SQLConnString_DotNet_TrustedAuthentication() As String
        Get
            Return CType(Me("SQLConnString_DotNet_TrustedAuthentication"),String)
        End Get
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Provider=Microsoft.Jet.OLEDB.4.0;;" & vbCrLf & "Data Source={DatabaseName};" & vbCrLf & "Password={Password};" & vbCrLf & "Jet OLEDB:Database Password={Password};" & vbCrLf & "Mode=Share Deny None")>  _
    Public ReadOnly Property AccessConnString_OleDb() As String
        Get
            Return CType(Me("AccessConnString_OleDb"),String)
        End Get
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Driver={Microsoft Access Driver (*.mdb)};" & vbCrLf & "Dbq={DatabaseName};")>  _
    Public ReadOnly Property AccessConnString_Odbc() As String
        Get
            Return CType(Me("AccessConnString_Odbc"),String)
        End Get
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Server={ServerName};Database={DatabaseName};Uid={Username};Pwd={Password};")>  _
    Public ReadOnly Property SQLConnString_MySQL_Connector() As String
        Get
            Return CType(Me("SQLConnString_MySQL_Connector"),String)
        End Get
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("SELECT name AS DBName FROM master..sysdatabases")>  _
    Public Property sql_GetDataBases_SQLServer() As String
        Get
            Return CType(Me("sql_GetDataBases_SQLServer"),String)
        End Get
        Set
            Me("sql_GetDataBases_SQLServer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("SHOW DATABASES;")>  _
    Public Property sql_GetDatabases_MySQL() As String
        Get
            Return CType(Me("sql_GetDatabases_MySQL"),String)
        End Get
        Set
            Me("sql_GetDatabases_MySQL") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Driver={MySQL ODBC 5.1 Driver};Server={ServerName};Database={DatabaseName};User={Us" & _ 
        "ername}; Password={Password};Option=3;")>  _
    Public Property SQLConnString_MySQL_Provider() As String
        Get
            Return CType(Me("SQLConnString_MySQL_Provider"),String)
        End Get
        Set
            Me("SQLConnString_MySQL_Provider") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("SELECT SERVERPROPERTY('productversion') AS SQLVersion, SERVERPROPERTY ('productlevel') AS" & _ 
        " SQLServicePack, SERVERPROPERTY ('edition') AS SQLEdition")>  _
    Public Property sql_GetVersion_SQLServer() As String
        Get
            Return CType(Me("sql_GetVersion_SQLServer"),String)
        End Get
        Set
            Me("sql_GetVersion_SQLServer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Provider=MSOLAP;Data Source={ServerName};Initial Catalog={DatabaseName};User Id={User" & _ 
        "name};Password={Password};")>  _
    Public Property SQLConnString_OLAP_OLEDB() As String
        Get
            Return CType(Me("SQLConnString_OLAP_OLEDB"),String)
        End Get
        Set
            Me("SQLConnString_OLAP_OLEDB") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("select REPLACE(sc.name + '.' + st.name ,'dbo.','') as name" & vbCrLf & "from sys.tables st " & vbCrLf & "LEFT JOIN sys.schemas sc ON st.schema_id=sc.schema_id" & vbCrLf & "order by st.name" & vbCrLf)>  _
    Public Property sql_ListTables_Simple_SQLServer() As String
        Get
            Return CType(Me("sql_ListTables_Simple_SQLServer"),String)
        End Get
        Set
            Me("sql_ListTables_Simple_SQLServer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("select * from sys.objects WHERE type_desc={object_type}")>  _
    Public Property sql_ListObjects_SQLServer() As String
        Get
            Return CType(Me("sql_ListObjects_SQLServer"),String)
        End Get
        Set
            Me("sql_ListObjects_SQLServer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("SELECT @@VERSION")>  _
    Public Property sql_GetVersion_MySQL() As String
        Get
            Return CType(Me("sql_GetVersion_MySQL"),String)
        End Get
        Set
            Me("sql_GetVersion_MySQL") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("SELECT ISNULL(object_id('{object_name}'),0)")>  _
    Public Property sql_objectExists_SQLServer() As String
        Get
            Return CType(Me("sql_objectExists_SQLServer"),String)
        End Get
        Set
            Me("sql_objectExists_SQLServer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("SELECT COUNT(1) FROM information_schema.`TABLES` WHERE table_schema = '{database}' AND" & _ 
        " table_name = '{object_name}';")>  _
    Public Property sql_objectExists_MySQL() As String
        Get
            Return CType(Me("sql_objectExists_MySQL"),String)
        End Get
        Set
            Me("sql_objectExists_MySQL") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("SHOW TABLES;")>  _
    Public Property sql_ListTables_Simple_MySQL() As String
        Get
            Return CType(Me("sql_ListTables_Simple_MySQL"),String)
        End Get
        Set
            Me("sql_ListTables_Simple_MySQL") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("SELECT * FROM information_schema.`TABLES` WHERE table_schema = '{database}'")>  _
    Public Property sql_ListTables_Full_MySQL() As String
        Get
            Return CType(Me("sql_ListTables_Full_MySQL"),String)
        End Get
        Set
            Me("sql_ListTables_Full_MySQL") = value
        End Set
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Provider=SQLNCLI10" & vbCrLf & ";Server={ServerName}" & vbCrLf & ";Database={DatabaseName}" & vbCrLf & ";UID={Username}" & vbCrLf & ";PWD={Password};{Protocol}")>  _
    Public ReadOnly Property SQLConnString_OLEDB_2008_SQLAuthentication() As String
        Get
            Return CType(Me("SQLConnString_OLEDB_2008_SQLAuthentication"),String)
        End Get
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "SELECT '{db_name}' AS DatabaseName, " & vbCrLf &
        "CAST(so.name AS VARCHAR(500)) COLLATE Latin1_General_CI_AI AS [name], " & vbCrLf &
        "CAST(ss.name AS VARCHAR(500)) COLLATE Latin1_General_CI_AI AS [Schema], " & vbCrLf &
        "so.type_desc, create_date, modify_date" & vbCrLf &
        vbTab & "FROM {db_name}.sys.objects so" & vbTab & vbCrLf &
        vbTab & "INNER JOIN {db_name}.sys.schemas ss ON ss.[schema_id] = so.[schema_id]" & vbCrLf &
        vbTab & "LEFT JOIN {db_name}.sys.sql_modules sm ON so.object_id=sm.object_id" & vbCrLf &
        vbTab & "WHERE " & vbCrLf &
        vbTab & vbTab & "{object_type_filter}" & vbCrLf &
        vbTab & "AND" & vbCrLf &
        vbTab & "(" & vbCrLf &
        vbTab & vbTab & "so.name like '{search_string}'" & vbCrLf &
        vbTab & "OR" & vbCrLf &
        vbTab & vbTab & "1=0" & vbCrLf &
        vbTab & ")" & vbCrLf &
        vbTab & "-- sm.definition LIKE '{search_string}'" & vbCrLf &
        vbTab & vbTab & vbCrLf)>  _
    Public ReadOnly Property sql_SearchString_Template_Basic_SQLServer() As String
        Get
            Return CType(Me("sql_SearchString_Template_Basic_SQLServer"),String)
        End Get
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "-- Using same output fields as SQL Server (for now..)" & vbCrLf &
        "(SELECT " & vbCrLf &
        vbTab & " '{db_name}' AS DatabaseName," & vbCrLf &
        vbTab & "TABLE_NAME AS `Name`" & vbCrLf &
        vbTab & ",TABLE_TYPE AS `type_desc`" & vbCrLf &
        vbTab & ",CREATE_TIME AS `create_date`" & vbCrLf &
        vbTab & ",UPDATE_TIME AS `modify_date`" & vbCrLf &
        " FROM `information_schema`.tables  " & vbCrLf &
        " WHERE TABLE_SCHEMA = '{db_name}'" & vbCrLf &
        " AND TABLE_NAME like '{search_string}')  " & vbCrLf &
        " UNION" & vbCrLf &
        "  (SELECT  " & vbCrLf &
        vbTab & " '{db_name}' AS DatabaseName," & vbCrLf &
        "   ROUTINE_NAME AS `Name`" & vbCrLf &
        vbTab & ",ROUTINE_TYPE AS `type_desc`" & vbCrLf &
        "  " & vbTab & ",CREATED AS `create_date`" & vbCrLf &
        "   ,LAST_ALTERED AS `modify_date`" & vbCrLf &
        "  FROM `information_schema`.ROUTINES " & vbCrLf &
        "  WHERE ROUTINE_SCHEMA = '{db_name}'  " & vbCrLf &
        "  AND ROUTINE_NAME like '{search_string}')  " & vbCrLf &
        "  ORDER BY `Name`;")>  _
    Public Property sql_SearchString_Template_Basic_MySQL() As String
        Get
            Return CType(Me("sql_SearchString_Template_Basic_MySQL"),String)
        End Get
        Set
            Me("sql_SearchString_Template_Basic_MySQL") = value
        End Set
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("SELECT '{db_name}' AS [Database], AVG(CAST(CHECKSUM(name) AS BIGINT)) AS ObjectChecksum " & _ 
        "FROM {db_name}.sys.objects (NOLOCK)")>  _
    Public ReadOnly Property sql_ObjectsChecksum_SqlServer() As String
        Get
            Return CType(Me("sql_ObjectsChecksum_SqlServer"),String)
        End Get
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "----- 2005 Version" & vbCrLf &
        "WITH A AS (" & vbCrLf &
        "SELECT" & vbCrLf &
        vbTab & "MIN(os.physical_memory_in_bytes/1024/1024) AS OS_physical_memory_in_mb" & vbCrLf &
        vbTab & ",MIN(mem.OS_free_physical_memory_in_mb) AS OS_free_physical_memory_in_mb" & vbCrLf &
        vbTab & ",MIN(mem.OS_free_physical_memory_in_PR) AS OS_free_physical_memory_in_PR" & vbCrLf &
        vbTab & ",CASE  -- If ""no limit"" (2147483647) - set value to machine's total memory" & vbCrLf &
        vbTab & vbTab & "WHEN MIN(config.SQL_Server_maximum)=2147483647 THEN MIN(os.physical_memory_in_bytes/1024/1024) " & vbCrLf &
        vbTab & vbTab & "ELSE CAST(MIN(config.SQL_Server_maximum) AS BIGINT) " & vbCrLf &
        vbTab & vbTab & "END AS SQL_Maximum_memory_mb" & vbCrLf &
        vbTab & ",CASE " & vbCrLf &
        vbTab & vbTab & "WHEN SUM(virtual_memory_committed_kb)/1024<=MIN(config.SQL_Server_maximum) THEN SUM(virtual_memory_committed_kb)/1024 " & vbCrLf &
        vbTab & vbTab & "ELSE CAST(MIN(config.SQL_Server_maximum) AS BIGINT)" & vbCrLf &
        vbTab & "END AS SQL_Total_committed_mb" & vbCrLf &
        vbTab & "-- ^^ Using a trick to make sure the commited value is not higher than the max-config value. This happens sometimes with a small difference" & vbCrLf &
        vbTab & "-- ^^ We want to keep it the same for the % calc below" & vbCrLf &
        vbCrLf &
        "FROM" & vbCrLf &
        vbTab & "sys.dm_os_memory_clerks" & vbCrLf &
        "CROSS JOIN sys.dm_os_sys_info os" & vbCrLf &
        "CROSS JOIN (" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "cfg.value_in_use AS SQL_Server_maximum" & vbCrLf &
        vbTab & vbTab & vbTab & "FROM" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "sys.configurations AS cfg" & vbCrLf &
        vbTab & vbTab & vbTab & "WHERE" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "[Name]='max server memory (MB)'" & vbCrLf &
        vbTab & ") AS config" & vbCrLf &
        "CROSS JOIN" & vbCrLf &
        vbTab & "(" & vbCrLf &
        vbTab & "SELECT CAST(-1 AS BIGINT) AS OS_free_physical_memory_in_mb, CAST(-1 AS BIGINT) AS OS_free_physical_memory_in_PR " & vbCrLf &
        vbTab & vbCrLf &
        vbTab & ") AS mem" & vbCrLf &
        ") " & vbCrLf &
        "SELECT " & vbCrLf &
        vbTab & "A.OS_physical_memory_in_mb " & vbCrLf &
        vbTab & ",A.OS_free_physical_memory_in_mb" & vbCrLf &
        vbTab & ",A.OS_free_physical_memory_in_PR" & vbCrLf &
        vbTab & ",A.SQL_Maximum_memory_mb" & vbCrLf &
        vbTab & ",A.SQL_Total_committed_mb" & vbCrLf &
        vbTab & ",(A.SQL_Total_committed_mb*100)/A.SQL_Maximum_memory_mb AS SQL_Memory_commited_PR" & vbCrLf &
        vbTab & ",(A.SQL_Maximum_memory_mb*100)/A.OS_physical_memory_in_mb AS OS_SQL_Memory_ratio_PR" & vbCrLf &
        vbTab & "FROM A;" & vbCrLf &
        vbCrLf)>  _
    Public Property sql_memoryinfo_SQLServer_2005() As String
        Get
            Return CType(Me("sql_memoryinfo_SQLServer_2005"),String)
        End Get
        Set
            Me("sql_memoryinfo_SQLServer_2005") = value
        End Set
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("SELECT MIN(row_count) AS row_count from sys.dm_db_partition_stats WHERE [object_id] =" & _ 
        " object_id('{object_name}')")>  _
    Public ReadOnly Property sql_rowcount_table_quick_SQLServer() As String
        Get
            Return CType(Me("sql_rowcount_table_quick_SQLServer"),String)
        End Get
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("SELECT COUNT(1) AS row_count FROM {object_name}")>  _
    Public ReadOnly Property sql_rowcount_table_regular_SQLServer() As String
        Get
            Return CType(Me("sql_rowcount_table_regular_SQLServer"),String)
        End Get
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("SELECT COUNT(1) AS row_count FROM ({object_name}) A")>  _
    Public ReadOnly Property sql_rowcount_tablequery_SQLServer() As String
        Get
            Return CType(Me("sql_rowcount_tablequery_SQLServer"),String)
        End Get
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "----- 2008+ Version" & vbCrLf &
        "WITH A AS (" & vbCrLf &
        "SELECT" & vbCrLf &
        vbTab & "MIN(os.physical_memory_in_bytes/1024/1024) AS OS_physical_memory_in_mb" & vbCrLf &
        vbTab & ",MIN(mem.OS_free_physical_memory_in_mb) AS OS_free_physical_memory_in_mb" & vbCrLf &
        vbTab & ",MIN(mem.OS_free_physical_memory_in_PR) AS OS_free_physical_memory_in_PR" & vbCrLf &
        vbTab & ",CASE  -- If ""no limit"" (2147483647) - set value to machine's total memory" & vbCrLf &
        vbTab & vbTab & "WHEN MIN(config.SQL_Server_maximum)=2147483647 THEN MIN(os.physical_memory_in_bytes/1024/1024) " & vbCrLf &
        vbTab & vbTab & "ELSE CAST(MIN(config.SQL_Server_maximum) AS BIGINT) " & vbCrLf &
        vbTab & vbTab & "END AS SQL_Maximum_memory_mb" & vbCrLf &
        vbTab & ",CASE " & vbCrLf &
        vbTab & vbTab & "WHEN SUM(virtual_memory_committed_kb)/1024<=MIN(config.SQL_Server_maximum) THEN SUM(virtual_memory_committed_kb)/1024 " & vbCrLf &
        vbTab & vbTab & "ELSE CAST(MIN(config.SQL_Server_maximum) AS BIGINT)" & vbCrLf &
        vbTab & "END AS SQL_Total_committed_mb" & vbCrLf &
        vbTab & "-- ^^ Using a trick to make sure the commited value is not higher than the max-config value. This happens sometimes with a small difference" & vbCrLf &
        vbTab & "-- ^^ We want to keep it the same for the % calc below" & vbCrLf &
        vbCrLf &
        "FROM" & vbCrLf &
        vbTab & "sys.dm_os_memory_clerks" & vbCrLf &
        "CROSS JOIN sys.dm_os_sys_info os" & vbCrLf &
        "CROSS JOIN (" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "cfg.value_in_use AS SQL_Server_maximum" & vbCrLf &
        vbTab & vbTab & vbTab & "FROM" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "sys.configurations AS cfg" & vbCrLf &
        vbTab & vbTab & vbTab & "WHERE" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "[Name]='max server memory (MB)'" & vbCrLf &
        vbTab & ") AS config" & vbCrLf &
        "CROSS JOIN" & vbCrLf &
        vbTab & "(" & vbCrLf &
        vbTab & "SELECT mem.available_physical_memory_kb/1024 AS OS_free_physical_memory_in_mb, (mem.available_physical_memory_kb*100/mem.total_physical_memory_kb) AS OS_free_physical_memory_in_PR " & vbCrLf &
        vbTab & "FROM sys.dm_os_sys_memory mem" & vbCrLf &
        vbTab & ") AS mem" & vbCrLf &
        ") " & vbCrLf &
        "SELECT " & vbCrLf &
        vbTab & "A.OS_physical_memory_in_mb " & vbCrLf &
        vbTab & ",A.OS_free_physical_memory_in_mb" & vbCrLf &
        vbTab & ",A.OS_free_physical_memory_in_PR" & vbCrLf &
        vbTab & ",A.SQL_Maximum_memory_mb" & vbCrLf &
        vbTab & ",A.SQL_Total_committed_mb" & vbCrLf &
        vbTab & ",(A.SQL_Total_committed_mb*100)/A.SQL_Maximum_memory_mb AS SQL_Memory_commited_PR" & vbCrLf &
        vbTab & ",(A.SQL_Maximum_memory_mb*100)/A.OS_physical_memory_in_mb AS OS_SQL_Memory_ratio_PR" & vbCrLf &
        vbTab & "FROM A;")>  _
    Public Property sql_memoryinfo_SQLServer_2008() As String
        Get
            Return CType(Me("sql_memoryinfo_SQLServer_2008"),String)
        End Get
        Set
            Me("sql_memoryinfo_SQLServer_2008") = value
        End Set
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Provider=SQLOLEDB" & vbCrLf & ";Data Source={ServerName}" & vbCrLf & ";Initial Catalog={DatabaseName}" & vbCrLf & ";Integrated Security=SSPI" & vbCrLf & ";Persist Security Info=True" & vbCrLf & ";{Protocol}")>  _
    Public ReadOnly Property SQLConnString_OLEDB_TrustedAuthentication() As String
        Get
            Return CType(Me("SQLConnString_OLEDB_TrustedAuthentication"),String)
        End Get
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Provider=SQLNCLI10" & vbCrLf & ";Server={ServerName}" & vbCrLf & ";Database={DatabaseName}" & vbCrLf & ";integrated Security=SSPI" & vbCrLf & ";{Protocol}" & vbCrLf)>  _
    Public ReadOnly Property SQLConnString_OLEDB_2008_TrustedAuthentication() As String
        Get
            Return CType(Me("SQLConnString_OLEDB_2008_TrustedAuthentication"),String)
        End Get
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Provider=SQLNCLI" & vbCrLf & ";Server={ServerName}" & vbCrLf & ";Database={DatabaseName}" & vbCrLf & ";integrated Security=SSPI" & vbCrLf & ";{Protocol}" & vbCrLf)>  _
    Public ReadOnly Property SQLConnString_OLEDB_2005_TrustedAuthentication() As String
        Get
            Return CType(Me("SQLConnString_OLEDB_2005_TrustedAuthentication"),String)
        End Get
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("SELECT a.*" & vbCrLf & "FROM OPENROWSET('{Provider}', '{ConnectionString}'," & vbCrLf & "     'SELECT 1 AS OK " & vbCrLf & "      ') AS a;")>  _
    Public Property sql_openrowset_test() As String
        Get
            Return CType(Me("sql_openrowset_test"),String)
        End Get
        Set
            Me("sql_openrowset_test") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "declare @c1 INT, @c2 INT, @d1 DATETIME, @d2 DATETIME, @ms INT" & vbCrLf &
        "begin        " & vbCrLf &
        vbTab & vbCrLf &
        vbTab & "SELECT @c1 = @@CPU_BUSY, @d1 = GETDATE()" & vbCrLf &
        vbTab & "WAITFOR DELAY '0:00:01.000'" & vbCrLf &
        vbTab & "SELECT @c2 = @@CPU_BUSY, @d2 = GETDATE()" & vbCrLf &
        vbTab & "SELECT @ms = DATEDIFF(ms,@d1, @d2)" & vbCrLf &
        vbTab & "SELECT ROUND((@c2-@c1)*(1000/CAST(@ms AS FLOAT)),2) AS [cpu]" & vbCrLf &
        "end" & vbTab & " ")>  _
    Public Property sql_cpu_SQLServer() As String
        Get
            Return CType(Me("sql_cpu_SQLServer"),String)
        End Get
        Set
            Me("sql_cpu_SQLServer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "/*" & vbCrLf &
        "This script provides helpful information on table rows/size for selected database" & vbCrLf &
        "Modified on 7/2/2010 by Sam" & vbCrLf &
        "Modified on 2/6/2010 by Sam - merged with table_rank" & vbCrLf &
        "Modified on 1/8/2011 by Sam - Added last_update, better date for Excel compatibility" & vbCrLf &
        "Fixed avg size per row on 25/05/2010 by Sam" & vbCrLf &
        "Modified on 8/1/2012 by Sam - Added table size out of total DB size (using 2 derived q's)" & vbCrLf &
        "Modified on 9/1/2012 by Sam - Supporting schema names (well, about 80%)" & vbCrLf &
        "10/01/2012, Sam, Fixed div/0 error in some cases... Pushed into sqlLib" & vbCrLf &
        vbCrLf &
        "Note regarding (missing) filegroups" & vbCrLf &
        "Table may belong to multiple filegroups, and since we want to display 1 line per table, filegroup may be misleading" & vbCrLf &
        "*/" & vbCrLf &
        "DECLARE @t Table ( tableName varchar(2000)," & vbCrLf &
        "    numberofRows varchar(100)," & vbCrLf &
        "    reservedSize varchar(50), -- TOTAL" & vbCrLf &
        "    dataSize varchar(50), -- 1" & vbCrLf &
        "    indexSize varchar(50), -- 2" & vbCrLf &
        "    unusedSize varchar(50), -- 3 : 1+2+3 = TOTAL" & vbCrLf &
        "    create_date SMALLDATETIME," & vbCrLf &
        "    modify_date SMALLDATETIME" & vbCrLf &
        ")" & vbCrLf &
        vbCrLf &
        vbTab & "-- Note: special (i mean, VERY special) table names may cause problem. can be recreated on my local Sandbox database." & vbCrLf &
        vbTab & "INSERT INTO @t (tableName,numberofRows,reservedSize,dataSize,indexSize,unusedSize) " & vbCrLf &
        vbTab & "-- EXEC sp_MSforeachtable @command1=""EXEC sp_spaceused  (SELECT QUOTENAME(?,''''))"";" & vbCrLf &
        vbTab & "-- EXEC sp_MSforeachtable @command1=""EXEC sp_spaceused  (SELECT QUOTENAME('?'))"";" & vbCrLf &
        vbTab & "EXEC sp_MSforeachtable @command1=""EXEC sp_spaceused '?'"";" & vbCrLf &
        vbTab & vbCrLf &
        vbTab & "--select quotename('[,-./0123456789:;<=>?@ABCDEFGHIJKLMNOPQRSTUVWXYZ[\]]^_`abcdefghijklmn]')" & vbCrLf &
        vbCrLf &
        vbTab & vbCrLf &
        vbTab & "UPDATE @t SET create_date=st.create_date, modify_date=st.modify_date " & vbCrLf &
        vbTab & "FROM @t t" & vbCrLf &
        vbTab & "INNER JOIN sys.tables st ON t.tablename=st.name;" & vbCrLf &
        vbTab & vbCrLf &
        vbTab & "-- Temporary workaround to support schemas:" & vbCrLf &
        vbTab & "-- sp_spaceused does not support schemas, which means it cannot be used" & vbCrLf &
        vbTab & "-- for now, I will keep using it but will update the schema." & vbCrLf &
        vbTab & "-- If a table appears in more than one schema, name will appear [n] times with the same size data" & vbCrLf &
        vbTab & "-- Sam, Jan 2012" & vbCrLf &
        vbCrLf &
        "/*Combined with Rank*/" & vbCrLf &
        vbTab & "DECLARE @tRank TABLE (table_name VARCHAR(1000), last_update SMALLDATETIME, table_rank_read BIGINT, table_rank_write BIGINT, table_rank_overall BIGINT);" & vbCrLf &
        vbTab & "WITH AllDates AS" & vbCrLf &
        vbTab & "(" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & vbTab & "object_name(object_id) AS table_name," & vbCrLf &
        vbTab & vbTab & vbTab & "last_user_seek AS gen_date" & vbCrLf &
        vbTab & vbTab & vbTab & "from sys.dm_db_index_usage_stats" & vbCrLf &
        vbTab & vbTab & vbTab & "WHERE database_id=db_id() AND object_id>100 AND OBJECTPROPERTY(object_id,'ISTABLE')=1" & vbCrLf &
        vbTab & vbTab & "UNION" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & vbTab & "object_name(object_id) AS table_name," & vbCrLf &
        vbTab & vbTab & vbTab & "last_user_scan AS gen_date" & vbCrLf &
        vbTab & vbTab & vbTab & "from sys.dm_db_index_usage_stats" & vbCrLf &
        vbTab & vbTab & vbTab & "WHERE database_id=db_id() AND object_id>100 AND OBJECTPROPERTY(object_id,'ISTABLE')=1" & vbCrLf &
        vbTab & vbTab & vbTab & vbCrLf &
        vbTab & vbTab & "UNION" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & vbTab & "object_name(object_id) AS table_name," & vbCrLf &
        vbTab & vbTab & vbTab & "last_user_lookup AS gen_date" & vbCrLf &
        vbTab & vbTab & vbTab & "from sys.dm_db_index_usage_stats" & vbCrLf &
        vbTab & vbTab & vbTab & "WHERE database_id=db_id() AND object_id>100 AND OBJECTPROPERTY(object_id,'ISTABLE')=1" & vbCrLf &
        vbTab & vbTab & "UNION" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT name as table_name, ISNULL(modify_date,create_date) AS gen_date" & vbCrLf &
        vbTab & vbTab & vbTab & "FROM sys.tables" & vbCrLf &
        vbTab & ")" & vbCrLf &
        vbTab & "INSERT @tRank(table_name,last_update, table_rank_read,table_rank_write,table_rank_overall)" & vbCrLf &
        vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & "a.table_name, " & vbCrLf &
        vbTab & vbTab & "MAX(gen_date) AS last_updated," & vbCrLf &
        vbTab & vbTab & "ISNULL(DATEDIFF(second,MAX(gen_date),GETDATE()),999999999) AS [table_rank_read] -- LOWER IS BETTER!" & vbCrLf &
        vbTab & vbTab & ",ISNULL(DATEDIFF(second,MAX(b.last_user_update),GETDATE()),999999999) AS [table_rank_write]" & vbCrLf &
        vbTab & vbTab & ",CASE " & vbCrLf &
        vbTab & vbTab & vbTab & "WHEN ISNULL(DATEDIFF(second,MAX(gen_date),GETDATE()),999999999)<ISNULL(DATEDIFF(second,MAX(b.last_user_update),GETDATE()),999999999) THEN ISNULL(DATEDIFF(second,MAX(gen_date),GETDATE()),999999999) ELSE ISNULL(DATEDIFF(second,MAX(b.last_user_update),GETDATE()),999999999) " & vbCrLf &
        vbTab & vbTab & "END AS table_rank_total--overall" & vbCrLf &
        vbTab & "FROM" & vbCrLf &
        vbTab & vbTab & "AllDates A" & vbCrLf &
        vbTab & "LEFT JOIN" & vbCrLf &
        vbTab & vbTab & "(" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & vbTab & "object_name(object_id) AS table_name," & vbCrLf &
        vbTab & vbTab & vbTab & "ISNULL(last_user_update, last_system_update) AS last_user_update --> including system updates as writes as well" & vbCrLf &
        vbTab & vbTab & vbTab & "FROM sys.dm_db_index_usage_stats" & vbCrLf &
        vbTab & vbTab & vbTab & "WHERE database_id=db_id() AND object_id>100 AND OBJECTPROPERTY(object_id,'ISTABLE')=1" & vbTab & vbTab & vbCrLf &
        vbTab & vbTab & ") b ON a.table_name=b.table_name --> Last user update (for rank_write_" & vbCrLf &
        vbTab & "GROUP BY a.table_name;" & vbCrLf &
        vbTab & vbCrLf &
        vbTab & vbCrLf &
        "WITH A AS" & vbCrLf &
        "(" & vbTab & vbTab & vbCrLf &
        vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & "tableName" & vbCrLf &
        vbTab & vbTab & ",numberOfRows" & vbCrLf &
        vbTab & vbTab & ",CAST(RTRIM(LTRIM(REPLACE(reservedSize,'KB',''))) AS BIGINT) AS Total_size_in_k" & vbCrLf &
        vbTab & vbTab & ",CAST(RTRIM(LTRIM(REPLACE(reservedSize,'KB',''))) AS BIGINT)/1024/1024 AS Total_size_in_GB" & vbCrLf &
        vbTab & vbTab & ",CAST(RTRIM(LTRIM(REPLACE(indexSize,'KB',''))) AS BIGINT) AS indexSize_in_k " & vbCrLf &
        vbTab & vbTab & "--,CAST(RTRIM(LTRIM(REPLACE(reservedSize,'KB',''))) AS BIGINT) + CAST(RTRIM(LTRIM(REPLACE(indexSize,'KB',''))) AS BIGINT) AS total_size_in_k " & vbCrLf &
        vbTab & vbTab & ",CAST(RTRIM(LTRIM(REPLACE(dataSize,'KB',''))) AS BIGINT) AS data_size_in_k " & vbCrLf &
        vbTab & vbTab & ",CAST(RTRIM(LTRIM(REPLACE(unusedSize,'KB',''))) AS BIGINT) AS unused_size_in_k " & vbCrLf &
        vbTab & vbTab & ",CASE WHEN CAST(numberOfRows AS INT)>0 THEN" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "CAST (" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & "(CAST(RTRIM(LTRIM(REPLACE(dataSize,'KB',''))) AS FLOAT) + CAST(RTRIM(LTRIM(REPLACE(indexSize,'KB',''))) AS FLOAT))  / CAST(numberOfRows AS FLOAT)" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "AS NUMERIC(19,2))" & vbCrLf &
        vbTab & vbTab & vbTab & "ELSE" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "0" & vbCrLf &
        vbTab & vbTab & vbTab & "END" & vbCrLf &
        vbTab & vbTab & vbTab & "AS size_per_row_in_k" & vbCrLf &
        vbTab & vbTab & ",CASE WHEN CAST(RTRIM(LTRIM(REPLACE(dataSize,'KB',''))) AS BIGINT)>0 THEN" & vbTab & vbCrLf &
        vbTab & vbTab & vbTab & "CAST(RTRIM(LTRIM(REPLACE(indexSize,'KB',''))) AS BIGINT) * 100 / (CAST(RTRIM(LTRIM(REPLACE(dataSize,'KB',''))) AS BIGINT))-- + CAST(RTRIM(LTRIM(REPLACE(indexSize,'KB',''))) AS BIGINT))" & vbCrLf &
        vbTab & vbTab & vbTab & "ELSE" & vbCrLf &
        vbTab & vbTab & vbTab & "0" & vbCrLf &
        vbTab & vbTab & "END AS index_outof_data_ratio_percent -- how much % index is out of the data" & vbCrLf &
        vbTab & vbTab & ",create_date" & vbCrLf &
        vbTab & vbTab & ",modify_date" & vbCrLf &
        vbTab & vbTab & ",last_update" & vbCrLf &
        vbTab & vbTab & ",tr.table_rank_read" & vbCrLf &
        vbTab & vbTab & ",tr.table_rank_write" & vbCrLf &
        vbTab & vbTab & ",tr.table_rank_overall AS table_rank_total --> for BC" & vbCrLf &
        vbTab & vbTab & "FROM @t t" & vbCrLf &
        vbTab & vbTab & "INNER JOIN @tRank tr ON t.tableName=tr.table_name" & vbCrLf &
        "), B AS" & vbCrLf &
        vbTab & "(" & vbCrLf &
        vbTab & vbTab & "SELECT SUM(Total_size_in_k) AS Total_table_size_K FROM A" & vbCrLf &
        vbTab & ")" & vbCrLf &
        vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & "--A.tableName," & vbCrLf &
        vbTab & vbTab & "REPLACE(sc.name + '.','dbo.','') + A.tableName AS tableName, --> quick workaround to avoid writing dbo.*" & vbCrLf &
        vbTab & vbTab & "A.numberOfRows," & vbCrLf &
        vbTab & vbTab & "A.Total_size_in_k," & vbCrLf &
        vbTab & vbTab & "A.Total_size_in_GB," & vbCrLf &
        vbTab & vbTab & "A.Total_size_in_k*100.0/CASE WHEN B.Total_table_size_K>0 THEN B.Total_table_size_K ELSE 1 END AS 'PR_Size_outOf_Total_Space'," & vbCrLf &
        vbTab & vbTab & "A.IndexSize_in_K," & vbCrLf &
        vbTab & vbTab & "A.data_size_in_k," & vbCrLf &
        vbTab & vbTab & "A.unused_size_in_k," & vbCrLf &
        vbTab & vbTab & "A.index_outof_data_ratio_percent," & vbCrLf &
        vbTab & vbTab & "A.create_date," & vbCrLf &
        vbTab & vbTab & "A.modify_date," & vbCrLf &
        vbTab & vbTab & "A.last_update," & vbCrLf &
        vbTab & vbTab & "A.table_rank_read," & vbCrLf &
        vbTab & vbTab & "A.table_rank_write," & vbCrLf &
        vbTab & vbTab & "A.table_rank_total" & vbCrLf &
        vbTab & "FROM A CROSS JOIN B" & vbCrLf &
        vbTab & "INNER JOIN sys.tables st ON a.tableName=st.name" & vbCrLf &
        vbTab & "LEFT JOIN sys.schemas sc ON st.schema_id=sc.schema_id" & vbCrLf &
        vbTab & vbTab & "ORDER BY " & vbCrLf &
        vbTab & vbTab & "tableName " & vbCrLf &
        vbTab & vbTab & "-- total_size_in_k DESC --" & vbCrLf &
        vbCrLf &
        vbCrLf &
        vbCrLf)>  _
    Public Property sql_ListTables_Full_SQLServer() As String
        Get
            Return CType(Me("sql_ListTables_Full_SQLServer"),String)
        End Get
        Set
            Me("sql_ListTables_Full_SQLServer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "-- New, fixed and also supporting correct partition numbering" & vbCrLf &
        "-- Sam, Jan, 2012" & vbCrLf &
        "-- Added logical_name, Sam, Apr 2012" & vbCrLf &
        vbTab & "WITH objects_per_filegroup_prep AS" & vbCrLf &
        vbTab & "( -- note the special treatment for partition support, where we have to use destination_data_spaces otherwise the data_space_id in sys.indexes leads to nowhere" & vbCrLf &
        vbTab & vbTab & "SELECT" & vbCrLf &
        vbTab & vbTab & "ISNULL(dds.data_space_id,si.data_space_id) AS data_space_id," & vbCrLf &
        vbTab & vbTab & " COUNT(DISTINCT si.[object_id]) AS numObjects" & vbCrLf &
        vbTab & vbTab & "FROM sys.indexes si" & vbCrLf &
        vbTab & vbTab & "INNER JOIN sys.tables st ON si.[object_id]=st.[object_id] --> the ONLY reason this join is here is to filter unwanted junk appears in sys.indexes and is not registered as system objects" & vbCrLf &
        vbTab & vbTab & "LEFT JOIN sys.destination_data_spaces dds ON dds.partition_scheme_id = si.data_space_id -- WOW" & vbCrLf &
        vbTab & vbTab & "WHERE si.[object_id]>100 -- exclude sys tables" & vbCrLf &
        vbTab & vbTab & "GROUP BY si.data_space_id, dds.data_space_id" & vbCrLf &
        vbTab & ")," & vbCrLf &
        vbTab & "objects_per_filegroup AS" & vbCrLf &
        vbTab & "(" & vbCrLf &
        vbTab & vbTab & "SELECT data_space_id, SUM(numObjects) AS numObjects FROM objects_per_filegroup_prep" & vbCrLf &
        vbTab & vbTab & "GROUP BY data_space_id" & vbCrLf &
        vbTab & ")" & vbCrLf &
        vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & "db_name() as [database_name]," & vbCrLf &
        vbTab & vbTab & "mf.filename," & vbCrLf &
        vbTab & vbTab & "mf.name as logical_name," & vbCrLf &
        vbTab & vbTab & "UPPER(left(mf.filename, 1)) as drive_letter, " & vbCrLf &
        vbTab & vbTab & "ISNULL(fg1.name,'Not Applicable') AS [filegroup]," & vbCrLf &
        vbTab & vbTab & "ISNULL(si.numObjects,0) AS num_of_tables_on_filegroup," & vbCrLf &
        vbTab & vbTab & "vfs.size_on_disk_bytes," & vbCrLf &
        vbTab & vbTab & "vfs.size_on_disk_bytes/1024/1024 AS size_on_disk_mb," & vbCrLf &
        vbTab & vbTab & "vfs.size_on_disk_bytes/1024/1024/1024 AS size_on_disk_gb," & vbTab & vbTab & vbCrLf &
        vbTab & vbTab & "vfs.num_of_writes, " & vbCrLf &
        vbTab & vbTab & "vfs.num_of_bytes_written, " & vbCrLf &
        vbTab & vbTab & "vfs.io_stall_write_ms, " & vbCrLf &
        vbTab & vbTab & "fg1.data_space_id," & vbCrLf &
        vbTab & vbTab & "vfs.num_of_reads, " & vbCrLf &
        vbTab & vbTab & "vfs.num_of_bytes_read, " & vbCrLf &
        vbTab & vbTab & "vfs.io_stall_read_ms," & vbCrLf &
        vbTab & vbTab & "vfs.io_stall" & vbCrLf &
        vbTab & "from sysfiles mf" & vbCrLf &
        vbTab & "inner join (" & vbTab & "select distinct" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "[file_id]," & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "[database_id]," & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "size_on_disk_bytes," & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "num_of_writes, " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "num_of_bytes_written, " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "io_stall_write_ms, " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "num_of_reads, " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "num_of_bytes_read, " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "io_stall_read_ms," & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "io_stall" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & "from" & vbTab & vbTab & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & "sys.dm_io_virtual_file_stats(NULL, NULL)) vfs " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & "on mf.fileid=vfs.file_id AND vfs.database_id=db_id() --> Limit to current database" & vbCrLf &
        vbTab & "left join " & vbCrLf &
        vbTab & vbTab & "( -- Making a special mockup here to later on include the LOG (FG0) in the join" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT [name], data_space_id, [type], type_desc, is_default FROM sys.data_spaces --> Important for Denali, which has extra field" & vbCrLf &
        vbTab & vbTab & vbTab & "UNION ALL" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT 'LOG' as name, 0 as data_space_id, 'LG' AS type, 'LOG_FILEGROUP' AS type_desc, 0 as is_default" & vbCrLf &
        vbTab & vbTab & ") fg1 on mf.groupid=fg1.data_space_id" & vbCrLf &
        vbTab & "left join objects_per_filegroup si on fg1.data_space_id=si.data_space_id" & vbCrLf &
        vbTab & "order by [filegroup],drive_letter,io_stall desc" & vbCrLf &
        vbCrLf &
        vbCrLf)>  _
    Public Property sql_Database_File_FileGroup_Stats_SQLServer() As String
        Get
            Return CType(Me("sql_Database_File_FileGroup_Stats_SQLServer"),String)
        End Get
        Set
            Me("sql_Database_File_FileGroup_Stats_SQLServer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "select " & vbCrLf &
        vbTab & "DISTINCT" & vbCrLf &
        vbTab & "REPLACE(ISNULL(sc.name,'dbo') + '.' + st.name ,'dbo.','') as [table_name]," & vbCrLf &
        vbTab & "st.[create_date]," & vbCrLf &
        vbTab & "st.[modify_date]," & vbCrLf &
        vbTab & "ISNULL(sds2.name,sds1.name) AS filegroup-- prefer 2" & vbCrLf &
        "from " & vbCrLf &
        vbTab & "sys.tables st" & vbCrLf &
        "left join sys.indexes si ON st.object_id=si.object_id" & vbCrLf &
        "LEFT JOIN sys.destination_data_spaces dds ON dds.partition_scheme_id = si.data_space_id -- WOW" & vbCrLf &
        "left join sys.data_spaces sds1 ON si.data_space_id=sds1.data_space_id" & vbCrLf &
        "left join sys.data_spaces sds2 ON dds.data_space_id=sds2.data_space_id" & vbCrLf &
        "LEFT JOIN sys.schemas sc ON st.schema_id=sc.schema_id" & vbCrLf &
        "WHERE sds1.name = '{filegroup}' OR sds2.name = '{filegroup}'" & vbCrLf &
        "ORDER BY 1" & vbCrLf)>  _
    Public Property sql_ListTables_PerFileGroup_SQLServer() As String
        Get
            Return CType(Me("sql_ListTables_PerFileGroup_SQLServer"),String)
        End Get
        Set
            Me("sql_ListTables_PerFileGroup_SQLServer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "/*" & vbCrLf &
        vbTab & """Orphan"" tables finder" & vbCrLf &
        vbTab & "The method: finding tables that are not refferences by anything." & vbCrLf &
        vbTab & vbCrLf &
        vbTab & "Way of work:" & vbCrLf &
        vbTab & "------------" & vbCrLf &
        vbTab & " First, using 'Rank' query to collect usage for all tables" & vbCrLf &
        vbTab & " Then, combining this with tables that have no dep's" & vbCrLf &
        vbTab & " Then, combining with tables that have no FK's (or FK to table from another table)" & vbCrLf &
        vbTab & " The result: Orphan, untouched tables." & vbCrLf &
        vbTab & " " & vbCrLf &
        vbTab & vbTab & vbTab & vbCrLf &
        vbTab & vbCrLf &
        vbTab & "Please note:" & vbCrLf &
        vbTab & "------------" & vbCrLf &
        vbTab & "There are few cases where a 'good' table will be shown. " & vbCrLf &
        vbTab & "For example:" & vbCrLf &
        vbTab & vbTab & "table is only used by Dynamic SQL (and thus SQL does not know about the dep)" & vbCrLf &
        vbTab & vbTab & "table is used from a different database, but has not been used (R/W) for a while (otherwise the rank query will exclude the table)" & vbCrLf &
        vbCrLf &
        vbCrLf &
        "*/" & vbCrLf &
        vbCrLf &
        vbTab & "SET NOCOUNT ON" & vbCrLf &
        vbCrLf &
        vbTab & "IF OBJECT_ID('tempdb..#Rank') IS NOT NULL DROP TABLE #Rank;" & vbCrLf &
        vbTab & "GO" & vbCrLf &
        vbTab & vbCrLf &
        vbTab & "WITH AllDates AS" & vbCrLf &
        vbTab & "(" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & vbTab & "object_name(object_id) AS table_name," & vbCrLf &
        vbTab & vbTab & vbTab & "last_user_seek AS gen_date" & vbCrLf &
        vbTab & vbTab & vbTab & "from sys.dm_db_index_usage_stats" & vbCrLf &
        vbTab & vbTab & vbTab & "WHERE database_id=db_id() AND object_id>100 AND OBJECTPROPERTY(object_id,'ISTABLE')=1" & vbCrLf &
        vbTab & vbTab & "UNION" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & vbTab & "object_name(object_id) AS table_name," & vbCrLf &
        vbTab & vbTab & vbTab & "last_user_scan AS gen_date" & vbCrLf &
        vbTab & vbTab & vbTab & "from sys.dm_db_index_usage_stats" & vbCrLf &
        vbTab & vbTab & vbTab & "WHERE database_id=db_id() AND object_id>100 AND OBJECTPROPERTY(object_id,'ISTABLE')=1" & vbCrLf &
        vbTab & vbTab & vbTab & vbCrLf &
        vbTab & vbTab & "UNION" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & vbTab & "object_name(object_id) AS table_name," & vbCrLf &
        vbTab & vbTab & vbTab & "last_user_lookup AS gen_date" & vbCrLf &
        vbTab & vbTab & vbTab & "from sys.dm_db_index_usage_stats" & vbCrLf &
        vbTab & vbTab & vbTab & "WHERE database_id=db_id() AND object_id>100 AND OBJECTPROPERTY(object_id,'ISTABLE')=1" & vbCrLf &
        vbTab & vbTab & "UNION" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT name as table_name, create_date AS gen_date" & vbCrLf &
        vbTab & vbTab & vbTab & "FROM sys.tables" & vbCrLf &
        vbTab & ")" & vbCrLf &
        vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & "a.table_name, ISNULL(DATEDIFF(second,MAX(gen_date),GETDATE()),999999999) AS [table_rank_read] -- LOWER IS BETTER!" & vbCrLf &
        vbTab & vbTab & ",ISNULL(DATEDIFF(second,MAX(b.last_user_update),GETDATE()),999999999) AS [table_rank_write]" & vbCrLf &
        vbTab & vbTab & ",CASE WHEN ISNULL(DATEDIFF(second,MAX(gen_date),GETDATE()),999999999)<ISNULL(DATEDIFF(second,MAX(b.last_user_update),GETDATE()),999999999) THEN ISNULL(DATEDIFF(second,MAX(gen_date),GETDATE()),999999999) ELSE ISNULL(DATEDIFF(second,MAX(b.last_user_update),GETDATE()),999999999) " & vbCrLf &
        vbTab & vbTab & "END AS table_rank_total" & vbCrLf &
        vbTab & "INTO #Rank" & vbCrLf &
        vbTab & "FROM" & vbCrLf &
        vbTab & vbTab & "AllDates A" & vbCrLf &
        vbTab & "LEFT JOIN" & vbCrLf &
        vbTab & vbTab & "(" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & vbTab & "object_name(object_id) AS table_name," & vbCrLf &
        vbTab & vbTab & vbTab & "last_user_update AS last_user_update" & vbCrLf &
        vbTab & vbTab & vbTab & "from sys.dm_db_index_usage_stats" & vbCrLf &
        vbTab & vbTab & vbTab & "WHERE database_id=db_id() AND object_id>100 AND OBJECTPROPERTY(object_id,'ISTABLE')=1" & vbTab & vbTab & vbCrLf &
        vbTab & vbTab & ") b ON a.table_name=b.table_name" & vbCrLf &
        vbTab & "GROUP BY a.table_name" & vbCrLf &
        vbTab & "-- ORDER BY 3, 1 -- By Write" & vbCrLf &
        vbTab & "-- ORDER BY 2, 1 -- By Read" & vbCrLf &
        vbTab & "-- ORDER BY 4, 1 -- By Total" & vbCrLf &
        vbTab & "-- select * from #Rank" & vbCrLf &
        vbTab & vbCrLf &
        vbTab & vbCrLf &
        vbTab & "SELECT st.name as TableName" & vbCrLf &
        vbTab & "FROM sys.tables st" & vbCrLf &
        vbTab & "LEFT JOIN sysdepends sd ON st.object_id = sd.depid" & vbCrLf &
        vbTab & "LEFT JOIN sys.foreign_keys fk1 ON st.object_id=fk1.parent_object_id" & vbCrLf &
        vbTab & "LEFT JOIN sys.foreign_keys fk2 ON st.object_id=fk2.object_id" & vbCrLf &
        vbTab & "INNER JOIN #Rank r ON st.name=r.table_name" & vbCrLf &
        vbTab & "WHERE sd.depid IS NULL AND fk1.object_id IS NULL AND fk2.object_id IS NULL" & vbCrLf &
        vbTab & "AND r.table_rank_total>1000000" & vbCrLf &
        vbTab & "ORDER BY 1" & vbCrLf)>  _
    Public Property sql_GetOrphanTablesList() As String
        Get
            Return CType(Me("sql_GetOrphanTablesList"),String)
        End Get
        Set
            Me("sql_GetOrphanTablesList") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "/* Master blocker & friends ;-) " & vbCrLf &
        vbTab & "Written by Sam Brook" & vbCrLf &
        vbTab & "@ExampleCo" & vbCrLf &
        vbTab & "** YOU CAN RUN WITHOUT MARKING BLOCK **" & vbCrLf &
        vbTab & "*/" & vbCrLf &
        vbCrLf &
        "-- master blocker:" & vbCrLf &
        vbCrLf &
        vbTab & "WITH BlockingSids AS -- that are not blocked by anything, meaning - parent blockers" & vbCrLf &
        vbTab & "(" & vbCrLf &
        vbTab & vbTab & "SELECT blocking_session_id, " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "COUNT(*) AS blocked_sessions " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "FROM sys.dm_exec_requests " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "WHERE blocking_session_id>0 " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "GROUP BY blocking_session_id" & vbCrLf &
        vbTab & ")," & vbCrLf &
        vbTab & "dmExecConnections AS" & vbCrLf &
        vbTab & "/*" & vbCrLf &
        vbTab & vbTab & "Reason for deriving this is to get the last_active time which is the higher value between last_read & last_write." & vbCrLf &
        vbTab & vbTab & "connect_time is the session creation time. On connection pooling this might hold a very old value (and hence, irrelevant)" & vbCrLf &
        vbTab & "*/" & vbCrLf &
        vbTab & "(" & vbCrLf &
        vbTab & vbTab & "SELECT  session_id," & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "--connect_time," & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "CASE WHEN last_read>last_write THEN last_read ELSE last_write END AS last_active," & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "most_recent_sql_handle" & vbCrLf &
        vbTab & vbTab & "FROM " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "sys.dm_exec_connections" & vbCrLf &
        vbTab & ")" & vbCrLf &
        vbTab & "SELECT s.blocking_session_id --d.Session_id, --er.blocking_session_id" & vbCrLf &
        vbTab & vbTab & ",s.blocked_sessions" & vbCrLf &
        vbTab & vbTab & ", [Text] AS Last_SQL, DB_NAME(dbid) AS DatabaseName" & vbCrLf &
        vbTab & vbTab & ", d.last_active" & vbCrLf &
        vbTab & vbTab & ",DATEDIFF(minute,d.last_active,GETDATE()) AS connect_time_minutes" & vbCrLf &
        vbTab & vbTab & ",er.[status]" & vbCrLf &
        vbTab & vbTab & "--, COUNT(d.session_id) AS Blocking_procs--,d.* " & vbCrLf &
        vbTab & "FROM " & vbCrLf &
        vbTab & vbTab & "BlockingSids s" & vbCrLf &
        vbTab & vbTab & "INNER JOIN dmExecConnections d  ON s.blocking_session_id=d.session_id " & vbCrLf &
        vbTab & "INNER JOIN sys.dm_exec_requests er ON d.session_id=er.session_id" & vbCrLf &
        vbTab & "CROSS APPLY " & vbCrLf &
        vbTab & "sys.dm_exec_sql_text(d.most_recent_sql_handle) a" & vbTab & vbCrLf &
        vbTab & "--INNER JOIN BlockingSids s ON s.blocking_session_id=d.session_id " & vbCrLf &
        vbTab & "--WHERE er.blocking_session_id=0" & vbCrLf &
        vbTab)>  _
    Public Property sql_GetMasterBlockersInfo() As String
        Get
            Return CType(Me("sql_GetMasterBlockersInfo"),String)
        End Get
        Set
            Me("sql_GetMasterBlockersInfo") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "----- Active SQL Commands" & vbCrLf &
        "select der.session_id, [text] AS [sql_text], db.name as Database_Name, DATEDIFF(second,der.start_time,GETDATE()) AS WaitTime_Sec," & vbCrLf &
        vbTab & "start_time," & vbCrLf &
        vbTab & "[status]," & vbCrLf &
        vbTab & "[command]," & vbCrLf &
        vbTab & "last_wait_type," & vbCrLf &
        vbTab & "cpu_time," & vbCrLf &
        vbTab & "reads," & vbCrLf &
        vbTab & "writes" & vbCrLf &
        "FROM sys.dm_exec_requests der" & vbCrLf &
        "inner join master.sys.databases db on der.database_id=db.database_id" & vbCrLf &
        "CROSS APPLY sys.dm_exec_sql_text(der.sql_handle) as stext" & vbCrLf &
        "where der.status <> 'sleeping'")>  _
    Public Property sql_GetActiveSQLCommands_SQLServer() As String
        Get
            Return CType(Me("sql_GetActiveSQLCommands_SQLServer"),String)
        End Get
        Set
            Me("sql_GetActiveSQLCommands_SQLServer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "-- Active Transactions?" & vbCrLf &
        vbTab & "select  der.session_id, a.[text], open_transaction_count, DATEDIFF(second,start_time,GETDATE()) AS  time_in_sec," & vbCrLf &
        vbTab & vbTab & "start_time," & vbCrLf &
        vbTab & "[status]," & vbCrLf &
        vbTab & "[command]," & vbCrLf &
        vbTab & "last_wait_type," & vbCrLf &
        vbTab & "cpu_time," & vbCrLf &
        vbTab & "reads," & vbCrLf &
        vbTab & "writes" & vbCrLf &
        vbTab & "from " & vbCrLf &
        vbTab & "sys.dm_exec_requests der" & vbCrLf &
        vbTab & "CROSS APPLY " & vbCrLf &
        vbTab & "sys.dm_exec_sql_text(der.sql_handle) a" & vbCrLf &
        vbTab & "where open_transaction_count>0")>  _
    Public Property sql_GetActiveOpenTransactions_SQLServer() As String
        Get
            Return CType(Me("sql_GetActiveOpenTransactions_SQLServer"),String)
        End Get
        Set
            Me("sql_GetActiveOpenTransactions_SQLServer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "SELECT " & vbCrLf &
        vbTab & "j.name AS [job_name]," & vbCrLf &
        vbTab & "ac.next_scheduled_run_date," & vbCrLf &
        vbTab & "CAST(DATEDIFF(day,GETDATE(),ac.next_scheduled_run_date) AS VARCHAR(5)) + 'd:' + CONVERT(varchar(50),DATEADD(second,DATEDIFF(second,GETDATE(),ac.next_scheduled_run_date),'20100101 0:00:00'),108) AS Next_run_DayHHMMSS," & vbCrLf &
        vbTab & "DATEDIFF(minute,GETDATE(),ac.next_scheduled_run_date) AS next_run_in_minutes," & vbCrLf &
        vbTab & "DATEDIFF(hour,GETDATE(),ac.next_scheduled_run_date) AS next_run_in_hours," & vbCrLf &
        vbTab & "DATEDIFF(day,GETDATE(),ac.next_scheduled_run_date) AS next_run_in_days," & vbCrLf &
        vbTab & "ac.start_execution_date AS last_run_start," & vbCrLf &
        vbTab & "ac.stop_execution_date AS last_run_end," & vbCrLf &
        vbTab & "DATEDIFF(minute,ac.start_execution_date,ac.stop_execution_date) AS last_run_duration_minutes," & vbCrLf &
        vbTab & "DATEDIFF(hour,ac.start_execution_date,ac.stop_execution_date) AS last_run_duration_hours" & vbCrLf &
        vbCrLf &
        vbTab & vbCrLf &
        "FROM" & vbCrLf &
        vbTab & "msdb..sysjobactivity ac" & vbCrLf &
        "INNER JOIN msdb..sysjobs j ON ac.job_id=j.job_id" & vbCrLf &
        "WHERE " & vbCrLf &
        vbTab & "-- next_scheduled_run_date>=DATEADD(minute,5,GETDATE()) -- show quick history as well" & vbCrLf &
        vbTab & "next_scheduled_run_date>=GETDATE()" & vbCrLf &
        "AND" & vbCrLf &
        vbTab & "j.enabled=1" & vbCrLf &
        "ORDER BY " & vbCrLf &
        vbTab & "ac.next_scheduled_run_date")>  _
    Public Property sql_GetJobsOutlook_SqlServer() As String
        Get
            Return CType(Me("sql_GetJobsOutlook_SqlServer"),String)
        End Get
        Set
            Me("sql_GetJobsOutlook_SqlServer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        vbCrLf &
        "IF OBJECT_ID(N'tempdb..#CurrentlyRunning', N'U') IS NOT NULL " & vbCrLf &
        "      drop table #CurrentlyRunning" & vbCrLf &
        vbCrLf &
        "IF OBJECT_ID(N'tempdb..#temp', N'U') IS NOT NULL " & vbCrLf &
        "      drop table #temp" & vbCrLf &
        vbCrLf &
        "go" & vbCrLf &
        vbCrLf &
        "create table #temp" & vbCrLf &
        "      (" & vbCrLf &
        "      [Job ID] uniqueidentifier ,[Last Run Date] int ,[Last Run Time] int ,[Next Run Date]  int ,[Next Run Time] int ,[Next Run Schedule ID] int ,[Requested To Run] int ,[Request Source] int ,[Request Source ID] nvarchar(400) ,[Running] int ,[Current Step] int ,[Current Retry Attempt] int ,[State] int " & vbCrLf &
        "      )" & vbCrLf &
        "insert into #temp exec xp_sqlagent_enum_jobs 1,'dbo';" & vbCrLf &
        vbCrLf &
        "--select * from #temp" & vbCrLf &
        "--WITH CurrentlyRunning (job_id, job_name, [Last_Run_DateTime]) AS " & vbCrLf &
        "--    (" & vbCrLf &
        "            SELECT t.[job id] as job_id, sj.name, t.[Current Step] as step_id, " & vbCrLf &
        "                              MAX(sja.run_requested_date) AS [Job_start_time]" & vbCrLf &
        "            INTO #CurrentlyRunning" & vbCrLf &
        "            FROM #Temp t " & vbCrLf &
        "                  INNER JOIN msdb..sysjobs sj ON t.[Job ID]=sj.[job_id] " & vbCrLf &
        "                  INNER JOIN msdb.dbo.sysjobactivity sja ON (t.[Job ID]=sja.Job_id) AND (sja.job_history_id IS NULL) AND (sja.run_requested_date IS NOT NULL)" & vbCrLf &
        "            WHERE t.Running=1" & vbCrLf &
        "            GROUP BY t.[job id],sj.name, t.[Current Step];" & vbCrLf &
        "            " & vbCrLf &
        "            -- Updated: sysjobactivity may return more than one row, added MAX for correct calculation (+required groupping)" & vbCrLf &
        "--    )" & vbCrLf &
        "--SELECT * FROM #CurrentlyRunning;" & vbCrLf &
        "-- SELECT * FROM #Temp" & vbCrLf &
        "WITH CurrentlyRunning AS" & vbCrLf &
        "(" & vbCrLf &
        "      select" & vbCrLf &
        "            sj.name as Currently_Running_JobName," & vbCrLf &
        "            step.step_id," & vbCrLf &
        "            step.step_name," & vbCrLf &
        "            t.job_start_time," & vbCrLf &
        "            DATEDIFF(minute,t.job_start_time,GETDATE()) AS [Running_Minutes]," & vbCrLf &
        "            CAST(DATEDIFF(day,t.job_start_time,GETDATE()) AS VARCHAR(5)) + 'd:' + CONVERT(varchar(50),DATEADD(second,DATEDIFF(second,t.job_start_time,GETDATE()),'20100101 0:00:00'),108) AS Running_DayHHMMSS," & vbCrLf &
        "                  (60*(step.last_run_duration/10000)) + (step.last_run_duration%10000/100) as last_run_duration," & vbCrLf &
        "                  [database_name]" & vbCrLf &
        "      from msdb..sysjobs sj" & vbCrLf &
        "      inner join #CurrentlyRunning t ON t.[Job_ID]=sj.[job_id]" & vbCrLf &
        "      inner join msdb..sysjobsteps step on sj.job_id=step.job_id and step.step_id = t.step_id" & vbCrLf &
        "      " & vbCrLf &
        "      --where " & vbCrLf &
        "      --last_run_duration>=3600 --AND t.Running=1" & vbCrLf &
        ")" & vbCrLf &
        "SELECT * FROM CurrentlyRunning;-- WHERE Last_Run_DateTime>DATEADD(dd,-7,GETDATE());" & vbCrLf &
        vbCrLf)>  _
    Public Property sql_GetJobsCurrentlyRunning_SqlServer() As String
        Get
            Return CType(Me("sql_GetJobsCurrentlyRunning_SqlServer"),String)
        End Get
        Set
            Me("sql_GetJobsCurrentlyRunning_SqlServer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "/***********************************************************************************/" & vbCrLf &
        "/*History runs that were longer than usual*/" & vbCrLf &
        vbCrLf &
        "WITH LastLongJobs AS --(History_Running_Jobname, step_name,Last_Run_DateTime,[Duration_in_Minutes]) AS" & vbCrLf &
        "(" & vbCrLf &
        "      SELECT" & vbCrLf &
        "            sj.name as History_Running_JobName," & vbCrLf &
        "            step.step_name," & vbCrLf &
        "      CAST ( Left(cast(run_date as varchar(8)),4) + '/' + " & vbCrLf &
        "                                          substring(cast(run_date as varchar(8)), 5,2) + '/' + " & vbCrLf &
        "                                          Right(cast(run_date as varchar(8)), 2) + ' ' + " & vbCrLf &
        "                                          cast( ((run_time/10000) %100) as varchar ) + ':' + " & vbCrLf &
        "                                          cast( ((run_time/100) %100) as varchar ) + ':' +" & vbCrLf &
        "                                          cast( (run_time %100) as varchar )   as datetime) AS Run_DateTime," & vbCrLf &
        "            (60*(step.run_duration/10000)) + (step.run_duration%10000/100) as [Duration_in_Minutes]" & vbCrLf &
        "      FROM" & vbCrLf &
        vbTab & vbTab & vbTab & "msdb..sysjobs sj" & vbCrLf &
        "      inner join (" & vbCrLf &
        "                              SELECT " & vbCrLf &
        "                              job_id, step_id, step_name, last_run_date run_date, last_run_time as run_time, last_run_duration as run_duration" & vbCrLf &
        "                              from msdb..sysjobsteps step" & vbCrLf &
        "                              " & vbCrLf &
        "                        ) step on sj.job_id=step.job_id" & vbCrLf &
        "      where " & vbCrLf &
        "      run_duration/10000>=1 --AND t.Running=1" & vbCrLf &
        ")" & vbCrLf &
        "SELECT * FROM LastLongJobs WHERE Run_DateTime>DATEADD(dd,-7,GETDATE());" & vbCrLf)>  _
    Public Property sql_GetJobsLongRunning_SqlServer() As String
        Get
            Return CType(Me("sql_GetJobsLongRunning_SqlServer"),String)
        End Get
        Set
            Me("sql_GetJobsLongRunning_SqlServer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        vbCrLf &
        "if object_id('tempdb..#t1') IS NOT NULL DROP TABLE #t1" & vbCrLf &
        "if object_id('tempdb..#t2') IS NOT NULL DROP TABLE #t2" & vbCrLf &
        vbTab & "select db_name(mf.database_id) as database_name, mf.physical_name, " & vbCrLf &
        vbTab & "upper(left(mf.physical_name, 1)) as drive_letter, " & vbCrLf &
        vbTab & "vfs.num_of_writes, vfs.num_of_bytes_written, vfs.io_stall_write_ms, " & vbCrLf &
        vbTab & "mf.type_desc, vfs.num_of_reads, vfs.num_of_bytes_read, vfs.io_stall_read_ms," & vbCrLf &
        vbTab & "vfs.io_stall, vfs.size_on_disk_bytes" & vbCrLf &
        vbTab & "into #t1" & vbCrLf &
        vbTab & "from sys.master_files mf" & vbCrLf &
        vbTab & "join sys.dm_io_virtual_file_stats(NULL, NULL) vfs" & vbCrLf &
        vbTab & "on mf.database_id=vfs.database_id and mf.file_id=vfs.file_id" & vbCrLf &
        vbTab & "--order by vfs.num_of_bytes_written desc" & vbCrLf &
        vbTab & "order by io_stall desc" & vbCrLf &
        "WAITFOR DELAY '00:00:01'" & vbCrLf &
        vbTab & "select db_name(mf.database_id) as database_name, mf.physical_name, " & vbCrLf &
        vbTab & "upper(left(mf.physical_name, 1)) as drive_letter, " & vbCrLf &
        vbTab & "vfs.num_of_writes, vfs.num_of_bytes_written, vfs.io_stall_write_ms, " & vbCrLf &
        vbTab & "mf.type_desc, vfs.num_of_reads, vfs.num_of_bytes_read, vfs.io_stall_read_ms," & vbCrLf &
        vbTab & "vfs.io_stall, vfs.size_on_disk_bytes" & vbCrLf &
        vbTab & "into #t2" & vbCrLf &
        vbTab & "from sys.master_files mf" & vbCrLf &
        vbTab & "join sys.dm_io_virtual_file_stats(NULL, NULL) vfs" & vbCrLf &
        vbTab & "on mf.database_id=vfs.database_id and mf.file_id=vfs.file_id" & vbCrLf &
        vbTab & "--order by vfs.num_of_bytes_written desc" & vbCrLf &
        vbTab & "order by io_stall desc" & vbCrLf &
        vbCrLf &
        vbTab & "SELECT #t2.io_stall-#t1.io_stall AS Diff, * FROM " & vbCrLf &
        vbTab & "#t1" & vbCrLf &
        vbTab & "INNER JOIN #t2 ON #t1.physical_name=#t2.physical_name" & vbCrLf &
        vbTab & "WHERE #t2.io_stall>#t1.io_stall" & vbCrLf &
        vbTab & "ORDER BY 1 DESC;")>  _
    Public Property sql_GetIOActivity() As String
        Get
            Return CType(Me("sql_GetIOActivity"),String)
        End Get
        Set
            Me("sql_GetIOActivity") = value
        End Set
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Provider=PostgreSQL OLE DB Provider;Data Source={ServerName};location={DatabaseName};" & _ 
        "User ID={Username};password={Password};timeout=1000;")>  _
    Public ReadOnly Property SQLConnString_PostgreSQL_OLEDB() As String
        Get
            Return CType(Me("SQLConnString_PostgreSQL_OLEDB"),String)
        End Get
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Driver={PostgreSQL}; Server={ServerName}; Port=5432; Database={DatabaseName}; Uid={User" & _ 
        "name}; Pwd={Password};")>  _
    Public Property SQLConnString_PostgreSQL_ODBC() As String
        Get
            Return CType(Me("SQLConnString_PostgreSQL_ODBC"),String)
        End Get
        Set
            Me("SQLConnString_PostgreSQL_ODBC") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "/*2005 Compatible*/" & vbCrLf &
        vbCrLf &
        vbTab & "DECLARE @Delay AS VARCHAR(50); SET @Delay = '0:00:01' --> Set value here. Don't go over a minute" & vbCrLf &
        vbTab & vbCrLf &
        vbTab & "-------------------------------------------" & vbCrLf &
        vbTab & "DECLARE @Factor AS INT -- Auto-calculated" & vbCrLf &
        vbTab & "SELECT @Factor = CAST(RIGHT(@Delay,2) AS INT) -- So, if for example we sample 3 seconds, diff will be /3 (to make it 1 second value)" & vbCrLf &
        vbTab & vbCrLf &
        vbTab & vbCrLf &
        vbTab & "IF OBJECT_ID('tempdb..#t1') IS NOT NULL DROP TABLE #t1;" & vbCrLf &
        vbTab & "IF OBJECT_ID('tempdb..#t2') IS NOT NULL DROP TABLE #t2;" & vbCrLf &
        vbCrLf &
        vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & "DB_NAME(st.dbid) DBName" & vbCrLf &
        vbTab & vbTab & "  ,OBJECT_SCHEMA_NAME(st.objectid,dbid) SchemaName" & vbCrLf &
        vbTab & vbTab & "  ,OBJECT_NAME(st.objectid,dbid) StoredProcedure" & vbCrLf &
        vbTab & vbTab & "  ,SUM(cp.usecounts) Execution_count" & vbCrLf &
        vbTab & "INTO #t1" & vbCrLf &
        vbTab & " FROM sys.dm_exec_cached_plans cp" & vbCrLf &
        vbTab & vbTab & vbTab & " CROSS APPLY sys.dm_exec_sql_text(cp.plan_handle) st" & vbCrLf &
        vbTab & " where DB_NAME(st.dbid) is not null and cp.objtype = 'proc' and DB_NAME(st.dbid)<>'msdb'" & vbCrLf &
        vbTab & "   group by " & vbCrLf &
        vbTab & vbTab & "-- cp.plan_handle, DB_NAME(st.dbid)," & vbCrLf &
        vbTab & vbTab & "-- OBJECT_SCHEMA_NAME(objectid,st.dbid), " & vbCrLf &
        vbTab & vbTab & "DB_NAME(st.dbid) " & vbCrLf &
        vbTab & vbTab & "  ,OBJECT_SCHEMA_NAME(st.objectid,dbid) " & vbCrLf &
        vbTab & vbTab & "  ,OBJECT_NAME(st.objectid,dbid) " & vbTab & vbTab & vbCrLf &
        vbTab & "  , OBJECT_NAME(objectid,st.dbid) " & vbCrLf &
        vbTab & " " & vbCrLf &
        vbTab & " WAITFOR DELAY @Delay" & vbCrLf &
        vbCrLf &
        vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & "DB_NAME(st.dbid) DBName" & vbCrLf &
        vbTab & vbTab & "  ,OBJECT_SCHEMA_NAME(st.objectid,dbid) SchemaName" & vbCrLf &
        vbTab & vbTab & "  ,OBJECT_NAME(st.objectid,dbid) StoredProcedure" & vbCrLf &
        vbTab & vbTab & "  ,SUM(cp.usecounts) Execution_count" & vbCrLf &
        vbTab & "INTO #t2" & vbCrLf &
        vbTab & " FROM sys.dm_exec_cached_plans cp" & vbCrLf &
        vbTab & vbTab & vbTab & " CROSS APPLY sys.dm_exec_sql_text(cp.plan_handle) st" & vbCrLf &
        vbTab & " where DB_NAME(st.dbid) is not null and cp.objtype = 'proc' and DB_NAME(st.dbid)<>'msdb'" & vbCrLf &
        vbTab & "   group by " & vbCrLf &
        vbTab & vbTab & "-- cp.plan_handle, DB_NAME(st.dbid)," & vbCrLf &
        vbTab & vbTab & "-- OBJECT_SCHEMA_NAME(objectid,st.dbid), " & vbCrLf &
        vbTab & vbTab & "DB_NAME(st.dbid) " & vbCrLf &
        vbTab & vbTab & "  ,OBJECT_SCHEMA_NAME(st.objectid,dbid) " & vbCrLf &
        vbTab & vbTab & "  ,OBJECT_NAME(st.objectid,dbid) " & vbTab & vbTab & vbCrLf &
        vbTab & "  , OBJECT_NAME(objectid,st.dbid) " & vbCrLf &
        vbTab & " SELECT t2.*, (t2.Execution_count-t1.Execution_count)/@Factor AS ExecutionPerSecond" & vbCrLf &
        vbTab & " FROM #t2 t2" & vbCrLf &
        vbTab & " JOIN #t1 t1 ON t1.DBName=t2.DBName AND t2.StoredProcedure=t1.StoredProcedure" & vbCrLf &
        vbTab & " WHERE" & vbCrLf &
        vbTab & " t2.Execution_count-t1.Execution_count>0 --> Active EPS")>  _
    Public Property sql_GetLiveExecutionStatsCount() As String
        Get
            Return CType(Me("sql_GetLiveExecutionStatsCount"),String)
        End Get
        Set
            Me("sql_GetLiveExecutionStatsCount") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        vbTab & "create table #cmdresults(ip varchar(255))  " & vbCrLf &
        vbTab & "insert into #cmdresults exec xp_cmdshell 'ipconfig | find ""IPv4 Address""'  " & vbCrLf &
        vbTab & "select ltrim(rtrim(substring(ip,charindex(':',ip)+1,len(ip)))) from #cmdresults where ip is not null  " & vbCrLf &
        vbTab & "drop table #cmdresults" & vbCrLf)>  _
    Public Property sql_getIPAddress2() As String
        Get
            Return CType(Me("sql_getIPAddress2"),String)
        End Get
        Set
            Me("sql_getIPAddress2") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("SELECT TOP 1 local_net_address FROM sys.dm_exec_connections WHERE session_id=@@SPID --" & _ 
        "> Different method")>  _
    Public Property sql_getIPAddress() As String
        Get
            Return CType(Me("sql_getIPAddress"),String)
        End Get
        Set
            Me("sql_getIPAddress") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("select @@servername AS HostName")>  _
    Public Property sql_getMachineName() As String
        Get
            Return CType(Me("sql_getMachineName"),String)
        End Get
        Set
            Me("sql_getMachineName") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("exec master.dbo.xp_getnetname")>  _
    Public Property sql_getMachineName2() As String
        Get
            Return CType(Me("sql_getMachineName2"),String)
        End Get
        Set
            Me("sql_getMachineName2") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("exec sp_configure 'remote admin connections', 1" & vbCrLf & "reconfigure")>  _
    Public Property sqlConfig_EnableDAC() As String
        Get
            Return CType(Me("sqlConfig_EnableDAC"),String)
        End Get
        Set
            Me("sqlConfig_EnableDAC") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "--- All:" & vbCrLf &
        "WITH A AS" & vbCrLf &
        vbTab & "(" & vbCrLf &
        vbTab & vbTab & "select (size*8)/1024 as size_mb from sysfiles" & vbCrLf &
        vbTab & ")" & vbCrLf &
        "SELECT SUM(size_mb)/1024 AS size_gb, SUM(size_mb) AS size_mb FROM A;" & vbCrLf)>  _
    Public Property sql_getCurrentDatabaseSize() As String
        Get
            Return CType(Me("sql_getCurrentDatabaseSize"),String)
        End Get
        Set
            Me("sql_getCurrentDatabaseSize") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "----- Specific drive" & vbCrLf &
        "WITH A AS" & vbCrLf &
        vbTab & "(" & vbCrLf &
        vbTab & vbTab & "select (size*8)/1024 as size_mb from sysfiles WHERE LEFT(filename,1)='{%1}'" & vbCrLf &
        vbTab & ")" & vbCrLf &
        "SELECT SUM(size_mb)/1024 AS size_gb, SUM(size_mb) AS size_mb FROM A;" & vbCrLf)>  _
    Public Property sql_getCurrentDatabaseSize_SpecificDrive() As String
        Get
            Return CType(Me("sql_getCurrentDatabaseSize_SpecificDrive"),String)
        End Get
        Set
            Me("sql_getCurrentDatabaseSize_SpecificDrive") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "/*" & vbCrLf &
        "This script provides helpful information on table rows/size for selected database" & vbCrLf &
        "Modified on 7/2/2010 by Sam" & vbCrLf &
        "Modified on 2/6/2010 by Sam - merged with table_rank" & vbCrLf &
        "Modified on 1/8/2011 by Sam - Added last_update, better date for Excel compatibility" & vbCrLf &
        "Fixed avg size per row on 25/05/2010 by Sam" & vbCrLf &
        "Modified on 8/1/2012 by Sam - Added table size out of total DB size (using 2 derived q's)" & vbCrLf &
        "Modified on 9/1/2012 by Sam - Supporting schema names (well, about 80%)" & vbCrLf &
        "10/01/2012, Sam, Fixed div/0 error in some cases... Pushed into sqlLib" & vbCrLf &
        vbCrLf &
        "Note regarding (missing) filegroups" & vbCrLf &
        "Table may belong to multiple filegroups, and since we want to display 1 line per table, filegroup may be misleading" & vbCrLf &
        "*/" & vbCrLf &
        "DECLARE @t Table ( tableName varchar(2000)," & vbCrLf &
        "    numberofRows varchar(100)," & vbCrLf &
        "    reservedSize varchar(50), -- TOTAL" & vbCrLf &
        "    dataSize varchar(50), -- 1" & vbCrLf &
        "    indexSize varchar(50), -- 2" & vbCrLf &
        "    unusedSize varchar(50), -- 3 : 1+2+3 = TOTAL" & vbCrLf &
        "    create_date SMALLDATETIME," & vbCrLf &
        "    modify_date SMALLDATETIME" & vbCrLf &
        ")" & vbCrLf &
        vbCrLf &
        vbTab & "-- Note: special (i mean, VERY special) table names may cause problem. can be recreated on my local Sandbox database." & vbCrLf &
        vbTab & "INSERT INTO @t (tableName,numberofRows,reservedSize,dataSize,indexSize,unusedSize) " & vbCrLf &
        vbTab & "-- EXEC sp_MSforeachtable @command1=""EXEC sp_spaceused  (SELECT QUOTENAME(?,''''))"";" & vbCrLf &
        vbTab & "-- EXEC sp_MSforeachtable @command1=""EXEC sp_spaceused  (SELECT QUOTENAME('?'))"";" & vbCrLf &
        vbTab & "EXEC sp_MSforeachtable @command1=""EXEC sp_spaceused '?'"";" & vbCrLf &
        vbTab & vbCrLf &
        vbTab & "--select quotename('[,-./0123456789:;<=>?@ABCDEFGHIJKLMNOPQRSTUVWXYZ[\]]^_`abcdefghijklmn]')" & vbCrLf &
        vbCrLf &
        vbTab & vbCrLf &
        vbTab & "UPDATE @t SET create_date=st.create_date, modify_date=st.modify_date " & vbCrLf &
        vbTab & "FROM @t t" & vbCrLf &
        vbTab & "INNER JOIN sys.tables st ON t.tablename=st.name;" & vbCrLf &
        vbTab & vbCrLf &
        vbTab & "-- Temporary workaround to support schemas:" & vbCrLf &
        vbTab & "-- sp_spaceused does not support schemas, which means it cannot be used" & vbCrLf &
        vbTab & "-- for now, I will keep using it but will update the schema." & vbCrLf &
        vbTab & "-- If a table appears in more than one schema, name will appear [n] times with the same size data" & vbCrLf &
        vbTab & "-- Sam, Jan 2012" & vbCrLf &
        vbCrLf &
        "/*Combined with Rank*/" & vbCrLf &
        vbTab & "DECLARE @tRank TABLE (table_name VARCHAR(1000), last_update SMALLDATETIME, table_rank_read BIGINT, table_rank_write BIGINT, table_rank_overall BIGINT);" & vbCrLf &
        vbTab & "WITH AllDates AS" & vbCrLf &
        vbTab & "(" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & vbTab & "object_name(object_id) AS table_name," & vbCrLf &
        vbTab & vbTab & vbTab & "last_user_seek AS gen_date" & vbCrLf &
        vbTab & vbTab & vbTab & "from sys.dm_db_index_usage_stats" & vbCrLf &
        vbTab & vbTab & vbTab & "WHERE database_id=db_id() AND object_id>100 AND OBJECTPROPERTY(object_id,'ISTABLE')=1" & vbCrLf &
        vbTab & vbTab & "UNION" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & vbTab & "object_name(object_id) AS table_name," & vbCrLf &
        vbTab & vbTab & vbTab & "last_user_scan AS gen_date" & vbCrLf &
        vbTab & vbTab & vbTab & "from sys.dm_db_index_usage_stats" & vbCrLf &
        vbTab & vbTab & vbTab & "WHERE database_id=db_id() AND object_id>100 AND OBJECTPROPERTY(object_id,'ISTABLE')=1" & vbCrLf &
        vbTab & vbTab & vbTab & vbCrLf &
        vbTab & vbTab & "UNION" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & vbTab & "object_name(object_id) AS table_name," & vbCrLf &
        vbTab & vbTab & vbTab & "last_user_lookup AS gen_date" & vbCrLf &
        vbTab & vbTab & vbTab & "from sys.dm_db_index_usage_stats" & vbCrLf &
        vbTab & vbTab & vbTab & "WHERE database_id=db_id() AND object_id>100 AND OBJECTPROPERTY(object_id,'ISTABLE')=1" & vbCrLf &
        vbTab & vbTab & "UNION" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT name as table_name, ISNULL(modify_date,create_date) AS gen_date" & vbCrLf &
        vbTab & vbTab & vbTab & "FROM sys.tables" & vbCrLf &
        vbTab & ")" & vbCrLf &
        vbTab & "INSERT @tRank(table_name,last_update, table_rank_read,table_rank_write,table_rank_overall)" & vbCrLf &
        vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & "a.table_name, " & vbCrLf &
        vbTab & vbTab & "MAX(gen_date) AS last_updated," & vbCrLf &
        vbTab & vbTab & "ISNULL(DATEDIFF(second,MAX(gen_date),GETDATE()),999999999) AS [table_rank_read] -- LOWER IS BETTER!" & vbCrLf &
        vbTab & vbTab & ",ISNULL(DATEDIFF(second,MAX(b.last_user_update),GETDATE()),999999999) AS [table_rank_write]" & vbCrLf &
        vbTab & vbTab & ",CASE " & vbCrLf &
        vbTab & vbTab & vbTab & "WHEN ISNULL(DATEDIFF(second,MAX(gen_date),GETDATE()),999999999)<ISNULL(DATEDIFF(second,MAX(b.last_user_update),GETDATE()),999999999) THEN ISNULL(DATEDIFF(second,MAX(gen_date),GETDATE()),999999999) ELSE ISNULL(DATEDIFF(second,MAX(b.last_user_update),GETDATE()),999999999) " & vbCrLf &
        vbTab & vbTab & "END AS table_rank_total--overall" & vbCrLf &
        vbTab & "FROM" & vbCrLf &
        vbTab & vbTab & "AllDates A" & vbCrLf &
        vbTab & "LEFT JOIN" & vbCrLf &
        vbTab & vbTab & "(" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & vbTab & "object_name(object_id) AS table_name," & vbCrLf &
        vbTab & vbTab & vbTab & "ISNULL(last_user_update, last_system_update) AS last_user_update --> including system updates as writes as well" & vbCrLf &
        vbTab & vbTab & vbTab & "FROM sys.dm_db_index_usage_stats" & vbCrLf &
        vbTab & vbTab & vbTab & "WHERE database_id=db_id() AND object_id>100 AND OBJECTPROPERTY(object_id,'ISTABLE')=1" & vbTab & vbTab & vbCrLf &
        vbTab & vbTab & ") b ON a.table_name=b.table_name --> Last user update (for rank_write_" & vbCrLf &
        vbTab & "GROUP BY a.table_name;" & vbCrLf &
        vbTab & vbCrLf &
        vbTab & vbCrLf &
        "WITH A AS" & vbCrLf &
        "(" & vbTab & vbTab & vbCrLf &
        vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & "tableName" & vbCrLf &
        vbTab & vbTab & ",numberOfRows" & vbCrLf &
        vbTab & vbTab & ",CAST(RTRIM(LTRIM(REPLACE(reservedSize,'KB',''))) AS BIGINT) AS Total_size_in_k" & vbCrLf &
        vbTab & vbTab & ",CAST(RTRIM(LTRIM(REPLACE(reservedSize,'KB',''))) AS BIGINT)/1024/1024 AS Total_size_in_GB" & vbCrLf &
        vbTab & vbTab & ",CAST(RTRIM(LTRIM(REPLACE(indexSize,'KB',''))) AS BIGINT) AS indexSize_in_k " & vbCrLf &
        vbTab & vbTab & "--,CAST(RTRIM(LTRIM(REPLACE(reservedSize,'KB',''))) AS BIGINT) + CAST(RTRIM(LTRIM(REPLACE(indexSize,'KB',''))) AS BIGINT) AS total_size_in_k " & vbCrLf &
        vbTab & vbTab & ",CAST(RTRIM(LTRIM(REPLACE(dataSize,'KB',''))) AS BIGINT) AS data_size_in_k " & vbCrLf &
        vbTab & vbTab & ",CAST(RTRIM(LTRIM(REPLACE(unusedSize,'KB',''))) AS BIGINT) AS unused_size_in_k " & vbCrLf &
        vbTab & vbTab & ",CASE WHEN CAST(numberOfRows AS INT)>0 THEN" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "CAST (" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & "(CAST(RTRIM(LTRIM(REPLACE(dataSize,'KB',''))) AS FLOAT) + CAST(RTRIM(LTRIM(REPLACE(indexSize,'KB',''))) AS FLOAT))  / CAST(numberOfRows AS FLOAT)" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "AS NUMERIC(19,2))" & vbCrLf &
        vbTab & vbTab & vbTab & "ELSE" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "0" & vbCrLf &
        vbTab & vbTab & vbTab & "END" & vbCrLf &
        vbTab & vbTab & vbTab & "AS size_per_row_in_k" & vbCrLf &
        vbTab & vbTab & ",CASE WHEN CAST(RTRIM(LTRIM(REPLACE(dataSize,'KB',''))) AS BIGINT)>0 THEN" & vbTab & vbCrLf &
        vbTab & vbTab & vbTab & "CAST(RTRIM(LTRIM(REPLACE(indexSize,'KB',''))) AS BIGINT) * 100 / (CAST(RTRIM(LTRIM(REPLACE(dataSize,'KB',''))) AS BIGINT))-- + CAST(RTRIM(LTRIM(REPLACE(indexSize,'KB',''))) AS BIGINT))" & vbCrLf &
        vbTab & vbTab & vbTab & "ELSE" & vbCrLf &
        vbTab & vbTab & vbTab & "0" & vbCrLf &
        vbTab & vbTab & "END AS index_outof_data_ratio_percent -- how much % index is out of the data" & vbCrLf &
        vbTab & vbTab & ",create_date" & vbCrLf &
        vbTab & vbTab & ",modify_date" & vbCrLf &
        vbTab & vbTab & ",last_update" & vbCrLf &
        vbTab & vbTab & ",tr.table_rank_read" & vbCrLf &
        vbTab & vbTab & ",tr.table_rank_write" & vbCrLf &
        vbTab & vbTab & ",tr.table_rank_overall AS table_rank_total --> for BC" & vbCrLf &
        vbTab & vbTab & "FROM @t t" & vbCrLf &
        vbTab & vbTab & "INNER JOIN @tRank tr ON t.tableName=tr.table_name" & vbCrLf &
        "), B AS" & vbCrLf &
        vbTab & "(" & vbCrLf &
        vbTab & vbTab & "SELECT SUM(Total_size_in_k) AS Total_table_size_K FROM A" & vbCrLf &
        vbTab & ")" & vbCrLf &
        vbTab & "SELECT TOP {%1}" & vbCrLf &
        vbTab & vbTab & "--A.tableName," & vbCrLf &
        vbTab & vbTab & "REPLACE(sc.name + '.','dbo.','') + A.tableName AS tableName, --> quick workaround to avoid writing dbo.*" & vbCrLf &
        vbTab & vbTab & "A.numberOfRows," & vbCrLf &
        vbTab & vbTab & "A.Total_size_in_k," & vbCrLf &
        vbTab & vbTab & "A.Total_size_in_GB," & vbCrLf &
        vbTab & vbTab & "A.Total_size_in_k*100.0/CASE WHEN B.Total_table_size_K>0 THEN B.Total_table_size_K ELSE 1 END AS 'PR_Size_outOf_Total_Space'," & vbCrLf &
        vbTab & vbTab & "A.IndexSize_in_K," & vbCrLf &
        vbTab & vbTab & "A.data_size_in_k," & vbCrLf &
        vbTab & vbTab & "A.unused_size_in_k," & vbCrLf &
        vbTab & vbTab & "A.index_outof_data_ratio_percent," & vbCrLf &
        vbTab & vbTab & "A.create_date," & vbCrLf &
        vbTab & vbTab & "A.modify_date," & vbCrLf &
        vbTab & vbTab & "A.last_update," & vbCrLf &
        vbTab & vbTab & "A.table_rank_read," & vbCrLf &
        vbTab & vbTab & "A.table_rank_write," & vbCrLf &
        vbTab & vbTab & "A.table_rank_total" & vbCrLf &
        vbTab & "FROM A CROSS JOIN B" & vbCrLf &
        vbTab & "INNER JOIN sys.tables st ON a.tableName=st.name" & vbCrLf &
        vbTab & "LEFT JOIN sys.schemas sc ON st.schema_id=sc.schema_id" & vbCrLf &
        vbTab & vbTab & "ORDER BY " & vbCrLf &
        vbTab & vbTab & "--tableName " & vbCrLf &
        vbTab & vbTab & "total_size_in_k DESC --" & vbCrLf &
        vbCrLf &
        vbCrLf)>  _
    Public Property sql_ListTables_Full_TopX_SQLServer() As String
        Get
            Return CType(Me("sql_ListTables_Full_TopX_SQLServer"),String)
        End Get
        Set
            Me("sql_ListTables_Full_TopX_SQLServer") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "/*" & vbCrLf &
        vbTab & "(c)2012, Sam Brook" & vbCrLf &
        vbTab & vbCrLf &
        vbTab & "Notes:" & vbCrLf &
        vbTab & "------" & vbCrLf &
        vbTab & "- Return should be in PRINT and not SELECT, otherwise it will be truncated." & vbCrLf &
        vbTab & "- Still missing: " & vbCrLf &
        vbTab & vbTab & vbTab & "formulas, " & vbCrLf &
        vbTab & vbTab & vbTab & "partitions, " & vbCrLf &
        vbTab & vbTab & vbTab & "identities different than default," & vbCrLf &
        vbTab & vbTab & vbTab & "stuff I didn't realize that was missing, yet. ;)" & vbCrLf &
        "*/" & vbTab & vbCrLf &
        vbTab & "DECLARE @scriptIdentity BIT = 0," & vbCrLf &
        vbTab & vbTab & vbTab & "@AllowAllNulls BIT = 0," & vbCrLf &
        vbTab & vbTab & vbTab & "@scriptPK BIT = 1," & vbCrLf &
        vbTab & vbTab & vbTab & "@tname NVARCHAR(300) = '{object_name}'," & vbCrLf &
        vbTab & vbTab & vbTab & "@st VARCHAR(4000) = '', " & vbCrLf &
        vbTab & vbTab & vbTab & "@st2 VARCHAR(500) = '' --> used for PK" & vbCrLf &
        vbCrLf &
        vbCrLf &
        vbTab & vbCrLf &
        vbTab & "IF OBJECT_ID(@tname) IS NOT NULL" & vbCrLf &
        vbTab & "BEGIN" & vbCrLf &
        vbTab & vbTab & "SET @st = 'CREATE TABLE ' + @tname + '" & vbCrLf &
        vbTab & vbTab & "('" & vbCrLf &
        vbTab & vbTab & "SELECT" & vbCrLf &
        vbTab & vbTab & vbTab & "@st +=" & vbCrLf &
        vbTab & vbTab & vbTab & "sc.COLUMN_NAME + ' ' +" & vbCrLf &
        vbTab & vbTab & vbTab & "sc.DATA_TYPE + ' ' +" & vbCrLf &
        vbTab & vbTab & vbTab & "CASE " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "WHEN (sc.CHARACTER_MAXIMUM_LENGTH IS NOT NULL) " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & "AND (sc.CHARACTER_MAXIMUM_LENGTH>0) " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & "THEN '('+ CAST(sc.CHARACTER_MAXIMUM_LENGTH AS VARCHAR(10)) + ')'" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "ELSE ''" & vbCrLf &
        vbTab & vbTab & vbTab & "END + " & vbCrLf &
        vbTab & vbTab & vbTab & "CASE" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "WHEN (columnproperty(OBJECT_ID(@tname),sc.COLUMN_NAME,'IsIdentity')=1) AND (@scriptIdentity=1)" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "THEN ' IDENTITY '" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "ELSE ''" & vbCrLf &
        vbTab & vbTab & vbTab & "END +" & vbCrLf &
        vbTab & vbTab & vbTab & "CASE " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "WHEN (sc.IS_NULLABLE = 'NO' AND @AllowAllNulls=0) THEN ' NOT NULL ' ELSE ' NULL '" & vbCrLf &
        vbTab & vbTab & vbTab & "END + " & vbTab & vbTab & vbCrLf &
        vbTab & vbTab & vbTab & "CASE " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "WHEN sc.COLUMN_DEFAULT IS NOT NULL THEN ' DEFAULT ' + CAST(sc.COLUMN_DEFAULT AS VARCHAR(100))" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "ELSE ''" & vbCrLf &
        vbTab & vbTab & vbTab & "END + " & vbTab & vbCrLf &
        vbTab & vbTab & vbTab & "CASE -- We do this trick instead of removing replacing the last ',' with ')'" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "WHEN sc.ORDINAL_POSITION = (" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SELECT MAX(ORDINAL_POSITION) FROM information_schema.columns" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "[TABLE_NAME]=@tname -- If i send 'MyTable' (instead of dbo.MyTable)" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "OR" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "[TABLE_SCHEMA] + '.' + [TABLE_NAME] = @tname -- If I send 'SchemaName.MyTable'" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & ") THEN '' ELSE ',' -- Used to be ')' or ','. Now only comma because later on we deal with the PK" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "END +" & vbCrLf &
        vbTab & vbTab & vbTab & "'" & vbCrLf &
        vbTab & vbTab & vbTab & "'" & vbCrLf &
        vbTab & vbTab & vbTab & "--AS CREATE_SQL" & vbCrLf &
        vbTab & vbTab & "FROM" & vbCrLf &
        vbTab & vbTab & vbTab & "information_schema.columns sc" & vbCrLf &
        vbTab & vbTab & "WHERE " & vbCrLf &
        vbTab & vbTab & vbTab & "sc.[TABLE_NAME]=@tname -- If i send 'MyTable' (instead of dbo.MyTable)" & vbCrLf &
        vbTab & vbTab & "OR" & vbCrLf &
        vbTab & vbTab & vbTab & "sc.[TABLE_SCHEMA] + '.' + sc.[TABLE_NAME] = @tname -- If I send 'SchemaName.MyTable'" & vbCrLf &
        vbTab & vbTab & "ORDER BY sc.ORDINAL_POSITION" & vbCrLf &
        vbTab & "----" & vbCrLf &
        vbTab & vbTab & "IF @scriptPK=1 " & vbCrLf &
        vbTab & vbTab & "BEGIN" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT @st2 += ' PRIMARY KEY ('" & vbCrLf &
        vbTab & vbTab & vbTab & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT @st2 +=  b.COLUMN_NAME + ','" & vbCrLf &
        vbTab & vbTab & vbTab & "FROM information_schema.table_constraints A" & vbCrLf &
        vbTab & vbTab & vbTab & "JOIN INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE B ON A.CONSTRAINT_NAME = B.CONSTRAINT_NAME" & vbCrLf &
        vbTab & vbTab & vbTab & "WHERE " & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "a.CONSTRAINT_TYPE='PRIMARY KEY' AND" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "(" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & "a.[TABLE_NAME]=@tname -- If i send 'MyTable' (instead of dbo.MyTable)" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "OR" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & vbTab & "a.[TABLE_SCHEMA] + '.' + a.[TABLE_NAME] = @tname -- If I send 'SchemaName.MyTable'" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & ")" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT @st2 += ')'" & vbCrLf &
        vbTab & vbTab & vbTab & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT @st2 = REPLACE(@st2,',)',')')" & vbCrLf &
        vbCrLf &
        vbTab & vbTab & vbTab & "IF LTRIM(RTRIM(@st2))<>'PRIMARY KEY ()' SELECT @st += @st2 --> not found, don't report" & vbCrLf &
        vbCrLf &
        vbTab & vbTab & "END" & vbCrLf &
        vbTab & vbTab & "SET @st += '" & vbCrLf &
        vbTab & vbTab & ")' -- 'Always" & vbCrLf &
        vbTab & "END" & vbCrLf &
        vbTab & "PRINT @st" & vbCrLf &
        vbTab & "SELECT @st")>  _
    Public Property sql_showCreateTableSyntax() As String
        Get
            Return CType(Me("sql_showCreateTableSyntax"),String)
        End Get
        Set
            Me("sql_showCreateTableSyntax") = value
        End Set
    End Property
    
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Server=tcp:{ServerName}.database.windows.net;Database={DatabaseName};User ID={Usern" & _ 
        "ame}@{ServerName};Password={Password};Trusted_Connection=False;Encrypt=True;")>  _
    Public ReadOnly Property SQLConnString_DotNet_SQLAuthentication_Azure() As String
        Get
            Return CType(Me("SQLConnString_DotNet_SQLAuthentication_Azure"),String)
        End Get
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Driver={PostgreSQL 64-Bit ODBC Drivers}; Server={ServerName}; Port=5432; Database={DatabaseName}; Uid={" & _ 
        "Username}; Pwd={Password};")>  _
    Public Property SQLConnString_PostgreSQL_ODBC_64Bit() As String
        Get
            Return CType(Me("SQLConnString_PostgreSQL_ODBC_64Bit"),String)
        End Get
        Set
            Me("SQLConnString_PostgreSQL_ODBC_64Bit") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Driver={PostgreSQL ANSI}; Server={ServerName}; Port=5432; Database={DatabaseName}; Uid" & _ 
        "={Username}; Pwd={Password};")>  _
    Public Property SQLConnString_PostgreSQL_ODBC_ANSI() As String
        Get
            Return CType(Me("SQLConnString_PostgreSQL_ODBC_ANSI"),String)
        End Get
        Set
            Me("SQLConnString_PostgreSQL_ODBC_ANSI") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("select datname AS DBName from pg_database;")>  _
    Public Property sql_GetDatabases_PostgreSQL() As String
        Get
            Return CType(Me("sql_GetDatabases_PostgreSQL"),String)
        End Get
        Set
            Me("sql_GetDatabases_PostgreSQL") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Driver={PostgreSQL UNICODE}; Server={ServerName}; Port=5432; Database={DatabaseName}; " & _ 
        "Uid={Username}; Pwd={Password};")>  _
    Public Property SQLConnString_PostgreSQL_ODBC_UNICODE() As String
        Get
            Return CType(Me("SQLConnString_PostgreSQL_ODBC_UNICODE"),String)
        End Get
        Set
            Me("SQLConnString_PostgreSQL_ODBC_UNICODE") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("select version();")>  _
    Public Property sql_GetVersion_PostgreSQL() As String
        Get
            Return CType(Me("sql_GetVersion_PostgreSQL"),String)
        End Get
        Set
            Me("sql_GetVersion_PostgreSQL") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("select relname AS name from pg_stat_user_tables WHERE schemaname='public'")>  _
    Public Property sql_ListTables_Simple_PostgreSQL() As String
        Get
            Return CType(Me("sql_ListTables_Simple_PostgreSQL"),String)
        End Get
        Set
            Me("sql_ListTables_Simple_PostgreSQL") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("select count(1) as texists from pg_stat_user_tables WHERE schemaname='public' and rel" & _ 
        "name='{object_name}';" & vbCrLf)>  _
    Public Property sql_objectExists_PostgreSQL() As String
        Get
            Return CType(Me("sql_objectExists_PostgreSQL"),String)
        End Get
        Set
            Me("sql_objectExists_PostgreSQL") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "/*" & vbCrLf &
        vbTab & "changelog -" & vbCrLf &
        vbTab & "10/04/2012 - Created" & vbCrLf &
        vbTab & "15/04/2012 - Added Allocated used/free space" & vbCrLf &
        vbTab & "17/04/2012 - Added max size (desc+numeric)" & vbCrLf &
        "*/" & vbCrLf &
        "DECLARE @FileLogicalName VARCHAR(250) " & vbCrLf &
        "SET @FileLogicalName='{LogicalFileName}' --> If filename is not found, id will be null and data for ALL files will be returned. Cool!" & vbCrLf &
        vbCrLf &
        vbCrLf &
        vbTab & "DECLARE @FileId INT" & vbCrLf &
        vbTab & "--SELECT @FileId = [file_id] FROM sys.database_files WHERE [name]=@FileLogicalName" & vbCrLf &
        vbTab & "SELECT @FileId = FILE_IDEX(@FileLogicalName)" & vbCrLf &
        vbCrLf &
        vbTab & "SELECT " & vbCrLf &
        vbTab & vbTab & "DB_NAME() AS database_name," & vbCrLf &
        vbTab & vbTab & "sf.[file_id], " & vbCrLf &
        vbTab & vbTab & "sf.file_guid, " & vbCrLf &
        vbTab & vbTab & "sf.type_desc," & vbCrLf &
        vbTab & vbTab & "sf.[name] AS logical_name," & vbCrLf &
        vbTab & vbTab & "sf.physical_name," & vbCrLf &
        vbTab & vbTab & "vfs.size_on_disk_bytes/1024/1024 AS file_size_mb," & vbCrLf &
        vbTab & vbTab & "CASE WHEN sf.is_percent_growth=0 THEN sf.growth/128 ELSE sf.growth END AS growth," & vbCrLf &
        vbTab & vbTab & "CASE WHEN sf.is_percent_growth=0 THEN CAST(sf.growth/128 AS VARCHAR(30)) +'mb' ELSE CAST(sf.growth AS VARCHAR(10)) + '%' END AS growth_desc," & vbCrLf &
        vbTab & vbTab & "convert(decimal(12,2),round(fileproperty(sf.name,'SpaceUsed')/128.000,2)) AS allocated_space_mb," & vbCrLf &
        vbTab & vbTab & "CASE " & vbCrLf &
        vbTab & vbTab & vbTab & "WHEN vfs.size_on_disk_bytes/1024/1024 - convert(decimal(12,2),round(fileproperty(sf.name,'SpaceUsed')/128.000,2))>0 THEN" & vbCrLf &
        vbTab & vbTab & vbTab & "vfs.size_on_disk_bytes/1024/1024 - convert(decimal(12,2),round(fileproperty(sf.name,'SpaceUsed')/128.000,2))" & vbCrLf &
        vbTab & vbTab & vbTab & "ELSE" & vbCrLf &
        vbTab & vbTab & vbTab & "0 END AS free_space_mb," & vbCrLf &
        vbTab & vbTab & "convert(" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "decimal(12,2),100*(convert(decimal(12,2),round(fileproperty(sf.name,'SpaceUsed')/128.000,2)))/(vfs.size_on_disk_bytes/1024.0/1024.0)" & vbCrLf &
        vbTab & vbTab & vbTab & "   ) AS allocated_space_pr," & vbCrLf &
        vbTab & vbTab & "sf.is_percent_growth," & vbCrLf &
        vbTab & vbTab & "CASE WHEN sf.max_size=-1 THEN 'Unlimited' ELSE CAST((sf.max_size)/128 AS VARCHAR(10)) + 'mb' END AS max_size_mb_desc," & vbCrLf &
        vbTab & vbTab & "CASE WHEN sf.max_size=-1 THEN -1 ELSE (sf.max_size)/128  END AS max_size_mb," & vbCrLf &
        vbTab & vbTab & "sf.data_space_id, " & vbCrLf &
        vbTab & vbTab & "fg.name AS [filegroup_name]," & vbCrLf &
        vbCrLf &
        vbTab & vbTab & "------ Section below will be used for deltas" & vbCrLf &
        vbTab & vbTab & "vfs.sample_ms, --> Number of milliseconds since the computer was started. This column can be used to compare different outputs from this function." & vbCrLf &
        vbTab & vbTab & "GETDATE() AS request_timestamp," & vbCrLf &
        vbTab & vbTab & "vfs.num_of_bytes_read," & vbCrLf &
        vbTab & vbTab & "vfs.num_of_bytes_written," & vbCrLf &
        vbTab & vbTab & "vfs.num_of_reads, -- Number of reads issued on the file. Prefer using the two above" & vbCrLf &
        vbTab & vbTab & "vfs.num_of_writes," & vbCrLf &
        vbTab & vbTab & "CAST(0 AS BIGINT) AS num_of_bytes_read_since_last_call, --> for sqlLib usage" & vbCrLf &
        vbTab & vbTab & "CAST(0 AS BIGINT) AS num_of_bytes_write_since_last_call, --> """ & vbCrLf &
        vbTab & vbTab & "CAST(0 AS BIGINT) AS avg_bytes_read_per_second," & vbCrLf &
        vbTab & vbTab & "CAST(0 AS BIGINT) AS avg_bytes_write_per_second" & vbCrLf &
        vbTab & "FROM" & vbCrLf &
        vbTab & vbTab & "sys.dm_io_virtual_file_stats(DB_ID(),@FileId) vfs " & vbCrLf &
        vbTab & vbTab & "JOIN sys.database_files sf ON vfs.file_id=sf.file_id" & vbCrLf &
        vbTab & vbTab & "LEFT JOIN sys.filegroups fg ON sf.data_space_id=fg.data_space_id" & vbCrLf &
        vbTab & vbTab & vbCrLf &
        vbCrLf)>  _
    Public Property sql_getFileStats() As String
        Get
            Return CType(Me("sql_getFileStats"),String)
        End Get
        Set
            Me("sql_getFileStats") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("exec xp_msver 'ProcessorCount'")>  _
    Public Property sql_getNumberOfCPU() As String
        Get
            Return CType(Me("sql_getNumberOfCPU"),String)
        End Get
        Set
            Me("sql_getNumberOfCPU") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("select sqlserver_start_time, datediff(day,sqlserver_start_time,GETDATE()) " & _ 
        "AS running_days from sys.dm_os_sys_info")>  _
    Public Property sql_getSqlServiceRunningTime() As String
        Get
            Return CType(Me("sql_getSqlServiceRunningTime"),String)
        End Get
        Set
            Me("sql_getSqlServiceRunningTime") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Provider=OraOLEDB.Oracle;D" & _ 
        "ata Source={ServerName};User Id={Username};Password={Password};OLEDB.NET=True;")>  _
    Public Property SQLConnString_Oracle_OLEDB_DotNet() As String
        Get
            Return CType(Me("SQLConnString_Oracle_OLEDB_DotNet"),String)
        End Get
        Set
            Me("SQLConnString_Oracle_OLEDB_DotNet") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Provider=msdaora;Da" & _ 
        "ta Source={ServerName};User Id={Username};Password={Password};")>  _
    Public Property SQLConnString_Oracle_OLEDB() As String
        Get
            Return CType(Me("SQLConnString_Oracle_OLEDB"),String)
        End Get
        Set
            Me("SQLConnString_Oracle_OLEDB") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("select * from v$version")>  _
    Public Property sql_GetVersion_Oracle() As String
        Get
            Return CType(Me("sql_GetVersion_Oracle"),String)
        End Get
        Set
            Me("sql_GetVersion_Oracle") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("select TABLESPACE_NAME AS DBName" & _ 
        " from user_tablespaces")>  _
    Public Property sql_GetDatabases_Oracle() As String
        Get
            Return CType(Me("sql_GetDatabases_Oracle"),String)
        End Get
        Set
            Me("sql_GetDatabases_Oracle") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("select count(1)  from all_tables " & vbCrLf & "where table_name = '{object_name}'")>  _
    Public Property sql_objectExists_Oracle() As String
        Get
            Return CType(Me("sql_objectExists_Oracle"),String)
        End Get
        Set
            Me("sql_objectExists_Oracle") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "WITH A AS" & vbCrLf &
        "(" & vbCrLf &
        vbTab & "SELECT DB_NAME(database_id) AS dbname," & vbCrLf &
        vbTab & "Name AS Logical_Name," & vbCrLf &
        vbTab & "Physical_Name, (size*8)/1024 dbsize" & vbCrLf &
        vbTab & "FROM sys.master_files" & vbCrLf &
        ")" & vbCrLf &
        "SELECT dbname, SUM(dbsize) AS dbsize FROM A" & vbCrLf &
        "GROUP BY dbname" & vbCrLf)>  _
    Public Property sql_GetAllDatabasesSize() As String
        Get
            Return CType(Me("sql_GetAllDatabasesSize"),String)
        End Get
        Set
            Me("sql_GetAllDatabasesSize") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("")>  _
    Public Property Setting() As String
        Get
            Return CType(Me("Setting"),String)
        End Get
        Set
            Me("Setting") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute(
        "----- 2012 Version" & vbCrLf &
        "WITH A AS (" & vbCrLf &
        "SELECT" & vbCrLf &
        vbTab & "MIN(os.physical_memory_kb/1024) AS OS_physical_memory_in_mb" & vbCrLf &
        vbTab & ",MIN(mem.OS_free_physical_memory_in_mb) AS OS_free_physical_memory_in_mb" & vbCrLf &
        vbTab & ",MIN(mem.OS_free_physical_memory_in_PR) AS OS_free_physical_memory_in_PR" & vbCrLf &
        vbTab & ",CASE  -- If ""no limit"" (2147483647) - set value to machine's total memory" & vbCrLf &
        vbTab & vbTab & "WHEN MIN(config.SQL_Server_maximum)=2147483647 THEN MIN(os.physical_memory_kb/1024) " & vbCrLf &
        vbTab & vbTab & "ELSE CAST(MIN(config.SQL_Server_maximum) AS BIGINT) " & vbCrLf &
        vbTab & vbTab & "END AS SQL_Maximum_memory_mb" & vbCrLf &
        vbTab & ",CASE " & vbCrLf &
        vbTab & vbTab & "WHEN SUM(virtual_memory_committed_kb)/1024<=MIN(config.SQL_Server_maximum) THEN SUM(virtual_memory_committed_kb)/1024 " & vbCrLf &
        vbTab & vbTab & "ELSE CAST(MIN(config.SQL_Server_maximum) AS BIGINT)" & vbCrLf &
        vbTab & "END AS SQL_Total_committed_mb" & vbCrLf &
        vbTab & "-- ^^ Using a trick to make sure the commited value is not higher than the max-config value. This happens sometimes with a small difference" & vbCrLf &
        vbTab & "-- ^^ We want to keep it the same for the % calc below" & vbCrLf &
        vbCrLf &
        "FROM" & vbCrLf &
        vbTab & "sys.dm_os_memory_clerks" & vbCrLf &
        "CROSS JOIN sys.dm_os_sys_info os" & vbCrLf &
        "CROSS JOIN (" & vbCrLf &
        vbTab & vbTab & vbTab & "SELECT" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "cfg.value_in_use AS SQL_Server_maximum" & vbCrLf &
        vbTab & vbTab & vbTab & "FROM" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "sys.configurations AS cfg" & vbCrLf &
        vbTab & vbTab & vbTab & "WHERE" & vbCrLf &
        vbTab & vbTab & vbTab & vbTab & "[Name]='max server memory (MB)'" & vbCrLf &
        vbTab & ") AS config" & vbCrLf &
        "CROSS JOIN" & vbCrLf &
        vbTab & "(" & vbCrLf &
        vbTab & "SELECT mem.available_physical_memory_kb/1024 AS OS_free_physical_memory_in_mb, (mem.available_physical_memory_kb*100/mem.total_physical_memory_kb) AS OS_free_physical_memory_in_PR " & vbCrLf &
        vbTab & "FROM sys.dm_os_sys_memory mem" & vbCrLf &
        vbTab & ") AS mem" & vbCrLf &
        ") " & vbCrLf &
        "SELECT " & vbCrLf &
        vbTab & "A.OS_physical_memory_in_mb " & vbCrLf &
        vbTab & ",A.OS_free_physical_memory_in_mb" & vbCrLf &
        vbTab & ",A.OS_free_physical_memory_in_PR" & vbCrLf &
        vbTab & ",A.SQL_Maximum_memory_mb" & vbCrLf &
        vbTab & ",A.SQL_Total_committed_mb" & vbCrLf &
        vbTab & ",(A.SQL_Total_committed_mb*100)/A.SQL_Maximum_memory_mb AS SQL_Memory_commited_PR" & vbCrLf &
        vbTab & ",(A.SQL_Maximum_memory_mb*100)/A.OS_physical_memory_in_mb AS OS_SQL_Memory_ratio_PR" & vbCrLf &
        vbTab & "FROM A;")>  _
    Public Property sql_memoryinfo_SQLServer_2012() As String
        Get
            Return CType(Me("sql_memoryinfo_SQLServer_2012"),String)
        End Get
        Set
            Me("sql_memoryinfo_SQLServer_2012") = value
        End Set
    End Property
End Class
End Namespace
