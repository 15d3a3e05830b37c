Imports System.Windows.Forms
Imports DbFileExplorer

' The main window's other windows, opened from its tree menu against the stand-in.
Public Class WindowsTests
    Implements IClassFixture(Of StandInServer), IDisposable

    ''' <summary>
    ''' Shared by all tests of this class through IClassFixture, so every test queries the same
    ''' server and sample data.
    ''' </summary>
    Private ReadOnly _server As StandInServer

    Public Sub New(server As StandInServer)
        _server = server
    End Sub

    ' Closes the windows a test opened, so that their timers stop asking this class's server; the
    ' main windows stay open, as disposing one ends the program.
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) Not TypeOf x Is frmMain).ToList()
            f.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' DoEvents processes pending window messages so a form opened by the preceding click is
    ''' listed; Last takes the most recently opened form of that type, which lets a second click's
    ''' window be found over an earlier one, and throws if none is open.
    ''' </summary>
    Private Shared Function Opened(Of T As Form)() As T
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of T).Last
    End Function

    ''' <summary>
    ''' Walks the tree D:\ &gt; SalesDb &gt; PRIMARY and clicks PRIMARY's first child before
    ''' searching all descendants for the table; the final right-click sets the node that the
    ''' context menu commands act on.
    ''' </summary>
    Private Function MainWithTableSelected(table As String) As frmMain
        Dim main = MainWindowTests.OpenMainWindow(_server)
        Dim primary = MainWindowTests.Child(MainWindowTests.Child(MainWindowTests.Root(main, "D:\"), "SalesDb"), "PRIMARY")
        MainWindowTests.ClickNode(main, primary.Nodes(0))
        Dim node = MainWindowTests.AllNodes(primary.Nodes).First(Function(n) n.Text = table)
        MainWindowTests.ClickNode(main, node)
        MainWindowTests.RightClickNode(main, node)
        Return main
    End Function

    Private Shared Function Items(lv As Control) As IEnumerable(Of String)
        ' Each item becomes "text = second column", so assertions can compare strings such as
        ' "row_count = 8"; an item without a second sub-item would throw.
        Return CType(lv, ListView).Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " = " & i.SubItems(1).Text)
    End Function

    Private Shared Function LabelText(host As Control, name As String) As String
        ' Find with True also searches nested controls, and First throws if no control has that
        ' name.
        Return host.Controls.Find(name, True).First.Text
    End Function

    <Fact>
    Public Sub TablePreview_First100AndLast100()
        Dim main = MainWithTableSelected("Customers")
        main.cMenuTablePreview_First100.PerformClick()
        Dim grid = Opened(Of frmTableViewer)().DlTableViewer1.DataGridView1
        ' The sample Customers table has 8 rows, so both previews hold every row; the last-100
        ' view is told apart by its first cell reading 8 instead of 1, meaning its rows come in
        ' reverse order.
        Assert.Equal(8, grid.RowCount)
        Assert.Equal(1, CInt(grid(0, 0).Value))
        main.cMenuTablePreview_Last100.PerformClick()
        Assert.Equal(8, CInt(Opened(Of frmTableViewer)().DlTableViewer1.DataGridView1(0, 0).Value))
        main.Hide()
    End Sub

    <Fact>
    Public Sub TableAndDatabaseProperties_ShowTheTableAndTheDatabase()
        Dim main = MainWithTableSelected("Customers")
        main.cMenuTableProperties.PerformClick()
        Dim table = Items(Opened(Of frmTableProperties)().DlTableProperties1.Controls.OfType(Of ListView).First)
        Assert.Contains("row_count = 8", table)
        Assert.Contains("filegroup = PRIMARY", table)
        ' StartsWith is used because the index item's text goes on with more fields after its
        ' type.
        Assert.Contains(table, Function(i) i.StartsWith("PK_Customers = type_desc: CLUSTERED"))
        main.cMenuDatabaseProperties.PerformClick()
        Dim database = Items(Opened(Of frmDatabaseProperties)().DlDatabaseProperties1.Controls.OfType(Of ListView).First)
        Assert.Contains("database_name = SalesDb", database)
        Assert.Contains(database, Function(i) i.StartsWith("SalesDb_Archive1 = ") AndAlso i.Contains("size_mb: 32"))
        main.Hide()
    End Sub

    <Fact>
    Public Sub DatabasesSizeChart_HasAPointPerDatabase_WithoutTheSystemOnesWhenExcluded()
        Dim main = MainWithTableSelected("Customers")
        main.DatabaseSizePieToolStripMenuItem.PerformClick()
        Dim chart = Opened(Of frmDatabaseSizeChart)().DatabaseSizeChart1
        ' Labels are sorted before comparing, so the order of the points does not matter; with
        ' system databases excluded only the two sample user databases remain.
        Assert.Equal({"HRDb", "SalesDb"}, chart.Chart1.Series(0).Points.Select(Function(p) p.AxisLabel).OrderBy(Function(n) n).ToArray)
        main.mnuExcludeSystemDatabasesToolStripMenuItem.Checked = False
        ' Further assertions still read the chart window found first, so the second click is
        ' expected to reload that same window rather than open a new one.
        main.DatabaseSizePieToolStripMenuItem.PerformClick()
        chart.Chart1.Refresh()
        Assert.Contains(chart.Chart1.Series(0).Points, Function(p) p.AxisLabel = "master")
        chart.GraphToolStripMenuItem.PerformClick()
        Assert.Equal(DataVisualization.Charting.SeriesChartType.Column, chart.Chart1.Series(0).ChartType)
        ' The option is put back to checked, the state the first assertion relied on.
        main.mnuExcludeSystemDatabasesToolStripMenuItem.Checked = True
        main.Hide()
    End Sub

    <Fact>
    Public Sub TableSizeChart_ShowsTheTablesDataAndIndexes()
        Dim main = MainWithTableSelected("Customers")
        main.TableSizeDataIndexToolStripMenuItem.PerformClick()
        Assert.Contains(Opened(Of frmTableSizeChart)().DatabaseSizeChart1.Chart1.Series(0).Points, Function(p) p.AxisLabel = "Data")
        main.Hide()
    End Sub

    <Fact>
    Public Sub FullFileMap_ListsEveryFileWithItsSize()
        Dim main = MainWithTableSelected("Customers")
        main.ShowFullFileMapToolStripMenuItem.PerformClick()
        Dim grid = Opened(Of frmFullFileMap)().DlTableViewer1.DataGridView1
        ' The row is found by its physical_name cell, and First throws if the file is not listed;
        ' its 64 MB matches the "(64mb)" shown in the tree label.
        Dim salesMdf = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("physical_name").Value) = "D:\SQLData\SalesDb.mdf")
        Assert.Equal(64, CInt(salesMdf.Cells("file_size_mb").Value))
        ' Only a lower bound on the row count is checked, so extra files in the sample data do not
        ' break the test.
        Assert.True(grid.RowCount >= 15)
        main.Hide()
    End Sub

    <Fact>
    Public Sub FileProperties_ShowTheFilesLiveStatistics()
        Dim main = MainWithTableSelected("Customers")
        Dim file = MainWindowTests.AllNodes(main.TreeView1.Nodes).First(Function(n) n.Text = "D:\SQLData\SalesDb.mdf (64mb)")
        MainWindowTests.ClickNode(main, file)
        MainWindowTests.RightClickNode(main, file)
        main.cMenuFileProperties.PerformClick()
        Dim info = Opened(Of frmFileInfoHost)().DlsqlFileInfo1
        Dim sw = Stopwatch.StartNew
        ' The size label is filled in after the window opens, so messages are pumped for up to 5
        ' seconds until it reads 64mb; the assertion below then reports the failure if it never
        ' does.
        While info.lblSizeTotal.Text <> "64mb" AndAlso sw.ElapsedMilliseconds < 5000
            Application.DoEvents()
        End While
        Assert.Equal("64mb", info.lblSizeTotal.Text)
        Assert.Equal("D:\SQLData\SalesDb.mdf", info.lblPhysicalLocation.Text)
        main.Hide()
    End Sub

    <Fact>
    Public Sub ServerProperties_ShowTheMachine()
        Dim main = MainWithTableSelected("Customers")
        main.cMenuServerProperties.PerformClick()
        Dim host = Opened(Of frmServerInfoHost)()
        ' These expected texts come from the server's sample machine data: 8 CPUs, a version
        ' containing 11.0.7001.0, and 16 GB of memory.
        Assert.Equal("8", LabelText(host, "lblNumOfCPU"))
        Assert.Contains("11.0.7001.0", LabelText(host, "lblSQLVersion"))
        Assert.StartsWith("16gb total", LabelText(host, "lblMemoryTotal"))
        main.Hide()
    End Sub

End Class
