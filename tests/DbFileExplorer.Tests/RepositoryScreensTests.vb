Imports System.Windows.Forms
Imports UCRepository

''' <summary>
''' The server repository's screens (003) as frmRepositoryMain joins them, against the SQL Server
''' stand-in; needs an X display (xvfb-run).
''' </summary>
Public Class RepositoryScreensTests
    Implements IClassFixture(Of StandInServer), IDisposable

    Private ReadOnly _server As StandInServer
    Private ReadOnly _reg As New DLRegistry With {.AppName = "MainRepository"}
    Private ReadOnly _names As String() = {"Server_Address", "Database", "Authentication_Type", "Username", "Password", "InstantGroups"}
    Private ReadOnly _saved As Dictionary(Of String, Object)
    Private ReadOnly _main As frmRepositoryMain

    ''' <summary>
    ''' Creates the repository on the stand-in and keeps its connection where the configuration
    ''' screen saves it, then opens the picker window.
    ''' </summary>
    Public Sub New(ByVal server As StandInServer)
        _server = server
        _saved = _names.ToDictionary(Function(n) n, Function(n) _reg.GetValue(n, Nothing))
        Dim repo As New DLRepositoryCollection
        Assert.True(repo.DeployRepositoryDatabase(server.NewSqlLib()))
        With server.NewSqlLib("DLRepository").Settings
            _reg.SetValue("Server_Address", .Server_Address, Microsoft.Win32.RegistryValueKind.String)
            _reg.SetValue("Database", "DLRepository", Microsoft.Win32.RegistryValueKind.String)
            _reg.SetValue("Authentication_Type", .Authentication_Type, Microsoft.Win32.RegistryValueKind.String)
            _reg.SetValue("Username", .Username, Microsoft.Win32.RegistryValueKind.String)
            _reg.SetValue("Password", .Password, Microsoft.Win32.RegistryValueKind.String)
            _reg.SetValue("InstantGroups", "False", Microsoft.Win32.RegistryValueKind.String)
        End With
        _main = New frmRepositoryMain(New DLLogger)
        _main.Show()
        Application.DoEvents()
    End Sub

    Private ReadOnly Property Tree As UserControls.DLTreeViewExtender
        Get
            Return _main.UcRepository1.TreeView1
        End Get
    End Property

    Private Sub AddServer(ByVal name As String, ByVal address As String)
        Dim dialog As New frmAddNewServerDialog
        dialog.Show()
        With dialog.UcRepositoryAddServer1
            .RepositoryCollection = _main.UcRepository1.RepositoryItems
            .enforceInsert = True
            .txtServerName.Text = name
            .txtServerAddress.Text = address
            .cboAuthentication.SelectedIndex = 1
            .txtUsername.Text = "sa"
            .serverSave()
        End With
        Assert.True(dialog.IsDisposed)
    End Sub

    <Fact>
    Public Sub AddedServerIsAssignedToANewGroupAndPicked()
        AddServer("Alpha", "127.0.0.11,1433")
        Assert.NotEmpty(Tree.Nodes("<All>").Nodes.Find("Alpha", False))

        Dim groupHost As New frmRepositoryAddGroupHost
        groupHost.UcRepositoryAddGroup1.RepositoryCollection = _main.UcRepository1.RepositoryItems
        groupHost.Show()
        groupHost.UcRepositoryAddGroup1.txtGroupName.Text = "Production"
        groupHost.UcRepositoryAddGroup1.groupSave()
        Assert.NotNull(Tree.Nodes("Production"))

        Tree.SelectedNode = Tree.Nodes("<All>").Nodes.Find("Alpha", False)(0)
        _main.UcRepository1.mnuAssignServerToGroup.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = "Production").PerformClick()
        Assert.Equal("Alpha", Tree.Nodes("Production").Nodes(0).Text)

        Dim picked As Interfaces.DLGlobalInterfaces.IRepositoryServer = Nothing
        Dim pickedList As List(Of Interfaces.DLGlobalInterfaces.IRepositoryServer) = Nothing
        AddHandler _main.RepositoryItemSelected, Sub(t, s, g) picked = s
        AddHandler _main.RepositoryItemsSelected, Sub(t, l) pickedList = l
        Tree.SelectedNode = Tree.Nodes("Production").Nodes(0)
        _main.UcRepository1.cMenu_Server.PerformClick()
        Assert.Equal("127.0.0.11,1433", picked.serverAddress)
        Assert.Equal("127.0.0.11,1433", pickedList.Single.serverAddress)
    End Sub

    <Fact>
    Public Sub SearchHighlightsAndZoomRebuildsTheTree()
        AddServer("Beta", "127.0.0.12")
        AddServer("Betamax", "127.0.0.13")
        Dim found = Tree.FindAll("Beta", True, False, True, False, Nothing, True, True, True, True, True, True, False)
        Assert.Equal(2, found.Count)
        Dim size As Single = Tree.Font.Size
        _main.UcRepository1.ZoomIn()
        Assert.Equal(size + 1, Tree.Font.Size)
        _main.UcRepository1.ZoomOut()
        Assert.NotEmpty(Tree.Nodes.Find("Betamax", True))
    End Sub

    <Fact>
    Public Sub ServerInfoShowsTheStandInServer()
        Dim info As New frmRepositoryServerInfo
        info.ShowServerInfo(_server.NewSqlLib(), "stand-in")
        Application.DoEvents()
        Assert.NotEqual("Could not connect", info.UcServerInfo1.lblSQLVersion.Text)
        Assert.NotEqual("", info.UcServerInfo1.lblActiveDatabases.Text)
        info.Dispose()
    End Sub

    <Fact>
    Public Sub LogOnPanelTestsTheConnection()
        Dim host As New Form
        Dim panel As New DLSQLAuthDialog With {.DialogType = DLSQLAuthDialog.DialogTypeEnum.OpenDataType}
        host.Controls.Add(panel)
        host.Show()
        Dim s = _server.NewSqlLib().Settings
        With panel.ConnectionSettings
            .Server_Address = s.Server_Address
            .Authentication_Type = s.Authentication_Type
            .Username = s.Username
            .Password = s.Password
        End With
        panel.ApplySettingsToUI()
        Assert.Equal(SqlLib.Connection_Status_Enum.Connection_Status_Online, panel.ConnectionValidate())
        host.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _main.Dispose()
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GalteZa\MainRepository")
            For Each kv In _saved
                If kv.Value Is Nothing Then key.DeleteValue(kv.Key, False) Else key.SetValue(kv.Key, kv.Value)
            Next
        End Using
    End Sub
End Class
