' Private helpers of SqlLib that find out which database server is connected and turn that into
' display text, and that build search SQL and DataTable column or key settings.
' GetSQLServerVersion runs the configured version query for the current server type and parses the
' first row into the cached version, service pack, architecture and edition fields. The
' convertEnumTo* functions then read those fields back, and convertVersionInfoEnumToString joins
' their output into _SQLServerVersionString. ReportError is the shared error sink: it writes to
' MyLogger, or to the console when there is no logger, and stores the exception in _LastException.
Imports System.IO
Imports System.Threading
Imports Ascend
Imports QuadeLio.GalteZa
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports System.Runtime.CompilerServices

Namespace GalteZa
Partial Public Class SqlLib
    Inherits System.Exception

#Region "Private Functions - SQLLib"
    ''' <summary>
    ''' Detection runs only while _SQLServerVersion is still NotChecked, so the first call fills the
    ''' cached fields and later calls do nothing. Any exception goes to ReportError and is not
    ''' rethrown, so fields set before the failure keep their values. overrideQueryTimeout is used
    ''' only on the SQL Server branch.
    ''' </summary>
    Private Sub GetSQLServerVersion(Optional ByVal overrideQueryTimeout As Integer = -1)
        Try
            ' Only fetch once
            If _SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_NotChecked Then
                ' Always get version from DB, don't refer to SQL
                If Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer Then
                    Dim v_sql As String = Config.sql_GetVersion_SQLServer.ToString()
                    ' A value of zero or less keeps the configured timeout; for example -1 uses
                    ' Settings.QueryTimeout, and 30 uses 30.
                    Dim iTimeout As Integer = Settings.QueryTimeout
                    If overrideQueryTimeout > 0 Then iTimeout = overrideQueryTimeout
                    ' The result may be Nothing, which the next branch handles before any row is
                    ' read.
                    Dim dTable As DataTable = OpenDataTableAsync(v_sql, "", iTimeout, False)
                    Dim s As String = ""
                    Dim idx As Integer = 0
                    ' Only if got server version should we parse out the info
                    If dTable Is Nothing Then
                        ' With no result, the version becomes Unknown and the text is built from
                        ' the enums right here, because Exit Sub skips the shared string-building
                        ' step at the end.
                        MyLogger.WriteToLog("Could not get version back from server " & Settings.Server_Address, DLLogger.LogSeverity_Enum.LogSeverity_Warning, "")
                        _SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_Unknown
                        _SQLServerVersionString = convertVersionInfoEnumToString()
                        Exit Sub
                    Else
                        ' Set the row, get the version
                        With dTable.Rows(0)
                            ' The raw version is kept so convertVersionInfoEnumToString can append
                            ' it in parentheses.
                            _SQLServerVersionString = ""
                            _SQLServerRawVersion = .Item("SQLVersion")
                            s = .Item("SQLVersion")
                            ' Trim the DB version down to x by doing a split on the first "."
                            ' Example Version=9.00.1399 - Strip this to "9"
                            idx = InStr(s, ".")
                            ' Only the major part before the first dot is kept; for example
                            ' "10.50.1600" gives idx 3 and s "10".
                            s = Left(s, idx - 1)
                            ' Is this the same version, if so, we're partly done :)!
                            Select Case s
                                Case "6"
                                    _SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_6_5
                                Case "7"
                                    _SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_7
                                Case "8"
                                    _SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_2000
                                Case "9"
                                    _SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_2005
                                Case "10"
                                    _SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_2008
                                Case "10.5"
                                    _SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_2008
                                Case "11"
                                    _SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_2012
                                Case Else
                                    _SQLServerVersion = SQLServerVersion_Enum.Version_SQL_Server_Unknown
                            End Select

                            ' Get service pack
                            Dim sp As Object = .Item("SQLServicePack")
                            ' The service pack must match exactly, so "SP6" or "sp1" gives
                            ' Unknown.
                            If sp = "RTM" Then
                                _SQLServerServicePack = SQLServerServicePack_Enum.ServicePack_RTM
                            ElseIf sp = "SP1" Then
                                _SQLServerServicePack = SQLServerServicePack_Enum.ServicePack_SP1
                            ElseIf sp = "SP2" Then
                                _SQLServerServicePack = SQLServerServicePack_Enum.ServicePack_SP2
                            ElseIf sp = "SP3" Then
                                _SQLServerServicePack = SQLServerServicePack_Enum.ServicePack_SP3
                            ElseIf sp = "SP4" Then
                                _SQLServerServicePack = SQLServerServicePack_Enum.ServicePack_SP4
                            ElseIf sp = "SP5" Then
                                _SQLServerServicePack = SQLServerServicePack_Enum.ServicePack_SP5
                            Else
                                _SQLServerServicePack = SQLServerServicePack_Enum.ServicePack_Unknown
                            End If
                            ' Parse out edition
                            ' NOTE that the edition can be of more than one variant, ie Developer, Express e.t.c.
                            s = .Item("SQLEdition")
                            ' Is this 32 or 64 bit?
                            If s.Contains("64-bit") Then
                                ' The architecture is 64-bit only when the edition text contains
                                ' "64-bit"; any other text, including an empty one, is treated as
                                ' 32-bit.
                                _SQLServerArchitecture = SQLServerArchitecture_Enum.Architecture_64Bit
                            Else
                                _SQLServerArchitecture = SQLServerArchitecture_Enum.Architecture_32Bit
                            End If

                            ' Track standard offerings of SQL versions
                            If s.Contains("Standard") Then
                                ' The checks run in order, are case-sensitive, and the first match
                                ' wins; for example a text that contains both "Standard" and
                                ' "Enterprise" is recorded as Standard.
                                _SQLServerEdition = SQLServerEdition_Enum.Edition_Standard
                            ElseIf s.Contains("Enterprise") Then
                                _SQLServerEdition = SQLServerEdition_Enum.Edition_Enterprise
                            ElseIf s.Contains("Beta") Then
                                _SQLServerEdition = SQLServerEdition_Enum.Edition_Beta
                            ElseIf s.Contains("MSDE") Then
                                _SQLServerEdition = SQLServerEdition_Enum.Edition_MSDE
                            ElseIf s.Contains("Personal") Then
                                _SQLServerEdition = SQLServerEdition_Enum.Edition_Personal
                            ElseIf s.Contains("Workgroup") Then
                                _SQLServerEdition = SQLServerEdition_Enum.Edition_WorkGroup
                            ElseIf s.Contains("Express") Then
                                _SQLServerEdition = SQLServerEdition_Enum.Edition_Express
                            ElseIf s.Contains("Web") Then
                                _SQLServerEdition = SQLServerEdition_Enum.Edition_Web
                            ElseIf s.Contains("Developer") Then
                                _SQLServerEdition = SQLServerEdition_Enum.Edition_Developer
                            ElseIf s.Contains("Azure") Then
                                _SQLServerEdition = SQLServerEdition_Enum.Edition_Azure
                            Else
                                _SQLServerEdition = SQLServerEdition_Enum.Edition_Unknown
                            End If
                        End With
                    End If
                ElseIf Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_MySQL Then
                    ' MySQL 
                    Dim s As String = Config.sql_GetVersion_MySQL
                    ' The MySQL branch uses OpenDataTable with timeout -1 and reads row 0
                    ' directly, without the Nothing check the other branches make.
                    Dim dTable As DataTable = OpenDataTable(s, "", -1, False)
                    Dim sRaw As String = ""
                    Dim idx As Integer = 0
                    With dTable.Rows(0)
                        ' NOTE for MySQL query Returns a version string - e.g. 4.0.18-standard
                        ' Dissect the version string
                        sRaw = .Item("@@VERSION")
                        ' The version is matched on a text prefix. "4.0.18-standard" gives
                        ' MYSQL_4, and "5.1.73" gives MYSQL_5_1 on the three-character test.
                        ' "5.5.30" matches no prefix and gives MYSQL_Unknown.
                        If Left(sRaw, 1) = "3" Then
                            _SQLServerVersion = SQLServerVersion_Enum.Version_MYSQL_3
                        ElseIf Left(sRaw, 1) = "4" Then
                            _SQLServerVersion = SQLServerVersion_Enum.Version_MYSQL_4
                        ElseIf Left(sRaw, 3) = "5.0" Then
                            _SQLServerVersion = SQLServerVersion_Enum.Version_MYSQL_5
                        ElseIf Left(sRaw, 3) = "5.1" Then
                            _SQLServerVersion = SQLServerVersion_Enum.Version_MYSQL_5_1
                        ElseIf Left(sRaw, 1) = "6" Then
                            _SQLServerVersion = SQLServerVersion_Enum.Version_MYSQL_6
                        ElseIf Left(sRaw, 1) = "7" Then
                            _SQLServerVersion = SQLServerVersion_Enum.Version_MYSQL_7
                        Else
                            _SQLServerVersion = SQLServerVersion_Enum.Version_MYSQL_Unknown
                        End If

                        ' Edition is included in version string, it directly follows the version string excluding any "-" character
                        If sRaw.Contains("community") Then
                            ' The edition is set only when the text contains lowercase "community"
                            ' or "enterprise"; otherwise _SQLServerEdition keeps whatever value it
                            ' already had.
                            _SQLServerEdition = SQLServerEdition_Enum.Edition_Community
                        ElseIf sRaw.Contains("enterprise") Then
                            _SQLServerEdition = SQLServerEdition_Enum.Edition_Enterprise
                        End If
                        ' The final step after the branches replaces this raw string with the
                        ' enum-built text, because this server type is not Oracle.
                        _SQLServerVersionString = sRaw
                    End With
                ElseIf Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_PostgreSQL Then
                    ' PostgreSQL
                    Dim s As String = Config.sql_GetVersion_PostgreSQL
                    Dim dTable As DataTable = OpenDataTable(s, "", -1, False)
                    Dim sRaw As String = ""
                    Dim idx As Integer = 0
                    ' Only if got server version should we parse out the info
                    If Not dTable Is Nothing Then
                        ' Set the row, get the version
                        With dTable.Rows(0)
                            ' Example: "PostgreSQL 9.3.4, compiled by Visual C++ build 1600,
                            ' 64-bit" contains "PostgreSQL 9", so the version becomes
                            ' PostgreSQL_9.
                            sRaw = .Item("version")
                            ' Example : PostgreSQL 9.3.4, compiled by Visual C++ build 1600, 64-bit
                            If sRaw.Contains("PostgreSQL 10") Then
                                _SQLServerVersion = SQLServerVersion_Enum.Version_PostgreSQL_10
                            ElseIf sRaw.Contains("PostgreSQL 9") Then
                                _SQLServerVersion = SQLServerVersion_Enum.Version_PostgreSQL_9
                            ElseIf sRaw.Contains("PostgreSQL 8") Then
                                _SQLServerVersion = SQLServerVersion_Enum.Version_PostgreSQL_8
                            ElseIf sRaw.Contains("PostgreSQL 7") Then
                                _SQLServerVersion = SQLServerVersion_Enum.Version_PostgreSQL_7
                            Else
                                _SQLServerVersion = SQLServerVersion_Enum.Version_PostgreSQL_Unknown
                            End If
                        End With
                    Else
                        ' With no result the version becomes Unknown, and the final step still
                        ' builds a string from it, which reads "PostgreSQL".
                        _SQLServerVersion = SQLServerVersion_Enum.Version_PostgreSQL_Unknown
                    End If
                ElseIf Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_Oracle Then
                    ' Oracle
                    Dim s As String = Config.sql_GetVersion_Oracle
                    ' NOTE - Oracle version number format is major.minor.release.patch_set
                    Dim dTable As DataTable = OpenDataTable(s, "", -1, False)
                    ' Oracle reads the first column of the first row by position, not by column
                    ' name.
                    Dim sRaw As String = ""
                    Dim idx As Integer = 0
                    ' Only if got server version should we parse out the info
                    If Not dTable Is Nothing Then
                        ' Get the version
                        sRaw = dTable.Rows(0)(0)
                        ' Example : Oracle Database 11g Enterprise Edition Release 8.0.3.0.0 - 64bit Production
                        If sRaw.Contains("Release") Then
                            ' Each test includes a leading space and a trailing dot so it matches
                            ' the release number; for example "Release 11.2.0.1.0" contains " 11."
                            ' and gives 11g.
                            If sRaw.Contains(" 8.") Then
                                _SQLServerVersion = SQLServerVersion_Enum.Version_Oracle_8g
                            ElseIf sRaw.Contains(" 9.") Then
                                _SQLServerVersion = SQLServerVersion_Enum.Version_Oracle_9g
                            ElseIf sRaw.Contains(" 10.") Then
                                _SQLServerVersion = SQLServerVersion_Enum.Version_Oracle_10g
                            ElseIf sRaw.Contains(" 11.") Then
                                _SQLServerVersion = SQLServerVersion_Enum.Version_Oracle_11g
                            Else
                                _SQLServerVersion = SQLServerVersion_Enum.Version_Oracle_Unknown
                            End If
                            ' For Oracle the raw banner stays as the version string, because the
                            ' final step skips this server type. If the banner has no "Release",
                            ' the version string is left as it was.
                            _SQLServerVersionString = sRaw
                        End If
                    End If
                End If
                ' Create final version string in _SQLServerVersionString
                If Settings.Server_Type <> SQLLibConnectionSettings.Server_Type_Enum.Server_Type_Oracle Then
                    ' (All others)
                    _SQLServerVersionString = convertVersionInfoEnumToString()
                End If
            End If
        Catch ex As Exception
            ' The error is logged and stored in _LastException; callers learn of it only through
            ' that field.
            ReportError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns "" for any other value, so convertVersionInfoEnumToString's RTrim drops that part
    ''' from the text.
    ''' </summary>
    Private Function convertEnumToArchitecture() As String
        Dim s As String = ""
        Select Case _SQLServerArchitecture
            Case SQLServerArchitecture_Enum.Architecture_32Bit
                s = "32 Bit"
            Case SQLServerArchitecture_Enum.Architecture_64Bit
                s = "64 Bit"
        End Select
        Return s
    End Function
    ''' <summary>
    ''' ServicePack_Unknown and any other unlisted value give "", which leaves the service pack out
    ''' of the version text.
    ''' </summary>
    Private Function convertEnumToServicePack() As String
        Dim s As String = ""
        Select Case _SQLServerServicePack
            Case SQLServerServicePack_Enum.ServicePack_RTM
                s = "RTM"
            Case SQLServerServicePack_Enum.ServicePack_SP1
                s = "SP1"
            Case SQLServerServicePack_Enum.ServicePack_SP2
                s = "SP2"
            Case SQLServerServicePack_Enum.ServicePack_SP3
                s = "SP3"
            Case SQLServerServicePack_Enum.ServicePack_SP4
                s = "SP4"
            Case SQLServerServicePack_Enum.ServicePack_SP5
                s = "SP5"
        End Select
        Return s
    End Function
    ''' <summary>
    ''' Unknown or unlisted editions give "", and convertVersionInfoEnumToString then adds no "
    ''' Edition" suffix.
    ''' </summary>
    Private Function convertEnumToServerEdition() As String
        Dim s As String = ""
        Select Case _SQLServerEdition
            Case SQLServerEdition_Enum.Edition_Beta
                s = "Beta"
            Case SQLServerEdition_Enum.Edition_Community
                s = "Community"
            Case SQLServerEdition_Enum.Edition_CE
                s = "CE"
            Case SQLServerEdition_Enum.Edition_Developer
                s = "Developer"
            Case SQLServerEdition_Enum.Edition_Enterprise
                s = "Enterprise"
            Case SQLServerEdition_Enum.Edition_Azure
                s = "Azure"
            Case SQLServerEdition_Enum.Edition_Express
                s = "Express"
            Case SQLServerEdition_Enum.Edition_MSDE
                s = "MSDE"
            Case SQLServerEdition_Enum.Edition_Personal
                s = "Personal"
            Case SQLServerEdition_Enum.Edition_Standard
                s = "Standard"
            Case SQLServerEdition_Enum.Edition_Web
                s = "Web"
            Case SQLServerEdition_Enum.Edition_WorkGroup
                s = "Workgroup"
        End Select
        Return s
    End Function
    ''' <summary>
    ''' Unknown MySQL and PostgreSQL versions give just the product name, while a value not listed,
    ''' such as NotChecked, gives "Unchecked".
    ''' </summary>
    Private Function convertEnumToServerVersion() As String
        Dim s As String = ""
        Select Case _SQLServerVersion
            Case SQLServerVersion_Enum.Version_SQL_Server_6_5
                s = s & "SQL Server 6.5"
            Case SQLServerVersion_Enum.Version_SQL_Server_7
                s = s & "SQL Server 7.0"
            Case SQLServerVersion_Enum.Version_SQL_Server_2000
                s = s & "SQL Server 2000"
            Case SQLServerVersion_Enum.Version_SQL_Server_2005
                s = s & "SQL Server 2005"
            Case SQLServerVersion_Enum.Version_SQL_Server_2008
                s = s & "SQL Server 2008"
            Case SQLServerVersion_Enum.Version_SQL_Server_2008
                s = s & "SQL Server 2008 R2"
            Case SQLServerVersion_Enum.Version_SQL_Server_2012
                s = s & "SQL Server 2012"
            Case SQLServerVersion_Enum.Version_SQL_Server_Unknown
                s = s & "SQL Server Unknown"
            Case SQLServerVersion_Enum.Version_MYSQL_3
                s = s & "MySQL 3"
            Case SQLServerVersion_Enum.Version_MYSQL_4
                s = s & "MySQL 4"
            Case SQLServerVersion_Enum.Version_MYSQL_5
                s = s & "MySQL 5"
            Case SQLServerVersion_Enum.Version_MYSQL_5_1
                s = s & "MySQL 5.1"
            Case SQLServerVersion_Enum.Version_MYSQL_6
                s = s & "MySQL 6"
            Case SQLServerVersion_Enum.Version_MYSQL_7
                s = s & "MySQL 7"
            Case SQLServerVersion_Enum.Version_MYSQL_Unknown
                s = s & "MySQL"
            Case SQLServerVersion_Enum.Version_PostgreSQL_Unknown
                s = s & "PostgreSQL"
            Case SQLServerVersion_Enum.Version_PostgreSQL_7
                s = s & "PostgreSQL 7"
            Case SQLServerVersion_Enum.Version_PostgreSQL_8
                s = s & "PostgreSQL 8"
            Case SQLServerVersion_Enum.Version_PostgreSQL_9
                s = s & "PostgreSQL 9"
            Case SQLServerVersion_Enum.Version_PostgreSQL_10
                s = s & "PostgreSQL 10"
            Case SQLServerVersion_Enum.Version_PostgreSQL_Unknown
                s = s & "PostgreSQL"
            Case Else
                s = s & "Unchecked"
        End Select
        Return s
    End Function
    ''' <summary>
    ''' The Select matches the Double exactly. Any unlisted value falls back to "Windows " plus the
    ''' number; for example 6.3 gives "Windows 6.3" as formatted by the current culture.
    ''' </summary>
    Private Function WindowsVersionToString(ByVal v As Double) As String
        Dim s As String = ""
        Select Case v
            Case 5.0
                s = "Windows 2000"
            Case 5.1
                s = "Windows XP"
            Case 5.2
                s = "Windows Server 2003/R2"
            Case 6.0
                s = "Windows Vista/Server 2008"
            Case 6.1
                s = "Windows 7/Server 2008 R2"
            Case 6.2
                s = "Windows 8/Server 8"
        End Select
        If s = "" Then s = "Windows " & v.ToString()
        Return s
    End Function
    ''' <summary>
    ''' Builds one column definition: the type text comes from ConvertDataTableTypeToSQL, using the
    ''' .NET type name and MaxLength. PRIMARY KEY is added when the column is Unique, and then an
    ''' auto-number clause for the server type. Example: a Unique, AutoIncrement column with seed 1
    ''' and step 1 on SQL Server gives "&lt;type&gt; PRIMARY KEY IDENTITY (1,1)". Other server types
    ''' get no auto-number clause.
    ''' </summary>
    Private Function convertDataColumnToSQL(ByVal dc As DataColumn) As String
        Dim s As String = ""
        s = ConvertDataTableTypeToSQL(dc.DataType.ToString(), dc.MaxLength)
        ' Check if PK only, because PK uniqueness is assumed due to PK defn
        If dc.Unique = True Then
            ' Is a "Primary Key"
            s = s & " PRIMARY KEY"
        End If
        ' Are we a "autonumber"?
        If dc.AutoIncrement Then
            If Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer Then
                s = s & " IDENTITY (" & dc.AutoIncrementSeed.ToString() & "," & dc.AutoIncrementStep.ToString() & ")"
            ElseIf Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_MySQL Then
                s = s & " AUTO_INCREMENT"
            End If
        End If
        Return s
    End Function
    ''' <summary>
    ''' Clears ReadOnly on every column of the table passed in and returns that same instance, so
    ''' the caller's table is changed in place.
    ''' </summary>
    Private Function makeDatatableWritable(ByVal dt As DataTable) As DataTable
        For Each dc In dt.Columns
            dc.ReadOnly = False
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Must run after the cached fields are set. Each optional part is prefixed with a space, and
    ''' RTrim removes that space when the part is "". Example: 2008, SP2, 64-bit, Standard and raw
    ''' "10.0.4000.0" give "SQL Server 2008 SP2 64 Bit Standard Edition (10.0.4000.0)".
    ''' </summary>
    Private Function convertVersionInfoEnumToString() As String
        Dim s As String = ""
        ' Generate the verion, returns something like "SQL Server 2008 SP4 64 Bit Standard Edition"
        s = s & convertEnumToServerVersion()
        s = s & RTrim(" " & convertEnumToServicePack())
        s = s & RTrim(" " & convertEnumToArchitecture())
        If convertEnumToServerEdition() <> "" Then
            s = s & RTrim(" " & convertEnumToServerEdition() & " Edition")
        End If
        ' _SQLServerRawVersion is assigned only on the SQL Server path, so other servers normally
        ' get no parenthesised raw text.
        If _SQLServerRawVersion <> "" Then s = s & RTrim(" (" & _SQLServerRawVersion & ")")
        Return s
    End Function
    ''' <summary>
    ''' Formats one line as "&lt;now&gt; - &lt;message&gt; [source:SqlLib.&lt;Source&gt;]", plus
    ''' MoreInfo, and records the exception as the last error. For example, a Source of
    ''' "System.Data" gives "[source:SqlLib.System.Data]". The severity defaults to Error.
    ''' </summary>
    Friend Sub ReportError(ByVal ex As Exception, Optional ByVal MoreInfo As String = "", Optional ByVal Severity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.LogSeverity_Error)
        Dim sReport As String = ""
        sReport = Now & " - " & ex.Message & " [source:SqlLib"
        If ex.Source = "" Then
            sReport = sReport & "]"
        Else
            sReport = sReport & "." & ex.Source & "]"
        End If
        ' Don't log connection strings as these can contain passwords!
        If Not MyLogger Is Nothing Then
            MyLogger.WriteToLog(sReport & " " & MoreInfo, Severity, "")
        Else
            ' Without a logger the line goes to the console, with the severity name appended
            ' because there is no severity parameter to carry it.
            System.Console.WriteLine(sReport & " " & MoreInfo & " " & Severity.ToString())
        End If
        ' The exception is stored after logging, so _LastException always holds the most recently
        ' reported one.
        _LastException = ex
    End Sub
    ' Stop all tracked threads
    Private Sub _StopAllThreads()
        ' A thread is aborted only when its ThreadState equals Running exactly, so threads that
        ' are sleeping, waiting, already stopped or carrying other state flags are skipped.
        ' DoEvents pumps pending Windows Forms messages before and after each abort.
        Try
            For i As Integer = 0 To ThreadCollection.Count - 1
                ' Check if the thread is busy, so we can avoid an error
                If ThreadCollection(i).ThreadState = System.Threading.ThreadState.Running Then
                    Application.DoEvents()
                    ThreadCollection(i).Abort()
                    Application.DoEvents()
                End If
            Next
        Catch ex As Exception
            ReportError(ex, "_StopAllThreads")
        End Try
    End Sub
    ''' <summary>
    ''' Fills a template's {db_name}: inside a string literal ('{db_name}') with quotes doubled,
    ''' and elsewhere, where it names the database, in brackets with "]" doubled.
    ''' </summary>
    Private Shared Function FillDbName(ByVal sSQL As String, ByVal sDatabase As String) As String
        ' The quoted form is replaced first; otherwise the general replace below would turn
        ' '{db_name}' into '[name]'. Example: for the name O'Brien]x, '{db_name}' becomes
        ' 'O''Brien]x' and a bare {db_name} becomes [O'Brien]]x].
        sSQL = Replace(sSQL, "'{db_name}'", "'" & Replace(sDatabase, "'", "''") & "'")
        Return Replace(sSQL, "{db_name}", "[" & Replace(sDatabase, "]", "]]") & "]")
    End Function
    ''' <summary>
    ''' Builds the search query from a server-specific template. For non-MySQL servers, the
    ''' object-type flags rewrite fixed text in the template: a value of exactly SearchForBinaries
    ''' turns the name condition into "0=1", and any value with that bit set turns "1=0" into a
    ''' match on the definition. Only text that appears word for word in the template is affected.
    ''' </summary>
    Private Function _SearchBuildStringForDatabase(ByVal sDatabase As String, SearchString As String, MatchType As EnumSearchWildCardSwitch, ObjectTypesBitwise As Long) As String
        Dim sSQL As String = ""
        Dim sTypes As String
        If Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_MySQL Then
            sSQL = Config.sql_SearchString_Template_Basic_MySQL
        Else
            sSQL = Config.sql_SearchString_Template_Basic_SQLServer
            If ObjectTypesBitwise = SqlLib.EnumObjectTypes.SearchForBinaries Then
                sSQL = Replace(sSQL, "so.name like '{search_string}'", "0=1")
            End If
            ' Dont search for system objects in source code
            If (ObjectTypesBitwise And SqlLib.EnumObjectTypes.SearchForBinaries) > 0 Then
                sSQL = Replace(sSQL, "1=0", "sm.definition LIKE '{search_string}'")
            End If
        End If
        ' Replace template with actual DB name
        sSQL = FillDbName(sSQL, sDatabase)
        ' Replace template with actual search string
        ' Match to the beginning of the string
        If MatchType = SqlLib.EnumSearchWildCardSwitch.BeginsWith Then
            ' Wildcards are added by match type; for example "abc" becomes "abc%" for BeginsWith,
            ' "%abc" for EndsWith and "%abc%" for Contains. Any other match type leaves the string
            ' unchanged.
            SearchString = SearchString & "%"
            ' Match to the end of the string
        ElseIf MatchType = SqlLib.EnumSearchWildCardSwitch.EndsWith Then
            SearchString = "%" & SearchString
            ' Match anywhere within string (both before and after)
        ElseIf MatchType = SqlLib.EnumSearchWildCardSwitch.Contains Then
            SearchString = "%" & SearchString & "%"
        End If
        ' Single quotes are doubled to fit the SQL literal, while % and _ typed by the caller
        ' still act as LIKE wildcards.
        sSQL = Replace(sSQL, "{search_string}", Replace(SearchString, "'", "''"))
        ' Replace template with object types filter (for all object types)
        ' Note that - theoretically other object types can be added here, 0x40000000 represents all binaries, 0x1 is for table
        ' Start with object types filter
        sTypes = SearchConvertTypeToString(ObjectTypesBitwise)
        ' If we have no object specific search types bitwise, then search by template (for source code)
        If sTypes = "" Then sTypes = "1=1"
        ' When no type bit matched, "1=1" makes the filter always true, so every object type is
        ' kept.
        sSQL = Replace(sSQL, "{object_type_filter}", sTypes)
        Return sSQL
    End Function
    ''' <summary>
    ''' Walks DTObjectTypes, where column 2 holds each type's bit value and column 0 its type code,
    ''' and collects the codes whose bit is set in the combined value. Example: rows ('U', 1) and
    ''' ('P', 4) with flags 5 give " TYPE IN ('U' ,'P') ". With no match the result is "".
    ''' </summary>
    Private Function SearchConvertTypeToString(ByVal CombinedBitwiseTypes As Long) As String
        Dim dtTypes As New DataTable
        Dim dr As DataRow
        Dim objType As Long
        Dim s As String = ""
        dtTypes = DTObjectTypes
        For Each dr In dtTypes.Rows
            ' Get bitwise values for object type
            objType = dr(2)
            ' is this type of object included in the search?
            If (CombinedBitwiseTypes And objType) > 0 Then
                If s = "" Then
                    s += " TYPE IN ('" & dr(0) & "'"
                Else
                    s += " ,'" & dr(0) & "'"
                End If
            End If
        Next
        If s <> "" Then s = s & ") "
        ' Only the local reference is cleared; DTObjectTypes itself is not changed.
        dtTypes = Nothing
        Return s
    End Function
    ''' <summary>
    ''' Makes every column part of the primary key, so rows must be unique across all of their
    ''' values. The passed table is changed in place and returned. Setting the key fails if the
    ''' table already holds duplicate rows.
    ''' </summary>
    Private Function MakeDataTableUnique(ByVal inDT As DataTable) As DataTable
        Dim dt As DataTable = inDT
        Dim pk(dt.Columns.Count) As DataColumn
        ' Need to convert these columns to an array so that we can set them to the primary key
        For i = 0 To dt.Columns.Count - 1
            pk(i) = dt.Columns(i)
        Next
        dt.PrimaryKey = pk
        Return dt
    End Function
    ''' <summary>
    ''' Looks up each key column by name in the given order and sets them as the primary key on the
    ''' passed table, which is changed in place and returned.
    ''' </summary>
    Private Function setDatatablePrimarykey(ByVal inDT As DataTable, ByVal columnNames() As String) As DataTable
        Dim dt As DataTable = inDT
        Dim pk(columnNames.Count) As DataColumn
        ' Need to convert these columns to an array so that we can set them to the primary key
        For i = 0 To columnNames.Count - 1
            pk(i) = dt.Columns(columnNames(i))
        Next
        dt.PrimaryKey = pk
        Return dt
    End Function
#End Region
End Class
End Namespace
