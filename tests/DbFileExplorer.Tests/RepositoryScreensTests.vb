Imports System.Windows.Forms
Imports UCRepository

''' <summary>
''' The server repository's screens (003) as frmRepositoryMain joins them, against the SQL Server
''' stand-in; needs an X display (xvfb-run).
''' </summary>
Public Class RepositoryScreensTests
    Implements IClassFixture(Of StandInServer), IDisposable

    ''' <summary>
    ''' Class fixture shared by every test in this class; xUnit builds a new instance of this class
    ''' for each test, so the constructor and Dispose run around every single test.
    ''' </summary>
    Private ReadOnly _server As StandInServer
    Private ReadOnly _reg As New DLRegistry With {.AppName = "MainRepository"}
    ''' <summary>
    ''' Each entry is "subkey/value name" under the application's Software key in HKEY_CURRENT_USER,
    ''' split by Path.GetDirectoryName and Path.GetFileName; it covers every value these tests
    ''' write, including the recent-servers list that the log-on panel test clears.
    ''' </summary>
    Private ReadOnly _names As String() = {"MainRepository/Server_Address", "MainRepository/Database", "MainRepository/Authentication_Type", "MainRepository/Username",
        "MainRepository/Password", "MainRepository/InstantGroups", "MainRepository/TreeFontSize", "RecentServers/RecentList"}
    ''' <summary>
    ''' Registry values as they stood before the test, with Nothing for each that was absent, so
    ''' Dispose can put back or delete each one.
    ''' </summary>
    Private ReadOnly _saved As Dictionary(Of String, Object)
    Private ReadOnly _main As frmRepositoryMain

    ''' <summary>
    ''' Creates the repository on the stand-in and keeps its connection where the configuration
    ''' screen saves it, then opens the picker window.
    ''' </summary>
    Public Sub New(ByVal server As StandInServer)
        _server = server
        ' Taken before any SetValue below, so the snapshot holds the user's own values;
        ' Registry.GetValue yields the given default, Nothing here, when the value is missing.
        _saved = _names.ToDictionary(Function(n) n, Function(n) Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\GalteZa\" & IO.Path.GetDirectoryName(n), IO.Path.GetFileName(n), Nothing))
        Dim repo As New DLRepositoryCollection
        ' Deploys through a server-level connection with no database; a failed deploy fails the
        ' constructor and so every test.
        Assert.True(repo.DeployRepositoryDatabase(server.NewSqlLib()))
        ' The values are written under MainRepository, where frmRepositoryMain reads its
        ' connection when it loads; InstantGroups is off so the tree starts without the "Instant
        ' Grouping" node until one test turns it on and reloads.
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
        ' Pumps pending messages so the form's load work has run and the tree is filled before a
        ' test reads it.
        Application.DoEvents()
    End Sub

    Private ReadOnly Property Tree As UserControls.DLTreeViewExtender
        Get
            Return _main.UcRepository1.TreeView1
        End Get
    End Property

    Private Sub AddServer(ByVal name As String, ByVal address As String, Optional ByVal user As String = "sa", Optional ByVal password As String = "", Optional ByVal port As String = "")
        Dim dialog As New frmAddNewServerDialog
        dialog.Show()
        With dialog.UcRepositoryAddServer1
            ' The screen saves into the main window's own collection, so a saved server shows up
            ' in the same tree the tests inspect.
            .RepositoryCollection = _main.UcRepository1.RepositoryItems
            .enforceInsert = True
            .txtServerName.Text = name
            .txtServerAddress.Text = address
            .txtPort.Text = port
            .cboAuthentication.SelectedIndex = 1
            .txtUsername.Text = user
            .txtPassword.Text = password
            .serverSave()
        End With
        ' A successful save closes and disposes the dialog, so a dialog still alive here means the
        ' save was refused.
        Assert.True(dialog.IsDisposed)
    End Sub

    Private Sub AddGroup(ByVal name As String)
        _main.UcRepository1.GroupToolStripMenuItem.PerformClick()
        ' The group screen is opened by the menu item and found as the last open form of its host
        ' type.
        With Opened(Of frmRepositoryAddGroupHost)().UcRepositoryAddGroup1
            .txtGroupName.Text = name
            .groupSave()
        End With
    End Sub

    Private Sub AssignTo(ByVal group As String)
        ' Assigns whatever server node is selected, so callers set Tree.SelectedNode first; First
        ' throws when no drop-down item carries the group's name, failing the test.
        _main.UcRepository1.mnuAssignServerToGroup.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = group).PerformClick()
    End Sub

    Private Function ServerNode(ByVal parent As String, ByVal name As String) As TreeNode
        ' Nodes(parent) is looked up by key and Find with False searches only direct children by
        ' node name; the result is Nothing when the server is absent, and SingleOrDefault throws
        ' if the name appears twice.
        Return Tree.Nodes(parent).Nodes.Find(name, False).SingleOrDefault
    End Function

    ''' <summary>
    ''' The window of that kind that a screen opened last.
    ''' </summary>
    Private Shared Function Opened(Of T As Form)() As T
        ' Last throws when no form of that type is open, so a screen that failed to open fails the
        ' test here.
        Return Application.OpenForms.OfType(Of T).Last
    End Function

    ''' <summary>
    ''' A left click on a screen's button, as the mouse gives it.
    ''' </summary>
    Private Shared Sub Click(ByVal button As Control)
        ' Calls the protected OnMouseUp through reflection with a left-button release at the
        ' control's centre, so the point lies inside its bounds; Invoke dispatches virtually, so
        ' the button class's own override runs.
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(button, {New MouseEventArgs(MouseButtons.Left, 1, button.Width \ 2, button.Height \ 2, 0)})
    End Sub

    ''' <summary>
    ''' A key pressed and let go in a control, as the keyboard gives it.
    ''' </summary>
    Private Shared Sub Press(ByVal target As Control, ByVal key As Keys)
        ' Raises KeyDown then KeyUp in that order through the protected handlers; modifiers such
        ' as Shift travel inside the Keys value and reach KeyEventArgs.Shift.
        For Each handler In {"OnKeyDown", "OnKeyUp"}
            GetType(Control).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {New KeyEventArgs(key)})
        Next
    End Sub

    <Fact>
    Public Sub ConfigurationCreatesTheRepositoryAndKeepsItsConnection()
        ' The repository lacks a procedure, which creating/updating it puts back.
        Assert.True(_server.NewSqlLib("DLRepository").ExecuteCommand("DROP PROCEDURE groupsLoadAll"))
        ' A value no test server uses, written before the screen opens, so the assertion below
        ' proves the screen took its settings from the registry.
        _reg.SetValue("Server_Address", "127.0.0.9", Microsoft.Win32.RegistryValueKind.String)
        _main.UcRepository1.mnuMain_Configuration.PerformClick()
        Dim config = Opened(Of frmRepositoryConfigHost)().UcRepositoryConfig1
        Dim dialog = config.DlsqlAuthDialog1
        Assert.Equal("127.0.0.9", dialog.ConnectionSettings.Server_Address)
        dialog.ConnectionSettings.Server_Address = _server.NewSqlLib().Settings.Server_Address
        ' Points the dialog at the server fixture and pushes the changed settings into its
        ' controls, as if the user had typed them.
        dialog.ApplySettingsToUI()

        ' What "Create/Update Repository" runs once the user has confirmed it.
        Assert.Equal(SqlLib.Connection_Status_Enum.Connection_Status_Online, dialog.ConnectionValidate())
        ' Called directly, which skips the confirmation prompt the menu path would show.
        _main.UcRepository1.DeployRepositoryDatabase(dialog.SqllibConnection)
        Click(config.btnSave)
        Assert.True(config.IsDisposed)
        Assert.Equal(dialog.ConnectionSettings.Server_Address, _reg.GetValue("Server_Address", Nothing))
        ' Load succeeding shows the deploy put the dropped procedure back and the saved connection
        ' works.
        Assert.True(_main.UcRepository1.RepositoryItems.Load())
    End Sub

    <Fact>
    Public Sub ConfigurationRefusesToSaveAServerWithoutARepository()
        ' Without this table the database no longer counts as a repository, so saving should be
        ' refused.
        Assert.True(_server.NewSqlLib("DLRepository").ExecuteCommand("DROP TABLE repositoryVersion"))
        _main.UcRepository1.mnuMain_Configuration.PerformClick()
        Dim config = Opened(Of frmRepositoryConfigHost)().UcRepositoryConfig1
        ' Written after the screen opened, so the screen's fields still hold the real connection;
        ' the value stays only if the save writes nothing.
        _reg.SetValue("Server_Address", "not saved", Microsoft.Win32.RegistryValueKind.String)
        Dim messages As Integer = 0
        ' The refusal shows a message that blocks inside Click; this timer ticks within that
        ' message loop and closes each open form whose type comes from the Windows Forms assembly
        ' itself, not the application's screens, counting each one.
        Using closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Assembly Is GetType(Form).Assembly).ToList
                                            messages += 1
                                            f.Close()
                                        Next
                                    End Sub
            closer.Start()
            Click(config.btnSave)
        End Using
        ' Exactly one such window appeared during the save, and the configuration screen stayed
        ' open with the registry untouched.
        Assert.Equal(1, messages)
        Assert.False(config.IsDisposed)
        Assert.Equal("not saved", _reg.GetValue("Server_Address", Nothing))
    End Sub

    <Fact>
    Public Sub ServersAndGroupsAreEditedUnassignedAndDeleted()
        AddServer("Delta", "127.0.0.21")
        AddGroup("Staging")
        ' Delta is first reached under "<All>", the node every server has whether or not it is
        ' grouped.
        Tree.SelectedNode = ServerNode("<All>", "Delta")
        AssignTo("Staging")
        Tree.SelectedNode = ServerNode("<All>", "Delta")
        _main.UcRepository1.PropertiesToolStripMenuItem.PerformClick()
        With Opened(Of frmAddNewServerDialog)().UcRepositoryAddServer1
            Assert.Equal("127.0.0.21", .txtServerAddress.Text)
            .txtServerAddress.Text = "127.0.0.22"
            .serverSave()
        End With
        ' The node's Tag holds the address, and finding Delta under the group also shows the edit
        ' kept its assignment.
        Assert.Equal("127.0.0.22", ServerNode("Staging", "Delta").Tag)

        ' A search first, so the group node carries the search's highlight mark.
        _main.UcRepository1.txtSuperSearch.Text = "Staging"
        Press(_main.UcRepository1.txtSuperSearch, Keys.Enter)
        ' Groups are top-level nodes keyed by their name.
        Tree.SelectedNode = Tree.Nodes("Staging")
        _main.UcRepository1.PropertiesToolStripMenuItem.PerformClick()
        With Opened(Of frmRepositoryAddGroupHost)().UcRepositoryAddGroup1
            Assert.Equal("Staging", .txtGroupName.Text)
            .txtGroupName.Text = "Testing"
            .groupSave()
        End With
        Tree.SelectedNode = ServerNode("Testing", "Delta")
        _main.UcRepository1.mnuUnassignServerFromGroup.PerformClick()
        Assert.Empty(Tree.Nodes("Testing").Nodes)

        ' What Delete runs once the user has confirmed it.
        Tree.SelectedNode = Tree.Nodes("Testing")
        ' Called with the selected group rather than a name; Guid.Empty is passed as the id.
        Assert.True(_main.UcRepository1.RepositoryItems.groupDelete(_main.UcRepository1.selectedGroup, Guid.Empty))
        Tree.SelectedNode = ServerNode("<All>", "Delta")
        Assert.True(_main.UcRepository1.RepositoryItems.serverDelete(_main.UcRepository1.selectedServer))
        Assert.Null(Tree.Nodes("Testing"))
        ' The search covers every level, so no copy of Delta is left under "<All>" or any group.
        Assert.Empty(Tree.Nodes.Find("Delta", True))
        ' The "<All>" icon shows the count of this fill, not of the first.
        Assert.Single(_main.UcRepository1.ImageList1.Images.Keys.Cast(Of String), "Group_All")
    End Sub

    <Fact>
    Public Sub AddedServerIsAssignedToANewGroupAndPicked()
        ' The address keeps its ",1433" port suffix verbatim through save, tree and pick.
        AddServer("Alpha", "127.0.0.11,1433")
        Assert.NotEmpty(Tree.Nodes("<All>").Nodes.Find("Alpha", False))

        AddGroup("Production")
        Assert.NotNull(Tree.Nodes("Production"))

        Tree.SelectedNode = ServerNode("<All>", "Alpha")
        AssignTo("Production")
        Assert.Equal("Alpha", Tree.Nodes("Production").Nodes(0).Text)

        Dim picked As Interfaces.DLGlobalInterfaces.IRepositoryServer = Nothing
        Dim pickedList As List(Of Interfaces.DLGlobalInterfaces.IRepositoryServer) = Nothing
        ' Handlers capture what each event hands over: the single server, and the list of servers.
        AddHandler _main.RepositoryItemSelected, Sub(t, s, g) picked = s
        AddHandler _main.RepositoryItemsSelected, Sub(t, l) pickedList = l
        Tree.SelectedNode = Tree.Nodes("Production").Nodes(0)
        ' One menu click must raise both events, each carrying the same server.
        _main.UcRepository1.cMenu_Server.PerformClick()
        Assert.Equal("127.0.0.11,1433", picked.serverAddress)
        Assert.Equal("127.0.0.11,1433", pickedList.Single.serverAddress)
    End Sub

    <Fact>
    Public Sub PickedServerReachesTheLogOnWindowWithItsPort()
        Dim s = _server.NewSqlLib().Settings
        ' The port goes in its own field next to a plain address, so connecting depends on the
        ' port being carried along with the pick.
        AddServer("Omega", "127.0.0.1", s.Username, s.Password, _server.Port.ToString)
        ' Never shown; linking it to the main window is what lets the pick fill its connection
        ' dialog, and an Online result below shows address, port and credentials arrived.
        Dim login As New DbFileExplorer.frmServerLogin With {.f = _main}
        Tree.SelectedNode = ServerNode("<All>", "Omega")
        _main.UcRepository1.cMenu_Server.PerformClick()
        Assert.Equal(SqlLib.Connection_Status_Enum.Connection_Status_Online, login.DlsqlAuthDialog1.ConnectionValidate())
        login.Dispose()
    End Sub

    <Fact>
    Public Sub SearchHighlightsAndZoomRebuildsTheTree()
        AddServer("Beta", "127.0.0.12")
        AddServer("Betamax", "127.0.0.13")
        ' "Beta" is also part of "Betamax", so a match on part of the text finds both servers.
        Dim found = Tree.FindAll("Beta", True, False, True, False, Nothing, True, True, True, True, True, True, False)
        Assert.Equal(2, found.Count)
        Dim size As Single = Tree.Font.Size
        _main.UcRepository1.ZoomIn()
        ' Zooming in raises the tree's font size by one point.
        Assert.Equal(size + 1, Tree.Font.Size)
        _main.UcRepository1.ZoomOut()
        ' Zooming out rebuilds the tree, and the servers must still be in it.
        Assert.NotEmpty(Tree.Nodes.Find("Betamax", True))
        ' The search box's suggestions list each server name once, with no duplicates after the
        ' rebuild.
        Assert.Single(_main.UcRepository1.txtSuperSearch.AutoCompleteCustomSource.Cast(Of String), Function(s) s = "Betamax")
    End Sub

    <Fact>
    Public Sub SearchStepsThroughTheHitsWithShiftKeys()
        For Each name In {"Gamma1", "Gamma2", "Gamma3"}
            AddServer(name, "127.0.0.3" & name.Last)
        Next
        _main.UcRepository1.txtSuperSearch.Text = "gamma"
        ' "gamma" finds "Gamma1" to "Gamma3", so the search ignores case; Enter runs it and
        ' selects the first hit.
        Press(_main.UcRepository1.txtSuperSearch, Keys.Enter)
        Assert.Equal("3", _main.UcRepository1.lblNumSearchResults.Text)
        Dim hits = Tree.HighlightedNodes
        Assert.Same(hits(0), Tree.SelectedNode)
        ' Shift with period (">") steps to the next hit and Shift with comma ("<") to the previous
        ' one.
        Press(Tree, Keys.Shift Or Keys.OemPeriod)
        Assert.Same(hits(1), Tree.SelectedNode)
        Press(Tree, Keys.Shift Or Keys.OemPeriod)
        Assert.Same(hits(2), Tree.SelectedNode)
        Press(Tree, Keys.Shift Or Keys.Oemcomma)
        Assert.Same(hits(1), Tree.SelectedNode)
        _main.UcRepository1.txtSuperSearch.Text = "delta"
        Press(_main.UcRepository1.txtSuperSearch, Keys.Enter)
        Assert.Equal("0", _main.UcRepository1.lblNumSearchResults.Text)
        ' Navigating with no hits must not throw.
        Click(_main.UcRepository1.btnSearchNavigateNext)
    End Sub

    <Fact>
    Public Sub InstantGroupsSortServersByStatusAndVersion()
        Dim s = _server.NewSqlLib().Settings
        ' Epsilon points at the server fixture with working credentials, so it comes out Online
        ' with a real version, while Zeta's unused address leaves it Offline with an Unknown
        ' version.
        AddServer("Epsilon", s.Server_Address, s.Username, s.Password)
        AddServer("Zeta", "127.0.0.51")
        _reg.SetValue("InstantGroups", "True", Microsoft.Win32.RegistryValueKind.String)
        _main.UcRepository1.mnuMain_Reload.PerformClick()
        Dim instant As TreeNode = Nothing
        Dim until As Date = Now.AddSeconds(60)
        ' The grouping node appears only after later message processing, so the loop pumps
        ' messages every 20 ms for at most 60 seconds; if it never appears, instant stays Nothing
        ' and the next line throws.
        Do While instant Is Nothing AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
            instant = Tree.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Text = "Instant Grouping")
        Loop
        ' The test relies on version grouping coming first and status grouping second.
        Dim byVersion As TreeNode = instant.Nodes(0), byStatus As TreeNode = instant.Nodes(1)
        Assert.NotEmpty(byStatus.Nodes("Online").Nodes.Find("Epsilon", False))
        Assert.NotEmpty(byStatus.Nodes("Offline").Nodes.Find("Zeta", False))
        Assert.NotEmpty(byVersion.Nodes("Unknown").Nodes.Find("Zeta", False))
        Assert.Contains(byVersion.Nodes.Cast(Of TreeNode), Function(g) g.Text <> "Unknown" AndAlso g.Nodes.Find("Epsilon", False).Any)
    End Sub

    <Fact>
    Public Sub ServerInfoShowsTheStandInServer()
        Dim info As New frmRepositoryServerInfo
        info.ShowServerInfo(_server.NewSqlLib(), "stand-in")
        ' Pumps messages so the info panel's labels are filled before they are read.
        Application.DoEvents()
        Assert.NotEqual("Could not connect", info.UcServerInfo1.lblSQLVersion.Text)
        Assert.NotEqual("", info.UcServerInfo1.lblActiveDatabases.Text)
        info.Dispose()
    End Sub

    <Fact>
    Public Sub LogOnPanelTestsTheConnectionAndKeepsItAmongRecentServers()
        ' Clearing the recent list first means the later check can only pass if validating the
        ' connection wrote the address there.
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GalteZa\RecentServers")
            key.DeleteValue("RecentList", False)
        End Using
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
        Dim again As New DLSQLAuthDialog
        host.Controls.Add(again)
        ' A fresh dialog fills its server list when added to a form, so the address must already
        ' be stored among the recent servers.
        Assert.Contains(s.Server_Address, again.cboServerName.Items.Cast(Of Object).Select(Function(i) i.ToString))
        host.Dispose()
    End Sub

    <Fact>
    Public Sub LogOnPanelConnectsOverTcpIp()
        Dim host As New Form
        Dim panel As New DLSQLAuthDialog
        host.Controls.Add(panel)
        host.Show()
        panel.ConnectionSettings = _server.NewSqlLib().Settings
        panel.ApplySettingsToUI()
        ' Set after ApplySettingsToUI so applying the settings cannot overwrite the chosen
        ' protocol.
        panel.cboConnectionProtocol.SelectedItem = "TCP/IP"
        Assert.Equal(SqlLib.Connection_Status_Enum.Connection_Status_Online, panel.ConnectionValidate())
        host.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The main window is closed before the registry is restored.
        _main.Dispose()
        For Each kv In _saved
            Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GalteZa\" & IO.Path.GetDirectoryName(kv.Key))
                ' CreateSubKey opens the key, creating it if missing; a value that was absent
                ' before is deleted, with False so it is no error if it is already gone, and any
                ' other value is written back.
                If kv.Value Is Nothing Then key.DeleteValue(IO.Path.GetFileName(kv.Key), False) Else key.SetValue(IO.Path.GetFileName(kv.Key), kv.Value)
            End Using
        Next
    End Sub
End Class
