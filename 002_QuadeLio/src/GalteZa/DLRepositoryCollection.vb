Namespace GalteZa
''' <summary>
''' The shared server repository: servers and groups kept in a SQL Server database (by default
''' DLRepository) and reached through the stored procedures that DLRepositoryCollectionSettings
''' names. Servers are known by their logical name (ServerName) or their guid, groups by name or guid.
''' </summary>
Public Class DLRepositoryCollection

    ''' <summary>
    ''' The values are also the Repository_Object keys of the RepositoryCacheData table.
    ''' </summary>
    Public Enum RepositoryType_Enum
        Servers = 1
        Groups = 2
        Server = Servers
    End Enum

    Public Enum RepositoryState_Enum
        StateUnchanged = 0
        StateChanged = 1
    End Enum

    Public Enum Repository_Source_Type_Enum
        Repository_Source_Type_Database = 0
    End Enum

    Public Event RepositoryChanged(NewState As RepositoryState_Enum, WhichObjects As RepositoryType_Enum)
    Public Event RepositoryDeployStarted()
    Public Event RepositoryDeployCompleted()
    Public Event SQLExecutionProgress As SqlLib.SQLExecutionProgressEventHandler

    Private ReadOnly _Tables As New Dictionary(Of RepositoryType_Enum, DataTable)
    Private ReadOnly Names As DLRepositoryCollectionSettings = DLRepositoryCollectionSettings.Default

    Public Property Connection As New SqlLib
    Public Property Source_Type As Repository_Source_Type_Enum = Repository_Source_Type_Enum.Repository_Source_Type_Database
    Public Property XMLFileLocation As String = ""

    ''' <summary>
    ''' Connection.Settings under a second name: both are the same object.
    ''' </summary>
    Public Property ConnectionSettings As SQLLibConnectionSettings
        Get
            Return Connection.Settings
        End Get
        Set(value As SQLLibConnectionSettings)
            Connection.Settings = value
        End Set
    End Property

    ''' <summary>
    ''' The table of servers or of groups that the last Load read; Nothing before it.
    ''' </summary>
    Default Public ReadOnly Property Item(whichObjects As RepositoryType_Enum) As DataTable
        Get
            Dim dt As DataTable = Nothing
            _Tables.TryGetValue(whichObjects, dt)
            Return dt
        End Get
    End Property

    ''' <summary>
    ''' Points Connection at the repository that the configuration screen saved under the
    ''' registry's MainRepository key, for a program that runs without the repository window.
    ''' </summary>
    Public Sub InitStandaloneConnection()
        Dim reg As New DLRegistry With {.AppName = "MainRepository", .LoggerObject = Connection.LoggerObject}
        With Connection.Settings
            .Server_Address = reg.GetValue("Server_Address", Nothing, False)
            .Database = reg.GetValue("Database", "DLRepository", False)
            Dim auth As SQLLibConnectionSettings.Authentication_Type_Enum = .Authentication_Type
            [Enum].TryParse(CStr(reg.GetValue("Authentication_Type", CInt(auth), False)), auth)
            .Authentication_Type = auth
            .Username = reg.GetValue("Username", "sa", False)
            .Password = reg.GetValue("Password", "", False)
        End With
    End Sub

    Public Function Load() As Boolean
        _Tables(RepositoryType_Enum.Servers) = RunProcedure(Names.Servers, Nothing)
        _Tables(RepositoryType_Enum.Groups) = RunProcedure(Names.Groups, Nothing)
        Return _Tables.Values.All(Function(dt) dt IsNot Nothing)
    End Function

    ''' <summary>
    ''' The servers of the group; "&lt;All&gt;" gives every server.
    ''' </summary>
    Public Function ServersInGroup(groupName As String) As DataTable
        If groupName = "<All>" Then Return RunProcedure(Names.Servers, Nothing)
        Return RunProcedure(Names.ServersInGroup, New Dictionary(Of String, Object) From {{"@GroupName", groupName}})
    End Function

    ''' <summary>
    ''' The server with this guid, address or logical name; Nothing when there is none.
    ''' </summary>
    Public Function serverLoadDr(serverGuid As Guid, serverAddress As String, serverName As String) As DataRow
        Dim dt = RunProcedure(Names.serverLoad, New Dictionary(Of String, Object) From {{"@ServerGuid", GuidOrNull(serverGuid)}, {"@ServerAddress", serverAddress}, {"@ServerName", serverName}})
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return Nothing
        Return dt.Rows(0)
    End Function

    ''' <summary>
    ''' The connection settings of a server row; no row gives settings without a server address.
    ''' </summary>
    Public Function serverDataRowToSqlLibSettings(dr As DataRow) As SQLLibConnectionSettings
        Dim s As New SQLLibConnectionSettings
        If dr Is Nothing Then Return s
        s.Server_Type = CInt(dr("ServerType"))
        s.Server_Address = dr("ServerAddress").ToString
        s.Server_Port = CInt(dr("Port"))
        s.Authentication_Type = CInt(dr("AuthenticationType"))
        s.Username = dr("Username").ToString
        s.Password = dr("Password").ToString
        s.Database = dr("DefaultDatabase").ToString
        s.Encrypt = CBool(dr("Encrypt"))
        s.ConnectionTimeout = CInt(dr("ConnectionTimeout"))
        Return s
    End Function

    Public Function serverLoadSQLLibConnectionSettings(serverGuid As Guid, serverAddress As String, serverName As String) As SQLLibConnectionSettings
        Return serverDataRowToSqlLibSettings(serverLoadDr(serverGuid, serverAddress, serverName))
    End Function

    ''' <summary>
    ''' An unknown server gives a server whose serverAddress is Nothing.
    ''' </summary>
    Public Function serverLoad(serverGuid As Guid, serverAddress As String, serverName As String) As Interfaces.DLGlobalInterfaces.IRepositoryServer
        Return serverLoadSQLLibConnectionSettings(serverGuid, serverAddress, serverName)
    End Function

    ''' <summary>
    ''' Adds the server under a new guid when serverGuid is Guid.Empty, else changes the server
    ''' with that guid.
    ''' </summary>
    Public Function serverSave(serverName As String, settings As SQLLibConnectionSettings, Optional serverGuid As Guid = Nothing) As Boolean
        If serverGuid = Guid.Empty Then serverGuid = Guid.NewGuid
        With settings
            Return Changed(RepositoryType_Enum.Servers, RunProcedure(Names.serverSave, New Dictionary(Of String, Object) From {
                {"@ServerGuid", serverGuid}, {"@ServerName", serverName}, {"@ServerAddress", .Server_Address}, {"@Port", .Server_Port},
                {"@ServerType", CInt(.Server_Type)}, {"@AuthenticationType", CInt(.Authentication_Type)}, {"@Username", .Username},
                {"@Password", .Password}, {"@DefaultDatabase", .Database}, {"@Encrypt", .Encrypt}, {"@ConnectionTimeout", .ConnectionTimeout}}) IsNot Nothing)
        End With
    End Function

    Public Function serverDelete(serverName As String) As Boolean
        Return Changed(RepositoryType_Enum.Servers, RunProcedure(Names.serverDelete, New Dictionary(Of String, Object) From {{"@ServerName", serverName}}) IsNot Nothing)
    End Function

    Public Function serverGroupAssign(serverName As String, groupName As String) As Boolean
        Return Changed(RepositoryType_Enum.Groups, RunProcedure(Names.serverGroupAssign, New Dictionary(Of String, Object) From {{"@ServerName", serverName}, {"@GroupName", groupName}}) IsNot Nothing)
    End Function

    Public Function serverGroupUnassign(serverName As String, groupName As String) As Boolean
        Return Changed(RepositoryType_Enum.Groups, RunProcedure(Names.serverGroupUnassign, New Dictionary(Of String, Object) From {{"@ServerName", serverName}, {"@GroupName", groupName}}) IsNot Nothing)
    End Function

    ''' <summary>
    ''' The group with this guid or name; an unknown one gives a group without a name.
    ''' </summary>
    Public Function groupLoad(groupGuid As Guid, groupName As String) As Interfaces.DLGlobalInterfaces.IRepositoryGroup
        Dim dt = RunProcedure(Names.groupLoad, New Dictionary(Of String, Object) From {{"@GroupGuid", GuidOrNull(groupGuid)}, {"@GroupName", groupName}})
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return New DLRepositoryGroup(Nothing, Guid.Empty)
        Return New DLRepositoryGroup(dt.Rows(0)("GroupName").ToString, New Guid(dt.Rows(0)("GroupGuid").ToString))
    End Function

    ''' <summary>
    ''' Adds the group under a new guid when groupGuid is Guid.Empty, else renames the group with
    ''' that guid.
    ''' </summary>
    Public Function groupSave(groupName As String, groupGuid As Guid) As Boolean
        If groupGuid = Guid.Empty Then groupGuid = Guid.NewGuid
        Return Changed(RepositoryType_Enum.Groups, RunProcedure(Names.groupSave, New Dictionary(Of String, Object) From {{"@GroupGuid", groupGuid}, {"@GroupName", groupName}}) IsNot Nothing)
    End Function

    ''' <summary>
    ''' Deletes the group with this name or guid and its server assignments (the servers stay).
    ''' </summary>
    Public Function groupDelete(groupName As String, groupGuid As Guid) As Boolean
        Const byGroup As String = " WHERE GroupGuid = @GroupGuid OR GroupName = @GroupName"
        Return Changed(RepositoryType_Enum.Groups, Connection.ExecuteCommand(
            "DELETE FROM TestBits_Groups_ServersInGroup WHERE TBGroupID IN (SELECT TBGroupID FROM TestBits_Groups" & byGroup & "); DELETE FROM TestBits_Groups" & byGroup,
            False, New Dictionary(Of String, Object) From {{"@GroupGuid", GuidOrNull(groupGuid)}, {"@GroupName", groupName}}))
    End Function

    ''' <summary>
    ''' Creates the database when the server has none of that name and runs the repository script
    ''' (Repository.sql, shipped with the repository part) in it batch by batch; the script creates
    ''' what is missing, so it also brings an existing repository up to date.
    ''' </summary>
    Public Function DeployRepositoryDatabase(ConnLib As SqlLib, Optional databaseName As String = "DLRepository") As Boolean
        RaiseEvent RepositoryDeployStarted()
        Dim deployLib As SqlLib = CType(ConnLib.Clone, SqlLib)
        Dim ok As Boolean
        Try
            deployLib.Settings.Database = "master"
            Dim found = deployLib.ExecuteCommand_GetSingleResult("SELECT COUNT(*) FROM sys.databases WHERE name = @name", New Dictionary(Of String, Object) From {{"@name", databaseName}})
            ok = (found IsNot Nothing AndAlso Val(found.ToString) > 0) OrElse deployLib.ExecuteCommand("CREATE DATABASE [" & databaseName.Replace("]", "]]") & "]")
            deployLib.Settings.Database = databaseName
            Dim script As String
            Using rd As New IO.StreamReader(GetType(DLRepositoryCollection).Assembly.GetManifestResourceStream("QuadeLio.GalteZa.Repository.sql"))
                script = rd.ReadToEnd
            End Using
            Dim batches = Text.RegularExpressions.Regex.Split(script, "^\s*GO\s*$", Text.RegularExpressions.RegexOptions.Multiline Or Text.RegularExpressions.RegexOptions.IgnoreCase).Where(Function(b) b.Trim <> "").ToArray
            For i = 0 To batches.Length - 1
                If Not ok Then Exit For
                ok = deployLib.ExecuteCommand(batches(i))
                RaiseEvent SQLExecutionProgress(i + 1, batches.Length, CInt((i + 1) * 100 / batches.Length))
            Next
        Catch ex As Exception
            ReportError(ex, "DeployRepositoryDatabase")
            ok = False
        Finally
            deployLib.Dispose()
        End Try
        RaiseEvent RepositoryDeployCompleted()
        Return ok
    End Function

    ''' <summary>
    ''' Runs the stored procedure with its parameters named as in the dictionary ("@name" to
    ''' value); the first result set, an empty table when it has none, or Nothing when it fails.
    ''' </summary>
    Private Function RunProcedure(procedureName As String, parameters As Dictionary(Of String, Object)) As DataTable
        Dim sql As String = "EXEC " & procedureName
        If parameters IsNot Nothing Then sql &= " " & String.Join(", ", parameters.Keys.Select(Function(p) p & " = " & p))
        Return Connection.OpenDataTable(sql, procedureName, , , parameters)
    End Function

    ''' <summary>
    ''' After a change: counts it in RepositoryCacheData and raises RepositoryChanged.
    ''' </summary>
    Private Function Changed(whichObjects As RepositoryType_Enum, succeeded As Boolean) As Boolean
        If Not succeeded Then Return False
        Connection.ExecuteCommand(String.Format(Names.RepositoryCacheDataSet, CInt(whichObjects)))
        RaiseEvent RepositoryChanged(RepositoryState_Enum.StateChanged, whichObjects)
        Return True
    End Function

    Private Shared Function GuidOrNull(value As Guid) As Object
        Return If(value = Guid.Empty, Nothing, CObj(value))
    End Function
End Class

''' <summary>
''' A group of the repository, as groupLoad hands it out.
''' </summary>
Public Class DLRepositoryGroup
    Implements Interfaces.DLGlobalInterfaces.IRepositoryGroup

    Public Sub New(name As String, guid As Guid)
        groupName = name
        groupGuid = guid
    End Sub

    Public ReadOnly Property groupName As String Implements Interfaces.DLGlobalInterfaces.IRepositoryGroup.groupName
    Public ReadOnly Property groupGuid As Guid Implements Interfaces.DLGlobalInterfaces.IRepositoryGroup.groupGuid
End Class
End Namespace
