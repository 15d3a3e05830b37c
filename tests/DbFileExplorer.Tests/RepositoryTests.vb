''' <summary>
''' The server repository's data layer (DLRepositoryCollection) against the SQL Server stand-in.
''' </summary>
Public Class RepositoryTests
    Implements IClassFixture(Of StandInServer)

    ''' <summary>
    ''' Class fixture shared by this class's tests.
    ''' </summary>
    Private ReadOnly _server As StandInServer

    Public Sub New(ByVal server As StandInServer)
        _server = server
    End Sub

    <Fact>
    Public Sub DeployedRepositoryKeepsServersAndGroups()
        Dim repo As New DLRepositoryCollection
        Dim lastPercent As Integer
        ' Records the last progress percentage, which must reach 100 once the deploy completes.
        AddHandler repo.SQLExecutionProgress, Sub(item, outOf, percent) lastPercent = percent
        Assert.True(repo.DeployRepositoryDatabase(_server.NewSqlLib()))
        Assert.Equal(100, lastPercent)

        ' From here the collection works inside the deployed DLRepository database.
        repo.ConnectionSettings = _server.NewSqlLib("DLRepository").Settings
        Dim alpha As New SQLLibConnectionSettings With {.Server_Address = "10.0.0.1", .Server_Port = 1433, .Username = "app", .Database = "Sales"}
        ' The port travels inside the address after a comma, with SQL authentication, a password
        ' and encryption, so the reload below can check each survives.
        Dim beta As New SQLLibConnectionSettings With {.Server_Address = "10.0.0.2,1444", .Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_SQL, .Username = "sa", .Password = "pw", .Encrypt = True}
        Assert.True(repo.serverSave("Alpha", alpha))
        Assert.True(repo.serverSave("Beta", beta))
        Assert.True(repo.groupSave("Production", Guid.Empty))
        ' Assignment is by logical server name and group name.
        Assert.True(repo.serverGroupAssign("Beta", "Production"))

        Assert.True(repo.Load())
        ' Assert.Equal on sequences checks order too, so servers must come back as Alpha then
        ' Beta.
        Assert.Equal({"Alpha", "Beta"}, repo(DLRepositoryCollection.RepositoryType_Enum.Servers).Rows.Cast(Of DataRow).Select(Function(r) r("ServerLogicalName").ToString))
        Assert.Equal({"Production"}, repo(DLRepositoryCollection.RepositoryType_Enum.Groups).Rows.Cast(Of DataRow).Select(Function(r) r("GroupName").ToString))
        Assert.Equal({"Beta"}, repo.ServersInGroup("Production").Rows.Cast(Of DataRow).Select(Function(r) r("ServerLogicalName").ToString))
        Assert.Equal("Production", repo.groupLoad(Guid.Empty, "Production").groupName)

        ' As /connect:{guid} does: the repository that the registry's MainRepository values name.
        Dim betaGuid As New Guid(repo.serverLoadDr(Nothing, Nothing, "Beta")("ServerGuid").ToString)
        Dim reg As New DLRegistry With {.AppName = "MainRepository"}
        ' Snapshot of the current registry values, with Nothing for those absent, restored in the
        ' Finally block.
        Dim saved = {"Server_Address", "Database", "Authentication_Type", "Username", "Password"}.ToDictionary(Function(n) n, Function(n) reg.GetValue(n, Nothing))
        Try
            With repo.ConnectionSettings
                reg.SetValue("Server_Address", .Server_Address, Microsoft.Win32.RegistryValueKind.String)
                reg.SetValue("Database", "DLRepository", Microsoft.Win32.RegistryValueKind.String)
                reg.SetValue("Authentication_Type", .Authentication_Type, Microsoft.Win32.RegistryValueKind.String)
                reg.SetValue("Username", .Username, Microsoft.Win32.RegistryValueKind.String)
                reg.SetValue("Password", .Password, Microsoft.Win32.RegistryValueKind.String)
            End With
            Dim standalone As New DLRepositoryCollection
            ' Reads its connection from the MainRepository registry values written above, not from
            ' settings set in code.
            standalone.InitStandaloneConnection()
            Dim found = standalone.serverLoad(betaGuid, Nothing, Nothing)
            Assert.Equal("10.0.0.2,1444", found.serverAddress)
            Assert.Equal(SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_SQL, found.AuthenticationType)
            Assert.Equal("pw", found.password)
            Assert.True(found.Encrypt)
            ' An unknown Guid returns an object whose address is Nothing rather than Nothing
            ' itself.
            Assert.Null(standalone.serverLoad(Guid.NewGuid, Nothing, Nothing).serverAddress)
        Finally
            ' Restores or deletes each value so the user's registry ends as it began.
            Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GalteZa\MainRepository")
                For Each kv In saved
                    If kv.Value Is Nothing Then key.DeleteValue(kv.Key, False) Else key.SetValue(kv.Key, kv.Value)
                Next
            End Using
        End Try
    End Sub

End Class
