Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        'Running operations that report their progress (backup, restore, DBCC, index rebuild).
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("SELECT r.session_id, r.command, DB_NAME(r.database_id) AS database_name, r.percent_complete, r.start_time, r.estimated_completion_time FROM sys.dm_exec_requests r WHERE r.percent_complete > 0")>
        Public ReadOnly Property ProgressSQL() As String
            Get
                Return CType(Me("ProgressSQL"), String)
            End Get
        End Property

        'Left empty: the encrypted date string is not made here.
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property BetaString() As String
            Get
                Return CType(Me("BetaString"), String)
            End Get
        End Property

        'The upgrade XML; a name without a scheme is read from the program's folder.
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("DbFileExplorerUpgrade.xml")>
        Public ReadOnly Property xmlHttpPath() As String
            Get
                Return CType(Me("xmlHttpPath"), String)
            End Get
        End Property

        'The usage page that TouchAnalytics opens: on this machine, never the internet.
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1/app_usage.html")>
        Public ReadOnly Property analyticsPath() As String
            Get
                Return CType(Me("analyticsPath"), String)
            End Get
        End Property

        'Tables by how often other objects refer to them: foreign keys and dependent objects.
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("WITH fk AS (SELECT referenced_object_id AS object_id, COUNT(*) AS ref_fk FROM sys.foreign_keys GROUP BY referenced_object_id), obj AS (SELECT referenced_id AS object_id, COUNT(DISTINCT referencing_id) AS ref_objects FROM sys.sql_expression_dependencies WHERE referenced_id IS NOT NULL GROUP BY referenced_id) SELECT SCHEMA_NAME(t.schema_id) + '.' + t.name AS table_name, ISNULL(fk.ref_fk, 0) + ISNULL(obj.ref_objects, 0) AS score, ISNULL(fk.ref_fk, 0) AS ref_fk, ISNULL(obj.ref_objects, 0) AS ref_objects FROM sys.tables t LEFT JOIN fk ON fk.object_id = t.object_id LEFT JOIN obj ON obj.object_id = t.object_id WHERE ISNULL(fk.ref_fk, 0) + ISNULL(obj.ref_objects, 0) > 0 ORDER BY score DESC, table_name")>
        Public ReadOnly Property sql_tables_popularity() As String
            Get
                Return CType(Me("sql_tables_popularity"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.DbFileExplorer.My.MySettings
            Get
                Return Global.DbFileExplorer.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
