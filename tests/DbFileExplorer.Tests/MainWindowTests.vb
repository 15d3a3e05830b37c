Imports System.Windows.Forms
Imports DbFileExplorer

' The main window against the SQL Server stand-in, joined as Connect joins it: sqlConn
' takes a SqlLib logged on to the server, then frmMain shows and fills its tree.
Public Class MainWindowTests
    Implements IClassFixture(Of StandInServer)

    ''' <summary>
    ''' xUnit builds one StandInServer for the class through IClassFixture and hands it to every
    ''' test's constructor, so all these tests share one server.
    ''' </summary>
    Private ReadOnly _server As StandInServer

    Public Sub New(server As StandInServer)
        _server = server
    End Sub

    Private Function OpenMainWindow() As frmMain
        Return OpenMainWindow(_server)
    End Function

    ''' <summary>
    ''' The order follows the start: the log is set up before myLogger is given to the SqlLib, and
    ''' the global sqlConn is set before the window is created. The tree is then filled as the
    ''' hard-drive hierarchy, and DoEvents lets queued window messages run before the caller looks
    ''' at the nodes.
    ''' </summary>
    Friend Shared Function OpenMainWindow(server As StandInServer) As frmMain
        InitLog()
        sqlConn = server.NewSqlLib()
        sqlConn.LoggerObject = myLogger
        Dim main As New frmMain
        main.Show()
        main.optHierarchyHardDrive.Checked = True
        main.FillTree(frmMain.EnumFillTreeHierarchy.HardDriveHierarchy, Nothing, False)
        Application.DoEvents()
        Return main
    End Function

    Friend Shared Function AllNodes(nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        ' Depth-first and pre-order: each node comes before its descendants. For a root A whose
        ' child B has a child C, the result is A, B, C.
        Return nodes.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

    ''' <summary>Selects the node and lets the tree handle it as a click (its KeyUp does the same).</summary>
    Friend Shared Sub ClickNode(main As frmMain, node As TreeNode)
        main.TreeView1.SelectedNode = node
        ' The tree's KeyUp handling is reached through the protected OnKeyUp, and Keys.None keeps
        ' any key-specific handling out of it.
        GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main.TreeView1, {New KeyEventArgs(Keys.None)})
        Application.DoEvents()
    End Sub

    Friend Shared Function Child(parent As TreeNode, startsWith As String) As TreeNode
        ' First throws when no child matches, so a missing node fails the test there. Prefix
        ' matching is needed because node texts carry sizes, for example "SalesDb (64mb)".
        Return parent.Nodes.Cast(Of TreeNode).First(Function(n) n.Text.StartsWith(startsWith))
    End Function

    Friend Shared Function Root(main As frmMain, startsWith As String) As TreeNode
        Return main.TreeView1.Nodes.Cast(Of TreeNode).First(Function(n) n.Text.StartsWith(startsWith))
    End Function

    <Fact>
    Public Sub Hierarchies_ShowDrivesDatabasesFilesAndFilegroupsWithSizes()
        Dim main = OpenMainWindow()
        Dim driveD = Root(main, "D:\")
        ' Drive nodes carry the drive's free space in their text.
        Assert.Contains("free disk space: 500gb", driveD.Text)
        Dim sales = Child(driveD, "SalesDb (64mb)")
        ' Before it is clicked, a filegroup holds a single placeholder that counts its tables; the
        ' next test clicks it to load the tables.
        Assert.Equal("3 table/s - Click to view", Child(sales, "PRIMARY").Nodes(0).Text)
        Assert.Contains(AllNodes(sales.Nodes), Function(n) n.Text = "D:\SQLData\SalesDb.mdf (64mb)")

        ' Checking the database option refills the tree through the window's own handler, so the
        ' roots become databases. The FillTree call that follows switches back to drives.
        main.optHierarchyDatabase.Checked = True
        Application.DoEvents()
        Assert.Contains(main.TreeView1.Nodes.Cast(Of TreeNode), Function(n) n.Text.StartsWith("SalesDb"))
        main.FillTree(frmMain.EnumFillTreeHierarchy.HardDriveHierarchy, Nothing, True)
        Assert.Contains("free disk space: 500gb", Root(main, "D:\").Text)
        main.Hide()
    End Sub

    <Fact>
    Public Sub Filegroup_ExpandsToItsTables_AndATableToItsDetails()
        Dim main = OpenMainWindow()
        Dim primary = Child(Child(Root(main, "D:\"), "SalesDb"), "PRIMARY")
        ClickNode(main, primary.Nodes(0))
        Dim customers = AllNodes(primary.Nodes).First(Function(n) n.Text = "Customers")
        ClickNode(main, customers)
        Assert.Contains(customers.Nodes.Cast(Of TreeNode), Function(n) n.Text = "Rows: 8")
        Assert.Contains(customers.Nodes.Cast(Of TreeNode), Function(n) n.Text.StartsWith("Size: "))
        main.Hide()
    End Sub

    <Fact>
    Public Sub QuickSearch_FindsATableByPartOfItsName_AndRefusesTwoLetters()
        Dim main = OpenMainWindow()
        Dim onKeyDown = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Setting Text raises the box's text change, which starts the preload that the loop waits
        ' on.
        main.txtQuickSearch.Text = "Custom"
        ' Typing starts the background preload of every filegroup's tables; Enter searches after it.
        Dim sw = Stopwatch.StartNew
        ' The loop waits until both the worker and its busy indicator are done, for at most 20 s,
        ' pumping messages so their completion can be handled.
        While (main.BackgroundWorkerLazyTableFiller.IsBusy OrElse main.LoadingCircleSearchLazyBackground.Visible) AndAlso sw.ElapsedMilliseconds < 20000
            Application.DoEvents()
        End While
        onKeyDown.Invoke(main.txtQuickSearch, {New KeyEventArgs(Keys.Enter)})
        ' The results label must parse as a number above zero.
        Assert.True(CInt(main.lblQuickSearchNumResults.Text) > 0)
        Assert.Contains(main.TreeView1.HighlightedNodes, Function(n) n.Text = "Customers")
        ' The label is reset to "-" so the next check shows whether a two-letter search changed it
        ' at all.
        main.lblQuickSearchNumResults.Text = "-"
        main.txtQuickSearch.Text = "Cu"
        onKeyDown.Invoke(main.txtQuickSearch, {New KeyEventArgs(Keys.Enter)})
        Assert.Equal("-", main.lblQuickSearchNumResults.Text)
        main.Hide()
    End Sub

    <Fact>
    Public Sub Reports_ListTheLargestTableFirst_AndTheOtherReports()
        Dim main = OpenMainWindow()
        Dim analysis = Child(Child(Root(main, "D:\"), "SalesDb"), "Special Analysis Reports")
        ClickNode(main, analysis)
        ' The analysis node holds seven reports. Each one is clicked so that its result nodes are
        ' filled before the checks.
        Assert.Equal(7, analysis.Nodes.Count)
        For Each report In analysis.Nodes.Cast(Of TreeNode).ToList
            ClickNode(main, report)
        Next
        Assert.StartsWith("01: [Orders], 16kb", Child(analysis, "Top 10 Tables by Size").Nodes(0).Text)
        ' In both expected lines the score equals referencing FKs plus referencing objects: 1 + 1
        ' = 2 for Customers and 0 + 1 = 1 for Orders.
        Assert.StartsWith("01: [dbo.Customers], Score: 2, Referencing FK's: 1, Referencing Objects: 1", Child(analysis, "Top Tables by Popularity").Nodes(0).Text)
        Assert.StartsWith("02: [dbo.Orders], Score: 1, Referencing FK's: 0, Referencing Objects: 1", Child(analysis, "Top Tables by Popularity").Nodes(1).Text)
        Assert.Equal(5, Child(analysis, "Top 10 Tables by Last Read").Nodes.Count)
        main.Hide()
    End Sub

    <Fact>
    Public Sub ChangeServer_TheMainWindowFollowsTheNewConnection()
        Dim main = OpenMainWindow()
        Dim other = _server.NewSqlLib()
        ' The global is replaced after the window is open. Refilling the tree must make the window
        ' take up the new instance, which the private field ___sqlConn shows.
        sqlConn = other
        main.FillTree(frmMain.EnumFillTreeHierarchy.HardDriveHierarchy, Nothing, True)
        Dim followed = GetType(frmMain).GetField("___sqlConn", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(main)
        Assert.Same(other, followed)
        main.Hide()
    End Sub

    <Fact>
    Public Sub OpenWith_LaunchesManagementStudioWithTheTablesQuery_ProfilerAndTheQueryZipper()
        Dim launchers = IO.Path.Combine(RepoRoot(), "stubs", "Launchers", "bin", "Debug", "net48")
        Dim logFile = IO.Path.GetTempFileName()
        Environment.SetEnvironmentVariable("LAUNCHER_LOG", logFile)
        Environment.SetEnvironmentVariable("PATH", launchers & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        ' The query zipper records where it is when it runs, as the real one does; the window finds it there.
        Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(launchers, "SqlTableZip.exe") & """") With {.UseShellExecute = False}).WaitForExit()
        Dim main = OpenMainWindow()
        Dim primary = Child(Child(Root(main, "D:\"), "SalesDb"), "PRIMARY")
        ClickNode(main, primary.Nodes(0))
        Dim customers = AllNodes(primary.Nodes).First(Function(n) n.Text = "Customers")
        ClickNode(main, customers)
        ' The right-click sets the node that the table menu's entries act on.
        RightClickNode(main, customers)
        main.cMenuOpenWithSSMS.PerformClick()
        main.cMenuOpenWithProfiler.PerformClick()
        main.cMenuBackupWithSqlTableZip.PerformClick()
        ' A drive's node leaves no database to open in, and this server keeps its port apart, as a repository pick does.
        sqlConn.Settings.Server_Address = "127.0.0.1"
        sqlConn.Settings.Server_Port = _server.Port
        ClickNode(main, Root(main, "D:"))
        main.cMenuOpenWithSSMS1.PerformClick()
        main.cMenuOpenWithProfiler1.PerformClick()
        Dim sw = Stopwatch.StartNew
        ' The launches are read back from the shared log file, which is polled every 100 ms until
        ' it has six lines or 20 s pass.
        While IO.File.ReadAllLines(logFile).Length < 6 AndAlso sw.ElapsedMilliseconds < 20000
            Threading.Thread.Sleep(100)
        End While
        Dim lines = IO.File.ReadAllLines(logFile)
        ' Each log line is the launcher's name, then "|", then its arguments. Opening from a table
        ' passes its database with -d and a TOP 100 query on it.
        Assert.Contains(lines, Function(l) l.StartsWith("Ssms|-S 127.0.0.1," & _server.Port & " -d SalesDb") AndAlso l.Contains("SELECT TOP 100 * FROM SalesDb.dbo.Customers"))
        Assert.Contains(lines, Function(l) l.StartsWith("Profiler|/S 127.0.0.1," & _server.Port))
        ' The drive-node launches carry a -U user switch, or /U for the profiler, after the
        ' server.
        Assert.Contains(lines, Function(l) l.StartsWith("Ssms|-S 127.0.0.1," & _server.Port & " -U "))
        Assert.Contains(lines, Function(l) l.StartsWith("Profiler|/S 127.0.0.1," & _server.Port & " /U "))
        Assert.Contains(lines, Function(l) l.StartsWith("SqlTableZip|/query:SELECT * FROM Customers /backupfile:\Customers.sqz /backupconnectionstringobject:"))
        main.Hide()
    End Sub

    ''' <summary>Right-clicks the selected node, which sets what the tree's menu acts on.</summary>
    Friend Shared Sub RightClickNode(main As frmMain, node As TreeNode)
        Dim b = node.Bounds
        ' The mouse-down lands 2 px inside the node's bounds, so the tree's hit test finds this
        ' node.
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main.TreeView1, {New MouseEventArgs(MouseButtons.Right, 1, b.X + 2, b.Y + 2, 0)})
    End Sub

    ''' <summary>
    ''' CallerFilePath fills thisFile with this source file's path at build time, and two levels up
    ''' from tests/DbFileExplorer.Tests is the repository root.
    ''' </summary>
    Private Shared Function RepoRoot(<Runtime.CompilerServices.CallerFilePath> Optional ByVal thisFile As String = "") As String
        Return IO.Path.GetFullPath(IO.Path.Combine(IO.Path.GetDirectoryName(thisFile), "..", ".."))
    End Function

End Class
